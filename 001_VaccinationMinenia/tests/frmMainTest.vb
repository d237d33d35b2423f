Public Class frmMainTest

    <Fact>
    Public Sub Start_ReadsMineniaAddressFromIni()
        File.Delete(basMINENIATest.IniPath)
        strHostAddress = "127.0.0.1"
        intPortNumber = 9100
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
        objFree.Stop()
        Dim objServer As New Threading.Thread(Sub() MineniaServer.MineniaServer.Main({intPort.ToString()})) With {.IsBackground = True}
        objServer.Start()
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
            Assert.Equal("鈴木 花子", frm.dgvKanjya.Rows(0).Cells(2).Value)

            ' 該当する患者がいなければ行は増えない
            frm.txtKanjyaCode.Text = "9999"
            frm.cmdGet.PerformClick()
            Assert.Equal(1, frm.dgvKanjya.Rows.Count)
        End Using
    End Sub

End Class
