''' <summary>
''' Drives frmMINENIASetting through its controls against the real INI beside the executable,
''' deleting it first so each test starts without settings. On show the form fills its boxes from
''' the shared strHostAddress and intPortNumber. Save writes them to the INI and hides the form,
''' which the test proves by clearing the fields and reading them back with Get_Sys_MINENIA. A
''' non-numeric port raises one message box captioned 入力チェック, keeps the form open and writes no
''' file. Cancel hides the form without writing or changing strHostAddress.
''' </summary>
Public Class frmMINENIASettingTest

    <Fact>
    Public Sub Save_StoresAddressAndPortInIni()
        File.Delete(basMINENIATest.IniPath)
        strHostAddress = "127.0.0.1"
        intPortNumber = 9014

        Using frm As New frmMINENIASetting
            frm.Show()
            Assert.Equal("127.0.0.1", frm.txtIPAddress.Text)
            Assert.Equal("9014", frm.txtPort.Text)
            frm.txtIPAddress.Text = "localhost"
            frm.txtPort.Text = "9200"
            frm.cmdSave.PerformClick()
            Assert.False(frm.Visible)
        End Using

        strHostAddress = ""
        intPortNumber = 0
        Get_Sys_MINENIA()
        Assert.Equal("localhost", strHostAddress)
        Assert.Equal(9200, intPortNumber)
    End Sub

    <Fact>
    Public Sub Save_NonNumericPort_ShowsMessageAndStoresNothing()
        File.Delete(basMINENIATest.IniPath)

        Using frm As New frmMINENIASetting
            frm.Show()
            frm.txtIPAddress.Text = "localhost"
            frm.txtPort.Text = "90x4"
            Assert.Equal({"入力チェック"}, frmMainTest.CloseMessages(AddressOf frm.cmdSave.PerformClick))
            Assert.True(frm.Visible)
        End Using

        Assert.False(File.Exists(basMINENIATest.IniPath))
    End Sub

    <Fact>
    Public Sub Cancel_ClosesWithoutStoring()
        File.Delete(basMINENIATest.IniPath)
        strHostAddress = "127.0.0.1"

        Using frm As New frmMINENIASetting
            frm.Show()
            frm.txtIPAddress.Text = "localhost"
            frm.cmdCancle.PerformClick()
            Assert.False(frm.Visible)
        End Using

        Assert.False(File.Exists(basMINENIATest.IniPath))
        Assert.Equal("127.0.0.1", strHostAddress)
    End Sub

End Class
