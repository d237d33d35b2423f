Imports System.Text
''' <summary>
''' Helpers shared across the program: the ANSI kernel32 INI functions and the folder and name of
''' the running executable.
''' </summary>
Module basCommon

    ' システムＩＮＩの読み書き（Windows の kernel32）
    Public Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Both INI declarations use the A (ANSI) entry points, so strings pass through the system code
    ''' page; GetPrivateProfileString fills the StringBuilder up to nSize characters and returns the
    ''' count copied.
    ''' </summary>
    Public Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    '==============================================================================
    'メソット名    : Get_AppPath2() As String
    '
    '機能          :  実行ファイルのフォルダを取得する（末尾の区切り文字なし）
    '==============================================================================
    Public Function Get_AppPath2() As String
        ' GetDirectoryName drops the trailing separator, so callers join names with Path.Combine,
        ' as the tests do for the INI and layout files.
        Get_AppPath2 = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
    End Function

    '==============================================================================
    'メソット名    : Get_AppExeName2() As String
    '
    '機能          :  実行ファイル名を取得する（拡張子なし）
    '==============================================================================
    Public Function Get_AppExeName2() As String
        ' For an executable X.exe this gives X; the tests add .ini to it to find the system INI
        ' beside the executable.
        Get_AppExeName2 = System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)
    End Function

End Module
