<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgHint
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
        Me.pnlButton = New System.Windows.Forms.Panel()
        Me.chkHint = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pnlHint = New System.Windows.Forms.Panel()
        Me.lblHint = New System.Windows.Forms.Label()
        Me.pnlButton.SuspendLayout()
        Me.pnlHint.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.chkHint)
        Me.pnlButton.Controls.Add(Me.btnOK)
        Me.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButton.Location = New System.Drawing.Point(0, 234)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(610, 37)
        Me.pnlButton.TabIndex = 0
        '
        'chkHint
        '
        Me.chkHint.AutoSize = True
        Me.chkHint.Location = New System.Drawing.Point(12, 7)
        Me.chkHint.Name = "chkHint"
        Me.chkHint.Size = New System.Drawing.Size(173, 16)
        Me.chkHint.TabIndex = 2
        Me.chkHint.Text = "起動時にこの画面を表示しない"
        Me.chkHint.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(467, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(131, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'pnlHint
        '
        Me.pnlHint.Controls.Add(Me.lblHint)
        Me.pnlHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHint.Location = New System.Drawing.Point(0, 0)
        Me.pnlHint.Name = "pnlHint"
        Me.pnlHint.Padding = New System.Windows.Forms.Padding(14)
        Me.pnlHint.Size = New System.Drawing.Size(610, 234)
        Me.pnlHint.TabIndex = 2
        '
        'lblHint
        '
        Me.lblHint.BackColor = System.Drawing.Color.White
        Me.lblHint.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHint.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHint.Location = New System.Drawing.Point(14, 14)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Padding = New System.Windows.Forms.Padding(10)
        Me.lblHint.Size = New System.Drawing.Size(582, 206)
        Me.lblHint.TabIndex = 1
        '
        'dlgHint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(610, 271)
        Me.Controls.Add(Me.pnlHint)
        Me.Controls.Add(Me.pnlButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgHint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.pnlButton.ResumeLayout(False)
        Me.pnlButton.PerformLayout()
        Me.pnlHint.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnlHint As System.Windows.Forms.Panel
    Friend WithEvents lblHint As Label
    Friend WithEvents chkHint As CheckBox
End Class
