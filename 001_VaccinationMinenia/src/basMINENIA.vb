' Keeps the MINENIA host's IP address and port in module-level fields and moves them to and from
' the [MINENIA] section of an INI file. The INI file sits in the application folder and is named
' after the executable. Get_Sys_MINENIA fills the fields from the file, and Put_Sys_MINENIA writes
' the current field values back to it.
Imports System.Runtime.InteropServices
Imports System.Text
Module basMINENIA

    Public strHostAddress As String
    ''' <summary>
    ''' This value is used until Get_Sys_MINENIA runs, and the same value is passed as the fallback
    ''' when the INI has no PortNumber key.
    ''' </summary>
    Public intPortNumber As Integer = 9014

    '==============================================================================
    'メソット名    : Get_Sys_MINENIA() As Integer
    '
    '機能          :  本体ＩＰアドレス・ＰＯＲＴ情報をシステムＩＮＩから取得する
    '
    '              
    '変数（Out)    :  Integer
    '                      0:正常復帰
    '                      0以外:エラー
    '==============================================================================
    Public Function Get_Sys_MINENIA() As Integer
        Dim strIniFile As String
        Dim intRet As Integer


        Dim objIniValue = New StringBuilder     'ByVal変数のため

        objIniValue.Capacity = 256

        '********************************************
        '	INIファイルパスを取得
        '********************************************
        strIniFile = Get_AppPath2() & "\" & Get_AppExeName2() & ".ini"

        ' 本体ＩＰアドレス取得
        intRet = GetPrivateProfileString("MINENIA", "IPAddress", "", objIniValue, objIniValue.Capacity, strIniFile)

        ' When the IPAddress key is absent, GetPrivateProfileString copies in the "" default, so
        ' strHostAddress ends up empty.
        strHostAddress = objIniValue.ToString()

        ' 本体ＰＯＲＴ取得
        intRet = GetPrivateProfileString("MINENIA", "PortNumber", "9014", objIniValue, objIniValue.Capacity, strIniFile)

        ' The same buffer is overwritten by the second read. Integer.Parse has no Try around it,
        ' so a non-numeric PortNumber throws to the caller rather than producing a nonzero return
        ' code.
        intPortNumber = Integer.Parse(objIniValue.ToString())

        Get_Sys_MINENIA = 0

    End Function

    '==============================================================================
    'メソット名    : Put_Sys_MINENIA() As Integer
    '
    '機能          :  本体ＩＰアドレス・ＰＯＲＴ情報をシステムＩＮＩに書き込む
    '
    '              
    '変数（Out)    :  Integer
    '                      0:正常復帰
    '                      0以外:エラー
    '==============================================================================
    Public Function Put_Sys_MINENIA() As Integer
        Dim intRet As Integer
        Dim strIniFile As String

        '********************************************
        '	INIファイルパスを取得
        '********************************************
        strIniFile = Get_AppPath2() & "\" & Get_AppExeName2() & ".ini"

        ' 本体ＩＰアドレス設定
        intRet = WritePrivateProfileString("MINENIA", "IPAddress", strHostAddress, strIniFile)

        ' 本体ＰＯＲＴ設定
        intRet = WritePrivateProfileString("MINENIA", "PortNumber", intPortNumber.ToString(), strIniFile)

    End Function

End Module
