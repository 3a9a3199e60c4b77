Imports YA0209.modMyTool

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ModMyToolTests

    <Fact>
    Public Sub fncCheck_CIntAndCLng_StripSeparatorsAndTreatBlankAsZero()
        Assert.Equal(1234, fncCheck_CInt("1,234"))
        Assert.Equal(0, fncCheck_CInt("  "))
        ' Slashes are dropped like the commas, and in fncCheck_CLng so are colons, so a slashed
        ' date string becomes its digits as one number and "12:30" becomes 1230.
        Assert.Equal(20261215, fncCheck_CInt("2026/12/15"))
        Assert.Equal(1230L, fncCheck_CLng("12:30"))
        Assert.Equal(9876543210L, fncCheck_CLng("9,876,543,210"))
        ' Any other non-digit, such as the "a" in "12a", throws InvalidCastException.
        Assert.Throws(Of InvalidCastException)(Function() fncCheck_CInt("12a"))
    End Sub

    <Fact>
    Public Sub ByteWidthHelpers_CountFullWidthCharactersAsTwoBytes()
        ' Full-width characters count as two bytes each, so "あい" (4 bytes) fits in 5 and the third
        ' character would need 6.
        Assert.Equal("あい", fncTrimByteSize("あいう", 5))
        Assert.Equal("abc", fncTrimByteSize("abc", 10))
        Assert.True(fncCheck_2ByteStr("AB全"))
        ' Half-width katakana counts one byte each, so no two-byte character is found.
        Assert.False(fncCheck_2ByteStr("ABｶﾅ"))
    End Sub

End Class
