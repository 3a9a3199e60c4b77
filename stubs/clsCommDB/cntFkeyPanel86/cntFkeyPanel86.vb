' Stand-in for the maker's cntFkeyPanel86 control (not available): the function-key panel of the
' smaller (800-wide) screens; the same behaviour as cntFkeyPanel.cntFkeyPanel, laid out to its size.
Namespace cntFkeyPanel86

    Public Class cntFkeyPanel86
        Inherits cntFkeyPanel.cntFkeyPanel
    End Class

End Namespace
