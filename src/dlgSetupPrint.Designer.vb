<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSetupPrint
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cmbView = New System.Windows.Forms.ComboBox()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.lblRanking1 = New System.Windows.Forms.Label()
        Me.lblRanking2 = New System.Windows.Forms.Label()
        Me.picRanking1 = New System.Windows.Forms.PictureBox()
        Me.picRanking2 = New System.Windows.Forms.PictureBox()
        Me.picProgram1 = New System.Windows.Forms.PictureBox()
        Me.picProgram2 = New System.Windows.Forms.PictureBox()
        Me.picProgram3 = New System.Windows.Forms.PictureBox()
        Me.lblProgram1 = New System.Windows.Forms.Label()
        Me.lblProgram2 = New System.Windows.Forms.Label()
        Me.lblProgram3 = New System.Windows.Forms.Label()
        CType(Me.picRanking1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRanking2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picProgram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picProgram2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picProgram3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(478, 414)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 22)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "キャンセル"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(368, 414)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 22)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "OK"
        '
        'cmbView
        '
        Me.cmbView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbView.FormattingEnabled = True
        Me.cmbView.Location = New System.Drawing.Point(29, 24)
        Me.cmbView.Name = "cmbView"
        Me.cmbView.Size = New System.Drawing.Size(228, 20)
        Me.cmbView.TabIndex = 24
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(29, 65)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(228, 20)
        Me.cmbType.TabIndex = 25
        '
        'lblRanking1
        '
        Me.lblRanking1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRanking1.Location = New System.Drawing.Point(29, 105)
        Me.lblRanking1.Name = "lblRanking1"
        Me.lblRanking1.Padding = New System.Windows.Forms.Padding(4)
        Me.lblRanking1.Size = New System.Drawing.Size(228, 277)
        Me.lblRanking1.TabIndex = 26
        Me.lblRanking1.Text = "性別およびクラスでページごとに分けずに印刷します。"
        '
        'lblRanking2
        '
        Me.lblRanking2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRanking2.Location = New System.Drawing.Point(29, 105)
        Me.lblRanking2.Name = "lblRanking2"
        Me.lblRanking2.Padding = New System.Windows.Forms.Padding(4)
        Me.lblRanking2.Size = New System.Drawing.Size(228, 290)
        Me.lblRanking2.TabIndex = 27
        Me.lblRanking2.Text = "性別およびクラスでページごとに分けて印刷します。"
        '
        'picRanking1
        '
        Me.picRanking1.Image = My.Resources.Resources.Ranking1
        Me.picRanking1.Location = New System.Drawing.Point(283, 24)
        Me.picRanking1.Name = "picRanking1"
        Me.picRanking1.Size = New System.Drawing.Size(297, 371)
        Me.picRanking1.TabIndex = 28
        Me.picRanking1.TabStop = False
        '
        'picRanking2
        '
        Me.picRanking2.Image = My.Resources.Resources.Ranking2
        Me.picRanking2.Location = New System.Drawing.Point(283, 24)
        Me.picRanking2.Name = "picRanking2"
        Me.picRanking2.Size = New System.Drawing.Size(297, 371)
        Me.picRanking2.TabIndex = 29
        Me.picRanking2.TabStop = False
        '
        'picProgram1
        '
        Me.picProgram1.Image = My.Resources.Resources.Program1
        Me.picProgram1.Location = New System.Drawing.Point(283, 24)
        Me.picProgram1.Name = "picProgram1"
        Me.picProgram1.Size = New System.Drawing.Size(297, 371)
        Me.picProgram1.TabIndex = 30
        Me.picProgram1.TabStop = False
        '
        'picProgram2
        '
        Me.picProgram2.Image = My.Resources.Resources.Program2
        Me.picProgram2.Location = New System.Drawing.Point(283, 24)
        Me.picProgram2.Name = "picProgram2"
        Me.picProgram2.Size = New System.Drawing.Size(297, 371)
        Me.picProgram2.TabIndex = 31
        Me.picProgram2.TabStop = False
        '
        'picProgram3
        '
        Me.picProgram3.Image = My.Resources.Resources.Program3
        Me.picProgram3.Location = New System.Drawing.Point(283, 24)
        Me.picProgram3.Name = "picProgram3"
        Me.picProgram3.Size = New System.Drawing.Size(297, 371)
        Me.picProgram3.TabIndex = 32
        Me.picProgram3.TabStop = False
        '
        'lblProgram1
        '
        Me.lblProgram1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProgram1.Location = New System.Drawing.Point(29, 105)
        Me.lblProgram1.Name = "lblProgram1"
        Me.lblProgram1.Padding = New System.Windows.Forms.Padding(4)
        Me.lblProgram1.Size = New System.Drawing.Size(228, 290)
        Me.lblProgram1.TabIndex = 33
        Me.lblProgram1.Text = "個人競技、団体競技共に1列で印刷します。"
        '
        'lblProgram2
        '
        Me.lblProgram2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProgram2.Location = New System.Drawing.Point(29, 105)
        Me.lblProgram2.Name = "lblProgram2"
        Me.lblProgram2.Padding = New System.Windows.Forms.Padding(4)
        Me.lblProgram2.Size = New System.Drawing.Size(228, 290)
        Me.lblProgram2.TabIndex = 34
        Me.lblProgram2.Text = "個人競技、団体競技共に2列で印刷します。"
        '
        'lblProgram3
        '
        Me.lblProgram3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProgram3.Location = New System.Drawing.Point(29, 105)
        Me.lblProgram3.Name = "lblProgram3"
        Me.lblProgram3.Padding = New System.Windows.Forms.Padding(4)
        Me.lblProgram3.Size = New System.Drawing.Size(228, 290)
        Me.lblProgram3.TabIndex = 35
        Me.lblProgram3.Text = "個人競技を2列、団体競技を1列で印刷します。"
        '
        'dlgSetupPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 457)
        Me.Controls.Add(Me.lblProgram3)
        Me.Controls.Add(Me.lblProgram2)
        Me.Controls.Add(Me.lblProgram1)
        Me.Controls.Add(Me.picProgram3)
        Me.Controls.Add(Me.picProgram2)
        Me.Controls.Add(Me.picProgram1)
        Me.Controls.Add(Me.picRanking2)
        Me.Controls.Add(Me.picRanking1)
        Me.Controls.Add(Me.lblRanking2)
        Me.Controls.Add(Me.lblRanking1)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.cmbView)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSetupPrint"
        Me.Text = "印刷設定"
        CType(Me.picRanking1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRanking2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picProgram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picProgram2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picProgram3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmbView As System.Windows.Forms.ComboBox
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents lblRanking1 As System.Windows.Forms.Label
    Friend WithEvents lblRanking2 As System.Windows.Forms.Label
    Friend WithEvents picRanking1 As System.Windows.Forms.PictureBox
    Friend WithEvents picRanking2 As System.Windows.Forms.PictureBox
    Friend WithEvents picProgram1 As System.Windows.Forms.PictureBox
    Friend WithEvents picProgram2 As System.Windows.Forms.PictureBox
    Friend WithEvents picProgram3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblProgram1 As System.Windows.Forms.Label
    Friend WithEvents lblProgram2 As System.Windows.Forms.Label
    Friend WithEvents lblProgram3 As System.Windows.Forms.Label
End Class
