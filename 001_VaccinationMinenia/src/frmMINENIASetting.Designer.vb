<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMINENIASetting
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMINENIASetting))
    Me.cmdCancle = New System.Windows.Forms.Button
    Me.cmdSave = New System.Windows.Forms.Button
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.txtPort = New alraTor.AlraTor.AlraTor
    Me.Label2 = New System.Windows.Forms.Label
    Me.txtIPAddress = New alraTor.AlraTor.AlraTor
    Me.Label1 = New System.Windows.Forms.Label
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'cmdCancle
    '
    Me.cmdCancle.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancle.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.cmdCancle.Location = New System.Drawing.Point(460, 78)
    Me.cmdCancle.Name = "cmdCancle"
    Me.cmdCancle.Size = New System.Drawing.Size(99, 34)
    Me.cmdCancle.TabIndex = 14
    Me.cmdCancle.Text = "キャンセル"
    Me.cmdCancle.UseVisualStyleBackColor = True
    '
    'cmdSave
    '
    Me.cmdSave.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.cmdSave.Location = New System.Drawing.Point(460, 20)
    Me.cmdSave.Name = "cmdSave"
    Me.cmdSave.Size = New System.Drawing.Size(99, 34)
    Me.cmdSave.TabIndex = 13
    Me.cmdSave.Text = "保存(&S)"
    Me.cmdSave.UseVisualStyleBackColor = True
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.txtPort)
    Me.GroupBox1.Controls.Add(Me.Label2)
    Me.GroupBox1.Controls.Add(Me.txtIPAddress)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(433, 173)
    Me.GroupBox1.TabIndex = 0
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "仕様設定"
    '
    'txtPort
    '
    Me.txtPort.BackColor = System.Drawing.Color.White
    Me.txtPort.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.txtPort.Location = New System.Drawing.Point(181, 63)
    Me.txtPort.Name = "txtPort"
    Me.txtPort.OnBackColor = System.Drawing.Color.LemonChiffon
    Me.txtPort.OutBackColor = System.Drawing.Color.White
    Me.txtPort.Size = New System.Drawing.Size(96, 22)
    Me.txtPort.TabIndex = 4
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(19, 66)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(149, 15)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "MINENIAのポート番号"
    '
    'txtIPAddress
    '
    Me.txtIPAddress.BackColor = System.Drawing.Color.White
    Me.txtIPAddress.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.txtIPAddress.Location = New System.Drawing.Point(181, 26)
    Me.txtIPAddress.Name = "txtIPAddress"
    Me.txtIPAddress.OnBackColor = System.Drawing.Color.LemonChiffon
    Me.txtIPAddress.OutBackColor = System.Drawing.Color.White
    Me.txtIPAddress.Size = New System.Drawing.Size(166, 22)
    Me.txtIPAddress.TabIndex = 2
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(19, 29)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(141, 15)
    Me.Label1.TabIndex = 1
    Me.Label1.Text = "MINENIAのIPアドレス"
    '
    'frmMINENIASetting
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.cmdCancle
    Me.ClientSize = New System.Drawing.Size(570, 199)
    Me.Controls.Add(Me.cmdCancle)
    Me.Controls.Add(Me.cmdSave)
    Me.Controls.Add(Me.GroupBox1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmMINENIASetting"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "MINENIA関連オプション"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents cmdCancle As System.Windows.Forms.Button
  Friend WithEvents cmdSave As System.Windows.Forms.Button
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents txtPort As alraTor.AlraTor.AlraTor
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents txtIPAddress As alraTor.AlraTor.AlraTor
  Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
