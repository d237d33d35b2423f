''' <summary>
''' Checks the byte-based string helpers with Shift_JIS widths: 患者ABC is 7 bytes and MidB positions
''' count from byte 1.
''' </summary>
Public Class basVBStringTest

    <Fact>
    Public Sub ByteFunctions_CountAndCutByShiftJisBytes()
        ' 漢字は2バイト、英字は1バイト
        Assert.Equal(7, WAKO_LenB("患者ABC"))
        Assert.Equal("患者", WAKO_LeftB("患者ABC", 4))
        Assert.Equal("者A", WAKO_MidB("患者ABC", 3, 3))
        Assert.Equal("ABC", WAKO_RightB("患者ABC", 3))
    End Sub

End Class
