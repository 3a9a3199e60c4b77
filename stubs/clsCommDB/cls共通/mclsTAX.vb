' Stand-in for cls共通.mclsTAX (the maker's consumption-tax calculation class).
Namespace cls共通

    Public Class mclsTAX
        Public mdecTAXOutData As Decimal        '税抜額
        Public mdecTAXInData As Decimal         '税込額
        Public mintTAX As Integer               '税率(%)
        Public mintInType As Integer            '端数 0 切捨 / 1 四捨五入 / 2 切上
        Public mintInKeta As Integer            '小数桁数

        ''' <summary>税抜額 mdecTAXOutData → 税込額 mdecTAXInData</summary>
        Public Sub subTAXIN()
            mdecTAXInData = fncRound(mdecTAXOutData * (100 + mintTAX) / 100)
        End Sub

        ''' <summary>税込額 mdecTAXInData → 税抜額 mdecTAXOutData</summary>
        Public Sub subTAXOut()
            mdecTAXOutData = fncRound(mdecTAXInData * 100 / (100 + mintTAX))
        End Sub

        Private Function fncRound(ByVal decValue As Decimal) As Decimal
            Dim decScale As Decimal = 1
            For i As Integer = 1 To mintInKeta
                decScale *= 10
            Next
            Dim decAbs As Decimal = Math.Abs(decValue) * decScale
            Select Case mintInType
                Case 0
                    decAbs = Decimal.Floor(decAbs)
                Case 2
                    decAbs = Decimal.Ceiling(decAbs)
                Case Else
                    decAbs = Decimal.Floor(decAbs + 0.5D)
            End Select
            Return Math.Sign(decValue) * decAbs / decScale
        End Function
    End Class

End Namespace
