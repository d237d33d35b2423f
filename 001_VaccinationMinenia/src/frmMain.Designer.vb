<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
  Inherits System.Windows.Forms.Form

  'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Windows フォーム デザイナーで必要です。
  Private components As System.ComponentModel.IContainer

  'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
  'Windows フォーム デザイナーを使用して変更できます。  
  'コード エディターを使って変更しないでください。
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.Label1 = New System.Windows.Forms.Label
    Me.txtKanjyaCode = New alraTor.AlraTor.AlraTor
    Me.cmdGet = New System.Windows.Forms.Button
    Me.cmdSetting = New System.Windows.Forms.Button
    Me.dgvKanjya = New System.Windows.Forms.DataGridView
    Me.colCode = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.colKana = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.colSex = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.colBirthday = New System.Windows.Forms.DataGridViewTextBoxColumn
    CType(Me.dgvKanjya, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label1.Location = New System.Drawing.Point(12, 21)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(52, 15)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "患者ID"
    '
    'txtKanjyaCode
    '
    Me.txtKanjyaCode.BackColor = System.Drawing.Color.White
    Me.txtKanjyaCode.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.txtKanjyaCode.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.txtKanjyaCode.Location = New System.Drawing.Point(80, 18)
    Me.txtKanjyaCode.Name = "txtKanjyaCode"
    Me.txtKanjyaCode.OnBackColor = System.Drawing.Color.LemonChiffon
    Me.txtKanjyaCode.OutBackColor = System.Drawing.Color.White
    Me.txtKanjyaCode.Size = New System.Drawing.Size(140, 22)
    Me.txtKanjyaCode.TabIndex = 1
    '
    'cmdGet
    '
    Me.cmdGet.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.cmdGet.Location = New System.Drawing.Point(235, 12)
    Me.cmdGet.Name = "cmdGet"
    Me.cmdGet.Size = New System.Drawing.Size(99, 34)
    Me.cmdGet.TabIndex = 2
    Me.cmdGet.Text = "取得(&G)"
    Me.cmdGet.UseVisualStyleBackColor = True
    '
    'cmdSetting
    '
    Me.cmdSetting.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdSetting.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.cmdSetting.Location = New System.Drawing.Point(440, 12)
    Me.cmdSetting.Name = "cmdSetting"
    Me.cmdSetting.Size = New System.Drawing.Size(119, 34)
    Me.cmdSetting.TabIndex = 3
    Me.cmdSetting.Text = "MINENIA設定(&M)"
    Me.cmdSetting.UseVisualStyleBackColor = True
    '
    'dgvKanjya
    '
    Me.dgvKanjya.AllowUserToAddRows = False
    Me.dgvKanjya.AllowUserToOrderColumns = True
    Me.dgvKanjya.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.dgvKanjya.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgvKanjya.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCode, Me.colKana, Me.colName, Me.colSex, Me.colBirthday})
    Me.dgvKanjya.Location = New System.Drawing.Point(12, 58)
    Me.dgvKanjya.Name = "dgvKanjya"
    Me.dgvKanjya.ReadOnly = True
    Me.dgvKanjya.RowTemplate.Height = 21
    Me.dgvKanjya.Size = New System.Drawing.Size(547, 250)
    Me.dgvKanjya.TabIndex = 4
    '
    'colCode
    '
    Me.colCode.HeaderText = "患者コード"
    Me.colCode.Name = "colCode"
    Me.colCode.ReadOnly = True
    '
    'colKana
    '
    Me.colKana.HeaderText = "カナ氏名"
    Me.colKana.Name = "colKana"
    Me.colKana.ReadOnly = True
    '
    'colName
    '
    Me.colName.HeaderText = "氏名"
    Me.colName.Name = "colName"
    Me.colName.ReadOnly = True
    '
    'colSex
    '
    Me.colSex.HeaderText = "性別"
    Me.colSex.Name = "colSex"
    Me.colSex.ReadOnly = True
    Me.colSex.Width = 50
    '
    'colBirthday
    '
    Me.colBirthday.HeaderText = "生年月日"
    Me.colBirthday.Name = "colBirthday"
    Me.colBirthday.ReadOnly = True
    '
    'frmMain
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(570, 320)
    Me.Controls.Add(Me.dgvKanjya)
    Me.Controls.Add(Me.cmdSetting)
    Me.Controls.Add(Me.cmdGet)
    Me.Controls.Add(Me.txtKanjyaCode)
    Me.Controls.Add(Me.Label1)
    Me.Name = "frmMain"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "予防接種 MINENIA患者情報取得"
    CType(Me.dgvKanjya, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtKanjyaCode As alraTor.AlraTor.AlraTor
  Friend WithEvents cmdGet As System.Windows.Forms.Button
  Friend WithEvents cmdSetting As System.Windows.Forms.Button
  Friend WithEvents dgvKanjya As System.Windows.Forms.DataGridView
  Friend WithEvents colCode As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents colKana As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents colSex As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents colBirthday As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
