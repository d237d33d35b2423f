''' <summary>
''' Main window: loading sets the icon from the executable, reads the MINENIA host and port from the
''' system INI, and restores the column layout of dgvKanjya, which closing saves again. cmdGet puts
''' the code box into the shared strGetKanjyaCode, calls Clear_Kanjya, then shows
''' frmNewveIjiDB_Atamagaki modally. That dialog reports through the shared strMC_Patient fields,
''' and a row is added only if strMC_PatientCode is non-empty afterwards. Rows build up across
''' fetches.
''' </summary>
Public Class frmMain

  Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    'ソフトアイコンの設定
    Me.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)

    'MINENIAの接続先を取得
    Call basMINENIA.Get_Sys_MINENIA()

    '列幅・列順の復元
    Call basDataGridView.SetColInfo(dgvKanjya)
  End Sub

  Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    '列幅・列順の保存
    Call basDataGridView.SaveColInfo(dgvKanjya)
  End Sub

  '****************************************
  '*　患者情報取得ボタンクリック処理
  '****************************************
  Private Sub cmdGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGet.Click
    '検索キーの設定と前回の取得結果の消去
    strGetKanjyaCode = txtKanjyaCode.Text
    Call Clear_Kanjya()

    'MINENIAから取得
    Using frm As New frmNewveIjiDB_Atamagaki
      frm.ShowDialog(Me)
    End Using

    '取得できた患者をグリッドに追加
    If strMC_PatientCode <> "" Then
      dgvKanjya.Rows.Add(strMC_PatientCode, strMC_PatientKana, strMC_PatientName, strMC_PatientSex, strMC_PatientBirthday)
    End If
  End Sub

  '****************************************
  '*　MINENIA設定ボタンクリック処理
  '****************************************
  Private Sub cmdSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetting.Click
    Using frm As New frmMINENIASetting
      frm.ShowDialog(Me)
    End Using
  End Sub
End Class
