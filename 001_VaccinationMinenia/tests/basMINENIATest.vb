<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Every test class shares the module-level address fields and one INI file, which is why the
''' assembly turns off parallel test runs.
''' </summary>
Public Class basMINENIATest

    ''' <summary>実行ファイルの横のシステムＩＮＩ</summary>
    Public Shared ReadOnly Property IniPath() As String
        Get
            Return Path.Combine(Get_AppPath2(), Get_AppExeName2() & ".ini")
        End Get
    End Property

    <Fact>
    Public Sub Get_WithoutPortNumber_Gives9014()
        File.WriteAllText(IniPath, "[MINENIA]" & vbCrLf & "IPAddress=127.0.0.1" & vbCrLf)
        ' Port is reset first so the test proves 9014 is filled in when the INI has only
        ' IPAddress.
        intPortNumber = 0

        Assert.Equal(0, Get_Sys_MINENIA())
        Assert.Equal("127.0.0.1", strHostAddress)
        Assert.Equal(9014, intPortNumber)
    End Sub

End Class
