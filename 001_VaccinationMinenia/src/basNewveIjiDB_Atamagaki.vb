''' <summary>
''' Holds the fields of one fetched patient, plus a 101-element string array, and builds the framed
''' query that looks up a patient in AtamaDB. Clear_Kanjya empties the five patient strings but
''' leaves strMC_Data untouched. Create_SQL_Kanjya_ID selects ten columns and adds a WHERE on
''' A0k_cd0 only when the key is non-empty, so an empty key selects the whole table. Before the key
''' is wrapped in double quotes, any double quotes inside it are removed. The body starts with ":"
''' and ends with " ;". Six zero-padded digits are placed in front, equal to WAKO_LenB of the body
''' plus 6. On any exception the result is "".
''' </summary>
Module basNewveIjiDB_Atamagaki
    Public strMC_PatientCode As String
    Public strMC_PatientKana As String
    Public strMC_PatientName As String
    Public strMC_PatientSex As String
    Public strMC_PatientBirthday As String

    Public strMC_Data(100) As String

    '==============================================================================
    'メソット名    :  Clear_Kanjya()
    '機能          :  取得した患者情報の消去
    '==============================================================================
    Public Sub Clear_Kanjya()
        strMC_PatientCode = ""
        strMC_PatientKana = ""
        strMC_PatientName = ""
        strMC_PatientSex = ""
        strMC_PatientBirthday = ""
    End Sub

    '==============================================================================
    'メソット名    :  Create_SQL_Kanjya_ID(strWCode As String) As String
    '機能          :  患者ID検索SQL文作成
    'Parameter     :  strWCode  :検索Key
    '
    '返り値        :  sql文
    '==============================================================================
    Public Function Create_SQL_Kanjya_ID(ByVal strWCode As String) As String
        Dim w_sql1 As String
        Dim w_sql2 As String
        Dim w_sql4 As String
        Dim strNew_AtamaDB As String

        w_sql1 = ""
        w_sql2 = ""
        w_sql4 = ""

        Create_SQL_Kanjya_ID = ""
        strNew_AtamaDB = ""

        Try

            strNew_AtamaDB = "SELECT A0k_cd1,A0shimei0,A0shimei_n0,A0seinen3,A0sex1,A0yuubin0,A0jyusho1_n0,A0jyusho2_n0,A0tel0,A0saishu1"


            '検索SQL文作成
            w_sql1 = " FROM AtamaDB"

            'SQL
            If Len(strWCode) <> 0 Then
                w_sql2 = " WHERE  A0k_cd0 = """ & Replace(strWCode, """", "") & """"
            End If


            w_sql4 = ":" & strNew_AtamaDB & w_sql1 & w_sql2 & " ;"

            Create_SQL_Kanjya_ID = String.Format("{0,6:000000}", (WAKO_LenB(w_sql4) + 6)) + w_sql4

        Catch ex As Exception
            Create_SQL_Kanjya_ID = ""
        End Try

    End Function

End Module
