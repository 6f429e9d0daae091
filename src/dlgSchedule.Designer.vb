<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSchedule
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.udTime1 = New System.Windows.Forms.NumericUpDown()
        Me.udTime2 = New System.Windows.Forms.NumericUpDown()
        Me.lblTime1 = New System.Windows.Forms.Label()
        Me.lblTime2 = New System.Windows.Forms.Label()
        CType(Me.udTime1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udTime2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(12, 63)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(107, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(129, 63)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(107, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        '
        'udTime1
        '
        Me.udTime1.Location = New System.Drawing.Point(22, 21)
        Me.udTime1.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.udTime1.Name = "udTime1"
        Me.udTime1.Size = New System.Drawing.Size(57, 19)
        Me.udTime1.TabIndex = 1
        Me.udTime1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'udTime2
        '
        Me.udTime2.Location = New System.Drawing.Point(128, 21)
        Me.udTime2.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.udTime2.Name = "udTime2"
        Me.udTime2.Size = New System.Drawing.Size(57, 19)
        Me.udTime2.TabIndex = 2
        Me.udTime2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTime1
        '
        Me.lblTime1.AutoSize = True
        Me.lblTime1.Location = New System.Drawing.Point(96, 25)
        Me.lblTime1.Name = "lblTime1"
        Me.lblTime1.Size = New System.Drawing.Size(17, 12)
        Me.lblTime1.TabIndex = 8
        Me.lblTime1.Text = "時"
        '
        'lblTime2
        '
        Me.lblTime2.AutoSize = True
        Me.lblTime2.Location = New System.Drawing.Point(198, 25)
        Me.lblTime2.Name = "lblTime2"
        Me.lblTime2.Size = New System.Drawing.Size(17, 12)
        Me.lblTime2.TabIndex = 9
        Me.lblTime2.Text = "分"
        '
        'dlgSchedule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(248, 99)
        Me.Controls.Add(Me.lblTime2)
        Me.Controls.Add(Me.lblTime1)
        Me.Controls.Add(Me.udTime2)
        Me.Controls.Add(Me.udTime1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSchedule"
        Me.Text = "開始時刻"
        CType(Me.udTime1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udTime2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents udTime1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents udTime2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTime1 As System.Windows.Forms.Label
    Friend WithEvents lblTime2 As System.Windows.Forms.Label
End Class
