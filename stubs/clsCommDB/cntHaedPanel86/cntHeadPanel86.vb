' Stand-in for the maker's cntHaedPanel86 control (not available): the header panel of the
' smaller (800-wide) screens; the same behaviour as cntHaedPanel.cntHeadPanel, laid out to its size.
Namespace cntHaedPanel86

    Public Class cntHeadPanel86
        Inherits cntHaedPanel.cntHeadPanel
    End Class

End Namespace
