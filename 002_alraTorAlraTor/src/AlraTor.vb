' A TextBox that copies the reading of each finished IME composition into another control as
' furigana, and swaps its own background colour on focus. WndProc watches for WM_IME_COMPOSITION
' and reads the reading string through the Imm32 calls. It then raises ImeComposed with the raw
' reading. Next it converts the reading according to FuriganaType and hands it to
' SetCompositionStr, which chooses whether to replace, prepend to or append to the target's text.
' Nothing is copied until FuriganaControl is set, and every message is still passed to the base
' TextBox.
Option Explicit On
Option Strict On

<System.Drawing.ToolboxBitmap(GetType(TextBox))> _
Public Class AlraTor
    Inherits TextBox

    <System.Runtime.InteropServices.DllImport("Imm32.dll")> _
    Public Shared Function ImmGetContext(ByVal hWnd As System.IntPtr) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("Imm32.dll")> _
    Public Shared Function ImmGetCompositionString(ByVal hIMC As Integer, _
                                                   ByVal dwIndex As Integer, _
                                                   ByVal lpBuf As System.Text.StringBuilder, _
                                                   ByVal dwBufLen As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("Imm32.dll")> _
    Public Shared Function ImmReleaseContext(ByVal hWnd As System.IntPtr, ByVal hIMC As Integer) As Boolean
    End Function


#Region " イベントの定義 "
    <System.ComponentModel.DescriptionAttribute("IME入力文字が確定されたとき発生するイベントです。"), _
     System.ComponentModel.CategoryAttribute("フリガナ")> _
    Public Event ImeComposed As ImeComposedEventHandler

    Public Delegate Sub ImeComposedEventHandler(ByVal sender As Object, ByVal e As ImeComposedEventArgs)
#End Region

    Public Sub New()
        ' With no target control, WndProc skips all IME handling until FuriganaControl is
        ' assigned.
        m_Control = Nothing

    End Sub


#Region "  プロパティ"

    '-------------------------------------------
    ' フリガナ転記プロパティ
    '-------------------------------------------
    Private m_Control As Control

    <System.ComponentModel.DescriptionAttribute("フリガナを転記するコントロールを取得または設定します。"), _
     System.ComponentModel.CategoryAttribute("フリガナ")> _
    Public Property FuriganaControl() As Control
        Get
            Return m_Control
        End Get
        Set(ByVal Value As Control)
            m_Control = Value
        End Set
    End Property


    '-------------------------------------------
    ' フリガナの種類プロパティ（1>半角カナ 2>全角カナ 3>全角ひらがな）
    '-------------------------------------------
    Private m_FuriganaType As Integer = 1

    ''' <summary>
    ''' DefaultValue(1) matches the field initializer, so the designer only serializes the property
    ''' when it is changed. Values other than 1, 2 or 3 make WndProc copy nothing.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute("フリガナの種類を取得または設定します。半角カナ=1/全角カナ=2/ひらがな=3"), System.ComponentModel.CategoryAttribute("フリガナ"), System.ComponentModel.DefaultValue(1)> _
    Public Property FuriganaType() As Integer
        Get
            Return m_FuriganaType
        End Get
        Set(ByVal Value As Integer)
            m_FuriganaType = Value
        End Set
    End Property


#Region "  背景色の制御"
    Private m_OnBackColor As System.Drawing.Color = Color.LemonChiffon

    <System.ComponentModel.CategoryAttribute("背景色の指定"), _
    System.ComponentModel.DescriptionAttribute("フォーカスを取得した時の背景色を取得または設定します。")> _
    Public Property OnBackColor() As System.Drawing.Color
        Get
            Return m_OnBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_OnBackColor = Value
            ' Setting the property applies the colour at once, whatever the focus state; Enter and
            ' Leave switch colours afterwards.
            Me.BackColor = m_OnBackColor
        End Set
    End Property


    Private m_OffBackColor As System.Drawing.Color = Color.White

    <System.ComponentModel.CategoryAttribute("背景色の指定"), _
    System.ComponentModel.DescriptionAttribute("フォーカスを喪失した時の背景色を取得または設定します。")> _
    Public Property OutBackColor() As System.Drawing.Color
        Get
            Return m_OffBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_OffBackColor = Value
            ' Like OnBackColor, this paints immediately, so the last colour property set wins
            ' until the next focus change.
            Me.BackColor = m_OffBackColor
        End Set
    End Property

#End Region


#End Region

#Region " フォーカスの有無に応じて色を反転 "
    'フォーカス取得時
    Private Sub AlraTor_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Me.BackColor = m_OnBackColor
    End Sub

    'フォーカス喪失時
    Private Sub AlraTor_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Me.BackColor = m_OffBackColor
    End Sub
#End Region

#Region " 確定（変換）した文字列をコントロールに転記（フリガナ転記） "
    ' The WM_IME_COMPOSITION message identifier
    Const WM_IME_COMPOSITION As Integer = &H10F
    ' GCS_RESULTREADSTR 
    Const GCS_RESULTREADSTR As Integer = &H200

#Region "  PDA対応にともなう変更"
    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' Both conditions are required; any other message falls straight through to the base call
        ' at the end.
        If Not (FuriganaControl Is Nothing) AndAlso (m.Msg = WM_IME_COMPOSITION) Then
            ' WM_IME_COMPOSITION であり，反変換でない場合
            If (CInt(m.LParam) And GCS_RESULTREADSTR) > 0 Then
                ' 確定文字列を取得
                Dim hIMC As Integer = ImmGetContext(Me.Handle)
                ' Compositionの長さを取り出す
                Dim strLen As Integer = ImmGetCompositionString(hIMC, GCS_RESULTREADSTR, Nothing, 0)
                ' GCS.._RESULTREADSTR は確定した文字列なので，これを表示する
                Dim str As New System.Text.StringBuilder(strLen)
                ' The second call fills the buffer sized by the first.
                ImmGetCompositionString(hIMC, GCS_RESULTREADSTR, str, str.Capacity)
                ' This releases the context obtained from ImmGetContext above; the two calls are
                ' paired.
                ImmReleaseContext(Me.Handle, hIMC)

                'Raise the ImeComposed event
                RaiseEvent ImeComposed(Me, New ImeComposedEventArgs(str.ToString(0, strLen)))

                'TextBoxKanaへの転記処理
                If (FuriganaControl IsNot Nothing) Then

                    '半角カナ
                    If m_FuriganaType = 1 Then
                        ' Type 1 passes the reading through unconverted.
                        SetCompositionStr(FuriganaControl, str.ToString(0, strLen))

                        '全角カナ
                    ElseIf m_FuriganaType = 2 Then
                        ' Type 2 widens the reading with StrConv, using locale 0.
                        SetCompositionStr _
                            (FuriganaControl, _
                            StrConv(str.ToString(0, strLen), VbStrConv.Wide, 0))

                        'ひらがな
                    ElseIf m_FuriganaType = 3 Then
                        ' Type 3 widens the reading first and then converts the result to
                        ' hiragana.
                        SetCompositionStr _
                            (FuriganaControl, _
                            StrConv _
                                (StrConv(str.ToString(0, strLen), VbStrConv.Wide, 0), _
                                VbStrConv.Hiragana, 0))

                    End If
                End If
            End If
        End If

        ' The base TextBox must still process the message, or the composed text would not be
        ' inserted into this box.
        MyBase.WndProc(m)
    End Sub
#End Region

    ''' <summary>
    ''' The selection is read before the base WndProc inserts the composed text. For example, with
    ''' Text "abc", SelectionStart 0 and SelectionLength 3, the target is replaced. With
    ''' SelectionLength 0 the reading is prepended, and with the caret later in the text it is
    ''' appended. An empty box counts as fully selected (0 = 0), so the target is replaced.
    ''' </summary>
    Protected Overridable Sub SetCompositionStr(ByVal cntl As Control, ByVal inputStr As String)
        If Me.SelectionStart = 0 Then
            If Me.SelectionLength = Me.Text.Length Then
                cntl.Text = inputStr
            Else
                cntl.Text = inputStr & cntl.Text
            End If
        Else
            cntl.Text &= inputStr
        End If
    End Sub
#End Region 'Windowsメッセージ検証後,コントロールに転記

#Region " ImeComposedEventArgs クラスを追加 "

    ''' <summary>
    ''' Carries the reading string of one finished composition to ImeComposed handlers.
    ''' </summary>
    <Serializable()> _
    Public Class ImeComposedEventArgs
        Inherits EventArgs

        Dim m_InputStr As String = ""

        ''' <summary>
        ''' The parameterless constructor leaves InputString as an empty string rather than Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal inputStr As String)
            m_InputStr = inputStr
        End Sub

        Public ReadOnly Property InputString() As String
            Get
                Return m_InputStr
            End Get
        End Property

    End Class
#End Region

End Class
