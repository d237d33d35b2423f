''' <summary>
''' Defines fixed protocol messages and builds a MODE command in the same framing: a six-digit
''' zero-padded count followed by a colon-led body that ends in a semicolon. In each constant the
''' prefix equals the body's length plus 6; for example, ":END;" has 5 characters, which gives
''' 000011. Create_MODE inserts the five flag values into the MODE text and prefixes WAKO_LenB of
''' that text plus 6, so a result of 120 would give 000126. On any exception it returns "".
''' </summary>
Module basNewveIjiDB_Main
    Public Const mcIjiDBNEXT As String = "000012:NEXT;"
    Public Const mcIjiDBEND As String = "000011:END;"
    Public Const mcIjiDBSAK_INT As String = "000015:SAK_INT;"
    Public Const mcIjiDBLOAD As String = "000012:LOAD;"
    Public Const mcIjiDBINT As String = "000011:INT;"
    Public Const mcIjiDBSQL_ERR As String = "000015:SQL_ERR;"
    Public Const mcIjiDBSQL_NEXT As String = "000016:SQL_NEXT;"
    Public Const mcIjiDBINDEX As String = "000013:INDEX;"

    Public strGetKanjyaCode As String

    '==============================================================================
    'メソット名    :  Create_MODE(intWKaigo, intWHoukatu, intWMeisyou, intWSuuryou, intWSetuzoku) As String
    '機能          :  設定情報更新
    'Parameter     :  intWKaigo, intWHoukatu, intWMeisyou, intWSuuryou, intWSetuzoku
    '
    '返り値        :  sql文
    '==============================================================================
    Public Function Create_MODE(ByVal intWKaigo As Integer, ByVal intWHoukatu As Integer, ByVal intWMeisyou As Integer, ByVal intWSuuryou As Integer, ByVal intWSetuzoku As Integer) As String
        Dim w_sql_Mode As String

        Create_MODE = ""

        Try
            'SQL文作成
            w_sql_Mode = ":MODE KEY_TBL_SZ = 10000 AND KAIGO_F = " & intWKaigo.ToString & " AND HOUKATU_F = " & intWHoukatu.ToString & " AND MEISEL_F = " & intWMeisyou.ToString & " AND TANI_F = " & intWSuuryou.ToString & " AND SETUZOKU_F = " & intWSetuzoku.ToString & ";"

            Create_MODE = String.Format("{0,6:000000}", (WAKO_LenB(w_sql_Mode) + 6)) + w_sql_Mode

        Catch ex As Exception
            Create_MODE = ""
        End Try

    End Function

End Module
