' Stand-in for cls共通.mClsＪＡＮ管理 (the maker's JAN code class: check digit and maker part).
Namespace cls共通

    Public Class mClsＪＡＮ管理
        Public mlngInJAN As Long
        Public mlngOutJAN As Long
        Public mintMaker As Integer

        ''' <summary>12桁の本体 mlngInJAN にチェックディジットを付けた13桁を mlngOutJAN へ（12桁でなければFalse）</summary>
        Public Function fncＪＡＮ_Chk_Add() As Boolean
            mlngOutJAN = 0
            If mlngInJAN < 100000000000L OrElse mlngInJAN > 999999999999L Then Return False
            mlngOutJAN = mlngInJAN * 10 + fncCD(mlngInJAN)
            Return True
        End Function

        ''' <summary>13桁（または8桁）の mlngInJAN のチェックディジットが正しければ True、mintMaker = フラグ2桁の後のメーカー部</summary>
        Public Function fncＪＡＮ_Chk() As Boolean
            Dim strJAN As String = mlngInJAN.ToString
            mintMaker = 0
            If strJAN.Length <> 13 AndAlso strJAN.Length <> 8 Then Return False
            If fncCD(mlngInJAN \ 10) <> mlngInJAN Mod 10 Then Return False
            mintMaker = CInt(strJAN.Substring(2, If(strJAN.Length = 13, 5, 4)))
            Return True
        End Function

        ''' <summary>モジュラス10 ウェイト3-1（右端から3,1,3,1…）</summary>
        Private Function fncCD(ByVal lngBody As Long) As Integer
            Dim intSum As Integer = 0
            Dim intWeight As Integer = 3
            Do While lngBody > 0
                intSum += CInt(lngBody Mod 10) * intWeight
                intWeight = 4 - intWeight
                lngBody \= 10
            Loop
            Return (10 - intSum Mod 10) Mod 10
        End Function
    End Class

End Namespace
