<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewveIjiDB_Atamagaki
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
    Me.components = New System.ComponentModel.Container
    Me.cmdStart = New System.Windows.Forms.Button
    Me.cmdClose = New System.Windows.Forms.Button
    Me.lbCount = New System.Windows.Forms.Label
    Me.lbTitle = New System.Windows.Forms.Label
    Me.lbMsg = New System.Windows.Forms.Label
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.SuspendLayout()
    '
    'cmdStart
    '
    Me.cmdStart.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.cmdStart.Location = New System.Drawing.Point(302, 20)
    Me.cmdStart.Name = "cmdStart"
    Me.cmdStart.Size = New System.Drawing.Size(103, 32)
    Me.cmdStart.TabIndex = 1
    Me.cmdStart.Text = "開始(&S)"
    Me.cmdStart.UseVisualStyleBackColor = True
    '
    'cmdClose
    '
    Me.cmdClose.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.cmdClose.Location = New System.Drawing.Point(302, 65)
    Me.cmdClose.Name = "cmdClose"
    Me.cmdClose.Size = New System.Drawing.Size(103, 32)
    Me.cmdClose.TabIndex = 2
    Me.cmdClose.Text = "キャンセル"
    Me.cmdClose.UseVisualStyleBackColor = True
    '
    'lbCount
    '
    Me.lbCount.Location = New System.Drawing.Point(117, 65)
    Me.lbCount.Name = "lbCount"
    Me.lbCount.Size = New System.Drawing.Size(55, 16)
    Me.lbCount.TabIndex = 5
    Me.lbCount.Text = "0"
    Me.lbCount.Visible = False
    '
    'lbTitle
    '
    Me.lbTitle.AutoSize = True
    Me.lbTitle.Location = New System.Drawing.Point(57, 65)
    Me.lbTitle.Name = "lbTitle"
    Me.lbTitle.Size = New System.Drawing.Size(41, 12)
    Me.lbTitle.TabIndex = 4
    Me.lbTitle.Text = "取得数"
    Me.lbTitle.Visible = False
    '
    'lbMsg
    '
    Me.lbMsg.AutoSize = True
    Me.lbMsg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lbMsg.Location = New System.Drawing.Point(24, 29)
    Me.lbMsg.Name = "lbMsg"
    Me.lbMsg.Size = New System.Drawing.Size(253, 15)
    Me.lbMsg.TabIndex = 3
    Me.lbMsg.Text = "データ取得中です。しばらくお待ち下さい！"
    Me.lbMsg.Visible = False
    '
    'Timer1
    '
    '
    'frmNewveIjiDB_Atamagaki
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(416, 117)
    Me.Controls.Add(Me.lbCount)
    Me.Controls.Add(Me.lbTitle)
    Me.Controls.Add(Me.lbMsg)
    Me.Controls.Add(Me.cmdClose)
    Me.Controls.Add(Me.cmdStart)
    Me.Name = "frmNewveIjiDB_Atamagaki"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "患者情報取得"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents cmdStart As System.Windows.Forms.Button
  Friend WithEvents cmdClose As System.Windows.Forms.Button
  Friend WithEvents lbCount As System.Windows.Forms.Label
  Friend WithEvents lbTitle As System.Windows.Forms.Label
  Friend WithEvents lbMsg As System.Windows.Forms.Label
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
