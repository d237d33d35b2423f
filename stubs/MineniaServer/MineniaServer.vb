''' <summary>
''' MINENIA サーバーの代替（スタブ）。本物のサーバーはここでは手に入らないため、クライアント
''' （frmNewveIjiDB_Atamagaki）が期待する側の手順だけを行う。受け取った SQL は AtamaDB.csv から
''' 作った SQLite の表でそのまま実行し、答えはすべてその結果から作る。
''' 使い方: mono MineniaServer.exe [ポート番号(既定 9014)]
''' </summary>
Module MineniaServer

    Sub Main(ByVal args() As String)
        Dim intPort As Integer = If(args.Length > 0, CInt(args(0)), 9014)
        Dim objDb As New SqliteConnection("Data Source=:memory:")
        objDb.Open()
        Load_AtamaDB(objDb, Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "AtamaDB.csv"))

        Dim objListener As New TcpListener(IPAddress.Loopback, intPort)
        objListener.Start()
        Console.WriteLine("MINENIA stand-in listening on 127.0.0.1:" & intPort)
        Do
            Using objClient As TcpClient = objListener.AcceptTcpClient()
                Try
                    Serve(objDb, objClient.GetStream())
                Catch ex As IOException
                End Try
            End Using
        Loop
    End Sub

    '患者表の読み込み（1行目が列名）
    Private Sub Load_AtamaDB(ByVal objDb As SqliteConnection, ByVal strFile As String)
        Dim strLines() As String = File.ReadAllLines(strFile, Encoding.UTF8)
        Dim strCols() As String = strLines(0).Split(","c)
        Dim strParams(strCols.Length - 1) As String
        For i As Integer = 0 To strCols.Length - 1
            strParams(i) = "@p" & i
        Next
        Using objCmd As New SqliteCommand("CREATE TABLE AtamaDB (" & String.Join(" TEXT,", strCols) & " TEXT)", objDb)
            objCmd.ExecuteNonQuery()
        End Using
        For Each strLine As String In strLines.Skip(1)
            Using objCmd As New SqliteCommand("INSERT INTO AtamaDB VALUES (" & String.Join(",", strParams) & ")", objDb)
                Dim strValues() As String = strLine.Split(","c)
                For i As Integer = 0 To strCols.Length - 1
                    objCmd.Parameters.AddWithValue(strParams(i), strValues(i))
                Next
                objCmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    '1接続分の処理：MODE → SQL_NEXT、SQL → 先頭行（なければ END）、NEXT → 次の行、END → 切断
    Private Sub Serve(ByVal objDb As SqliteConnection, ByVal objStream As NetworkStream)
        Dim objReader As SqliteDataReader = Nothing
        Dim strBody As String = Read_Message(objStream)
        While strBody IsNot Nothing AndAlso strBody <> "END"
            If strBody.StartsWith("MODE ") Then
                Send(objStream, ":SQL_NEXT;")
            ElseIf strBody = "NEXT" Then
                Send_Row(objStream, objReader)
            Else
                Try
                    objReader = New SqliteCommand(strBody, objDb).ExecuteReader()
                    Send_Row(objStream, objReader)
                Catch ex As SqliteException
                    Send(objStream, ":SQL_ERR;")
                End Try
            End If
            strBody = Read_Message(objStream)
        End While
        If objReader IsNot Nothing Then objReader.Close()
    End Sub

    '1行を「:」＋8文字の見出し＋選択列のカンマ区切り＋「;」で送る。行がなければ END
    Private Sub Send_Row(ByVal objStream As NetworkStream, ByVal objReader As SqliteDataReader)
        If objReader Is Nothing OrElse Not objReader.Read() Then
            Send(objStream, ":END;")
            Exit Sub
        End If
        Dim strValues(objReader.FieldCount - 1) As String
        For i As Integer = 0 To objReader.FieldCount - 1
            strValues(i) = objReader(i).ToString()
        Next
        Send(objStream, ":ATAMA_DB" & String.Join(",", strValues) & ";")
    End Sub

    '先頭に6桁の全体長（6桁を含むバイト数）を付けて送る
    Private Sub Send(ByVal objStream As NetworkStream, ByVal strBody As String)
        Dim bytes() As Byte = Encoding.Default.GetBytes((Encoding.Default.GetByteCount(strBody) + 6).ToString("000000") & strBody)
        objStream.Write(bytes, 0, bytes.Length)
    End Sub

    '「;」で終わるまで受信し、長さと「:」「;」を除いた本文を返す（切断されたときは Nothing）
    Private Function Read_Message(ByVal objStream As NetworkStream) As String
        Dim objBuf As New MemoryStream
        Dim bytes(1023) As Byte
        Dim n As Integer
        Do
            n = objStream.Read(bytes, 0, bytes.Length)
            If n = 0 Then Return Nothing
            objBuf.Write(bytes, 0, n)
        Loop Until bytes(n - 1) = AscW(";"c)
        Dim strMsg As String = Encoding.Default.GetString(objBuf.ToArray())
        Return strMsg.Substring(7, strMsg.Length - 8).Trim()
    End Function

End Module
