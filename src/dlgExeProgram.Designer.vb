<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgExeProgram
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cmbOrderSet = New System.Windows.Forms.ComboBox()
        Me.cmbOrderLane = New System.Windows.Forms.ComboBox()
        Me.lblProgramSet = New System.Windows.Forms.Label()
        Me.lblProgramLane = New System.Windows.Forms.Label()
        Me.lblProgramSpeed = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.pbInfo = New System.Windows.Forms.ProgressBar()
        Me.dgvOrderSpeed = New Swimmy.DataGridViewEX()
        CType(Me.dgvOrderSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(407, 214)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 22)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "キャンセル"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(297, 214)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 22)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "OK"
        '
        'cmbOrderSet
        '
        Me.cmbOrderSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOrderSet.FormattingEnabled = True
        Me.cmbOrderSet.Location = New System.Drawing.Point(69, 15)
        Me.cmbOrderSet.Name = "cmbOrderSet"
        Me.cmbOrderSet.Size = New System.Drawing.Size(442, 20)
        Me.cmbOrderSet.TabIndex = 26
        '
        'cmbOrderLane
        '
        Me.cmbOrderLane.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOrderLane.FormattingEnabled = True
        Me.cmbOrderLane.Location = New System.Drawing.Point(69, 50)
        Me.cmbOrderLane.Name = "cmbOrderLane"
        Me.cmbOrderLane.Size = New System.Drawing.Size(442, 20)
        Me.cmbOrderLane.TabIndex = 27
        '
        'lblProgramSet
        '
        Me.lblProgramSet.AutoSize = True
        Me.lblProgramSet.Location = New System.Drawing.Point(12, 18)
        Me.lblProgramSet.Name = "lblProgramSet"
        Me.lblProgramSet.Size = New System.Drawing.Size(17, 12)
        Me.lblProgramSet.TabIndex = 29
        Me.lblProgramSet.Text = "組"
        '
        'lblProgramLane
        '
        Me.lblProgramLane.AutoSize = True
        Me.lblProgramLane.Location = New System.Drawing.Point(12, 53)
        Me.lblProgramLane.Name = "lblProgramLane"
        Me.lblProgramLane.Size = New System.Drawing.Size(33, 12)
        Me.lblProgramLane.TabIndex = 30
        Me.lblProgramLane.Text = "レーン"
        '
        'lblProgramSpeed
        '
        Me.lblProgramSpeed.AutoSize = True
        Me.lblProgramSpeed.Location = New System.Drawing.Point(12, 85)
        Me.lblProgramSpeed.Name = "lblProgramSpeed"
        Me.lblProgramSpeed.Size = New System.Drawing.Size(42, 12)
        Me.lblProgramSpeed.TabIndex = 31
        Me.lblProgramSpeed.Text = "スピード"
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(180, 219)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(0, 12)
        Me.lblInfo.TabIndex = 33
        '
        'pbInfo
        '
        Me.pbInfo.Location = New System.Drawing.Point(14, 218)
        Me.pbInfo.Name = "pbInfo"
        Me.pbInfo.Size = New System.Drawing.Size(160, 16)
        Me.pbInfo.TabIndex = 32
        '
        'dgvOrderSpeed
        '
        Me.dgvOrderSpeed.AllowUserToAddRows = False
        Me.dgvOrderSpeed.AllowUserToDeleteRows = False
        Me.dgvOrderSpeed.AllowUserToResizeColumns = False
        Me.dgvOrderSpeed.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvOrderSpeed.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvOrderSpeed.CellMoveVertical = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderSpeed.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvOrderSpeed.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOrderSpeed.FilterOrderClass = ""
        Me.dgvOrderSpeed.FilterOrderSex = ""
        Me.dgvOrderSpeed.Location = New System.Drawing.Point(69, 85)
        Me.dgvOrderSpeed.MultiSelect = False
        Me.dgvOrderSpeed.Name = "dgvOrderSpeed"
        Me.dgvOrderSpeed.RowHeadersVisible = False
        Me.dgvOrderSpeed.RowIndexPaint = True
        Me.dgvOrderSpeed.RowTemplate.Height = 21
        Me.dgvOrderSpeed.ShowEditingIcon = False
        Me.dgvOrderSpeed.Size = New System.Drawing.Size(442, 114)
        Me.dgvOrderSpeed.TabIndex = 28
        Me.dgvOrderSpeed.DefaultCellStyle.SelectionBackColor = Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        '
        'dlgExeProgram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(527, 248)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.pbInfo)
        Me.Controls.Add(Me.lblProgramSpeed)
        Me.Controls.Add(Me.lblProgramLane)
        Me.Controls.Add(Me.lblProgramSet)
        Me.Controls.Add(Me.dgvOrderSpeed)
        Me.Controls.Add(Me.cmbOrderLane)
        Me.Controls.Add(Me.cmbOrderSet)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgExeProgram"
        Me.ShowIcon = False
        Me.Text = "プログラム作成"
        CType(Me.dgvOrderSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmbOrderSet As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOrderLane As System.Windows.Forms.ComboBox
    Friend WithEvents dgvOrderSpeed As Swimmy.DataGridViewEX
    Friend WithEvents lblProgramSet As System.Windows.Forms.Label
    Friend WithEvents lblProgramLane As System.Windows.Forms.Label
    Friend WithEvents lblProgramSpeed As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents pbInfo As System.Windows.Forms.ProgressBar

End Class
