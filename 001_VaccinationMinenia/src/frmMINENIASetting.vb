''' <summary>
''' Edits the MINENIA server host address and port held in basMINENIA. Load copies the stored values
''' into the two text boxes. Save checks that both boxes are filled and that the port parses as an
''' Int32, writes both values back to basMINENIA, persists them through Put_Sys_MINENIA, and then
''' closes. Cancel closes without storing anything.
''' </summary>
Public Class frmMINENIASetting

  Private Sub cmdCancle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancle.Click
    Me.Close()
  End Sub

  Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
    Dim intPort As Integer

    ' Text that is only spaces still passes this check, because only the length is tested.
    If txtIPAddress.TextLength = 0 OrElse txtPort.TextLength = 0 Then
      MessageBox.Show("全て指定を行って下さい。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      Exit Sub
    End If
    ' A port that is not an Int32 is refused here, before anything is stored.
    If Integer.TryParse(txtPort.Text, intPort) = False Then
      MessageBox.Show("ポート番号は数値で指定して下さい。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      Exit Sub
    End If

    '設定値の格納
    basMINENIA.strHostAddress = txtIPAddress.Text
    basMINENIA.intPortNumber = intPort

    '登録処理
    Call basMINENIA.Put_Sys_MINENIA()

    'Formを閉じる
    Me.Close()
  End Sub

  Private Sub frmMINENIASetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    'ソフトアイコンの設定
    Me.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)

    'テキストの表示
    txtIPAddress.Text = basMINENIA.strHostAddress
    txtPort.Text = basMINENIA.intPortNumber.ToString()
  End Sub
End Class
