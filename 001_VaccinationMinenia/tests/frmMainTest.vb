''' <summary>
''' Runs frmMain end to end against a MINENIA peer on a loopback port, which each test writes into
''' the system INI with Put_Sys_MINENIA. StartPeer plays a fixed script of replies, one per client
''' message. Fetch_AddsPatientFromMineniaToGrid instead starts the MineniaServer program on a
''' background thread. CloseMessages runs an action while a WinForms timer closes the message boxes
''' it opens and records their captions, so a modal dialog cannot hang a test.
''' </summary>
Public Class frmMainTest

    ''' <summary>
    ''' act の間に開いたメッセージボックスを閉じてその見出しを返す。10秒たっても閉じない患者情報取得画面は
    ''' 閉じて "timeout" を加える。
    ''' </summary>
    Friend Shared Function CloseMessages(ByVal act As Action) As List(Of String)
        Dim lstClosed As New List(Of String)
        ' The deadline applies only to frmNewveIjiDB_Atamagaki; message boxes are closed on the
        ' first tick that finds them.
        Dim dtLimit As Date = Now.AddSeconds(10)
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     ' The list is copied first because closing a form removes it
                                     ' from Application.OpenForms during the loop.
                                     For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         ' Any open form whose type comes from
                                         ' System.Windows.Forms itself, not from the program, is
                                         ' treated as a message box; its Text is the caption.
                                         If frm.GetType().Namespace = "System.Windows.Forms" Then
                                             lstClosed.Add(frm.Text)
                                             frm.Close()
                                         ElseIf TypeOf frm Is frmNewveIjiDB_Atamagaki AndAlso Now > dtLimit Then
                                             lstClosed.Add("timeout")
                                             frm.Close()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            ' act runs on this thread, so the timer ticks only while act pumps messages, as a
            ' modal dialog does. The Using then disposes the timer so it cannot fire in later
            ' tests.
            act()
        End Using
        Return lstClosed
    End Function

    ''' <summary>
    ''' 台本どおりに答える MINENIA の相手を空いているポートで待たせ、INI をそこに向ける。クライアントの電文1つごとに
    ''' 次の答えを送る（"|" で区切った答えは1.5秒おきに送り、"CLOSE" で切断する）。
    ''' </summary>
    Private Shared Sub StartPeer(ByVal ParamArray strReplies() As String)
        ' Port 0 lets the system choose a free port, read back from LocalEndpoint once Start has
        ' bound it.
        Dim objListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objListener.Start()
        Dim objPeer As New Threading.Thread(
            Sub()
                Using objClient As Net.Sockets.TcpClient = objListener.AcceptTcpClient()
                    Dim bytes(1023) As Byte
                    For Each strReply As String In strReplies
                        ' Each Read stands for one client message and the reply is sent whatever
                        ' it held, so the script must follow the client's order of messages.
                        objClient.GetStream().Read(bytes, 0, bytes.Length)
                        For Each strPart As String In strReply.Split("|"c)
                            ' CLOSE stops sending for that reply; after the last reply the Using
                            ' drops the connection, which is how StartPeer("CLOSE") makes a bare
                            ' disconnect.
                            If strPart = "CLOSE" Then Exit For
                            Dim bytesPart() As Byte = Text.Encoding.Default.GetBytes(strPart)
                            objClient.GetStream().Write(bytesPart, 0, bytesPart.Length)
                            Threading.Thread.Sleep(1500)
                        Next
                    Next
                End Using
                objListener.Stop()
            End Sub) With {.IsBackground = True}
        objPeer.Start()
        strHostAddress = "127.0.0.1"
        ' The INI is pointed at the peer only after it is listening, so the next cmdGet connects
        ' to it.
        intPortNumber = CType(objListener.LocalEndpoint, Net.IPEndPoint).Port
        Put_Sys_MINENIA()
    End Sub

    <Fact>
    Public Sub Start_ReadsMineniaAddressFromIni()
        File.Delete(basMINENIATest.IniPath)
        strHostAddress = "127.0.0.1"
        intPortNumber = 9100
        ' Clearing the fields after writing the INI proves frmMain_Load reads them back.
        Put_Sys_MINENIA()
        strHostAddress = ""
        intPortNumber = 0

        Using frm As New frmMain
            frm.Show()
            Assert.Equal("127.0.0.1", strHostAddress)
            Assert.Equal(9100, intPortNumber)
        End Using
    End Sub

    ' Mono の DataGridView は列の移動も DisplayIndex の設定も正しく行えないため、ここでは列幅を見る
    <Fact>
    Public Sub Closing_SavesGridLayout_NextStartRestoresIt()
        Using frm As New frmMain
            ' The file is deleted after construction but before Show, so the first load finds no
            ' layout and 160 can only come from the file written on Close.
            File.Delete(basDataGridViewTest.LayoutPath(frm.dgvKanjya))
            frm.Show()
            frm.colKana.Width = 160
            frm.Close()
        End Using

        Using frm As New frmMain
            frm.Show()
            Assert.Equal(160, frm.colKana.Width)
        End Using
    End Sub

    <Fact>
    Public Sub Fetch_AddsPatientFromMineniaToGrid()
        ' MINENIA の代替を空いているポートで起動し、つながるまで待つ
        Dim objFree As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objFree.Start()
        Dim intPort As Integer = CType(objFree.LocalEndpoint, Net.IPEndPoint).Port
        ' Stopping this listener frees the port it found so MineniaServer can bind it.
        objFree.Stop()
        Dim objServer As New Threading.Thread(Sub() MineniaServer.MineniaServer.Main({intPort.ToString()})) With {.IsBackground = True}
        objServer.Start()
        ' Up to 50 tries 100 ms apart, about five seconds; a probe that connects closes at once,
        ' which the server treats as an ended session.
        For i As Integer = 1 To 50
            Try
                Using objProbe As New Net.Sockets.TcpClient("127.0.0.1", intPort)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        strHostAddress = "127.0.0.1"
        intPortNumber = intPort
        Put_Sys_MINENIA()

        Using frm As New frmMain
            frm.Show()
            frm.txtKanjyaCode.Text = "1002"
            frm.cmdGet.PerformClick()
            Assert.Equal("1002", strMC_PatientCode)
            Assert.Equal("ｽｽﾞｷ ﾊﾅｺ", strMC_PatientKana)
            Assert.Equal("鈴木 花子", strMC_PatientName)
            Assert.Equal("女", strMC_PatientSex)
            Assert.Equal("2001/12/24", strMC_PatientBirthday)
            ' Cell 2 is the name, following the order of Rows.Add in cmdGet_Click.
            Assert.Equal("鈴木 花子", frm.dgvKanjya.Rows(0).Cells(2).Value)

            ' 該当する患者がいなければ行は増えない
            frm.txtKanjyaCode.Text = "9999"
            frm.cmdGet.PerformClick()
            Assert.Equal(1, frm.dgvKanjya.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Fetch_ServerNextDisconnectAndShortRecord()
        Const strRow As String = "000050:ATAMA_DB1001,ﾔﾏﾀﾞ ﾀﾛｳ,山田 太郎,1990. 3. 5,男;"
        Using frm As New frmMain
            frm.Show()
            frm.txtKanjyaCode.Text = "1001"

            ' サーバーからの NEXT の後に届いた行も正しく読む
            StartPeer(mcIjiDBSQL_NEXT, mcIjiDBNEXT & "|" & strRow, mcIjiDBEND)
            ' Each script entry answers one client message in turn; the second sends mcIjiDBNEXT
            ' and the row as two parts 1.5 s apart, and no message box may appear.
            Assert.Empty(CloseMessages(AddressOf frm.cmdGet.PerformClick))
            Assert.Equal("1001", strMC_PatientCode)
            Assert.Equal("1990/03/05", strMC_PatientBirthday)

            ' END もエラーも送らずに切断されたら、待ち続けずにエラーを出して閉じる
            StartPeer("CLOSE")
            ' One message box with an empty caption is expected, raised when the peer disconnects.
            Assert.Equal({""}, CloseMessages(AddressOf frm.cmdGet.PerformClick))

            ' 項目の足りない行は採用しない
            StartPeer(mcIjiDBSQL_NEXT, "000033:ATAMA_DB1001,ﾔﾏﾀﾞ ﾀﾛｳ;", mcIjiDBEND)
            Assert.Empty(CloseMessages(AddressOf frm.cmdGet.PerformClick))
            Assert.Equal("", strMC_PatientCode)
            ' The one row is the 1001 patient from the first fetch; the record with only code and
            ' kana adds none.
            Assert.Equal(1, frm.dgvKanjya.Rows.Count)
        End Using
    End Sub

End Class
