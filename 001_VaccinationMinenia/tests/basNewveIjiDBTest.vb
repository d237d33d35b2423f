''' <summary>
''' Checks the six-digit length prefix of the message builders. For Create_SQL_Kanjya_ID it equals
''' the Shift_JIS byte count of the whole message, prefix included, so 患 counts two bytes; a double
''' quote in the key is dropped, and an empty key gives no WHERE. For Create_MODE it equals the
''' string length.
''' </summary>
Public Class basNewveIjiDBTest

    Private Shared Function Prefix(ByVal strMsg As String) As Integer
        Return CInt(strMsg.Substring(0, 6))
    End Function

    <Fact>
    Public Sub Create_SQL_Kanjya_ID_CountsShiftJisBytes_DropsQuotes_NoWhereForEmptyKey()
        Dim strSql As String = Create_SQL_Kanjya_ID("患""1")
        Assert.EndsWith(" FROM AtamaDB WHERE  A0k_cd0 = ""患1"" ;", strSql)
        Assert.Equal(System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strSql), Prefix(strSql))

        strSql = Create_SQL_Kanjya_ID("")
        Assert.EndsWith(" FROM AtamaDB ;", strSql)
        Assert.DoesNotContain("WHERE", strSql)
    End Sub

    <Fact>
    Public Sub Create_MODE_PrefixIsTotalLength()
        Dim strMode As String = Create_MODE(1, 2, 0, 1, 0)
        Assert.StartsWith(":MODE KEY_TBL_SZ = 10000 AND KAIGO_F = 1 AND HOUKATU_F = 2", strMode.Substring(6))
        Assert.Equal(strMode.Length, Prefix(strMode))
    End Sub

End Class
