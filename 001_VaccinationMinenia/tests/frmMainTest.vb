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

End Class
