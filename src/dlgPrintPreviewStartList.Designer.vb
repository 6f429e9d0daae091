<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPrintPreviewStartList
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ppcPreview = New System.Windows.Forms.PrintPreviewControl()
        Me.pnlPrintPreview = New System.Windows.Forms.Panel()
        Me.lblSubstitute2 = New System.Windows.Forms.Label()
        Me.lblSubstitute1 = New System.Windows.Forms.Label()
        Me.cmbSubstitute2 = New System.Windows.Forms.ComboBox()
        Me.cmbSubstitute1 = New System.Windows.Forms.ComboBox()
        Me.udPage = New System.Windows.Forms.NumericUpDown()
        Me.lblPage = New System.Windows.Forms.Label()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnSetupPage = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.chkSubstitute = New System.Windows.Forms.CheckBox()
        Me.dgvStartList = New Swimmy.DataGridViewEX()
        Me.pnlPrintPreview.SuspendLayout()
        CType(Me.udPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvStartList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ppcPreview
        '
        Me.ppcPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ppcPreview.Location = New System.Drawing.Point(211, 0)
        Me.ppcPreview.Name = "ppcPreview"
        Me.ppcPreview.Size = New System.Drawing.Size(456, 547)
        Me.ppcPreview.TabIndex = 3
        Me.ppcPreview.TabStop = False
        '
        'pnlPrintPreview
        '
        Me.pnlPrintPreview.Controls.Add(Me.chkSubstitute)
        Me.pnlPrintPreview.Controls.Add(Me.lblSubstitute2)
        Me.pnlPrintPreview.Controls.Add(Me.lblSubstitute1)
        Me.pnlPrintPreview.Controls.Add(Me.cmbSubstitute2)
        Me.pnlPrintPreview.Controls.Add(Me.cmbSubstitute1)
        Me.pnlPrintPreview.Controls.Add(Me.dgvStartList)
        Me.pnlPrintPreview.Controls.Add(Me.udPage)
        Me.pnlPrintPreview.Controls.Add(Me.lblPage)
        Me.pnlPrintPreview.Controls.Add(Me.btnPrint)
        Me.pnlPrintPreview.Controls.Add(Me.btnSetupPage)
        Me.pnlPrintPreview.Controls.Add(Me.btnExit)
        Me.pnlPrintPreview.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPrintPreview.Location = New System.Drawing.Point(0, 0)
        Me.pnlPrintPreview.Name = "pnlPrintPreview"
        Me.pnlPrintPreview.Size = New System.Drawing.Size(211, 547)
        Me.pnlPrintPreview.TabIndex = 4
        '
        'lblSubstitute2
        '
        Me.lblSubstitute2.AutoSize = True
        Me.lblSubstitute2.Location = New System.Drawing.Point(12, 439)
        Me.lblSubstitute2.Name = "lblSubstitute2"
        Me.lblSubstitute2.Size = New System.Drawing.Size(35, 12)
        Me.lblSubstitute2.TabIndex = 12
        Me.lblSubstitute2.Text = "補欠2"
        '
        'lblSubstitute1
        '
        Me.lblSubstitute1.AutoSize = True
        Me.lblSubstitute1.Location = New System.Drawing.Point(12, 392)
        Me.lblSubstitute1.Name = "lblSubstitute1"
        Me.lblSubstitute1.Size = New System.Drawing.Size(35, 12)
        Me.lblSubstitute1.TabIndex = 11
        Me.lblSubstitute1.Text = "補欠1"
        '
        'cmbSubstitute2
        '
        Me.cmbSubstitute2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubstitute2.FormattingEnabled = True
        Me.cmbSubstitute2.Location = New System.Drawing.Point(12, 454)
        Me.cmbSubstitute2.Name = "cmbSubstitute2"
        Me.cmbSubstitute2.Size = New System.Drawing.Size(183, 20)
        Me.cmbSubstitute2.TabIndex = 10
        '
        'cmbSubstitute1
        '
        Me.cmbSubstitute1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubstitute1.FormattingEnabled = True
        Me.cmbSubstitute1.Location = New System.Drawing.Point(12, 407)
        Me.cmbSubstitute1.Name = "cmbSubstitute1"
        Me.cmbSubstitute1.Size = New System.Drawing.Size(183, 20)
        Me.cmbSubstitute1.TabIndex = 5
        '
        'udPage
        '
        Me.udPage.Location = New System.Drawing.Point(147, 12)
        Me.udPage.Name = "udPage"
        Me.udPage.Size = New System.Drawing.Size(48, 19)
        Me.udPage.TabIndex = 1
        Me.udPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblPage
        '
        Me.lblPage.AutoSize = True
        Me.lblPage.Location = New System.Drawing.Point(107, 16)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(35, 12)
        Me.lblPage.TabIndex = 3
        Me.lblPage.Text = "ページ"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(12, 91)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(183, 24)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "印刷(&P)..."
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnSetupPage
        '
        Me.btnSetupPage.Location = New System.Drawing.Point(12, 52)
        Me.btnSetupPage.Name = "btnSetupPage"
        Me.btnSetupPage.Size = New System.Drawing.Size(183, 24)
        Me.btnSetupPage.TabIndex = 2
        Me.btnSetupPage.Text = "ページ設定(&S)..."
        Me.btnSetupPage.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(12, 511)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(183, 24)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "終了(&X)"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'chkSubstitute
        '
        Me.chkSubstitute.AutoSize = True
        Me.chkSubstitute.Location = New System.Drawing.Point(12, 489)
        Me.chkSubstitute.Name = "chkSubstitute"
        Me.chkSubstitute.Size = New System.Drawing.Size(138, 16)
        Me.chkSubstitute.TabIndex = 5
        Me.chkSubstitute.Text = "同競技のみ候補に表示"
        Me.chkSubstitute.UseVisualStyleBackColor = True
        '
        'dgvStartList
        '
        Me.dgvStartList.AllowUserToAddRows = False
        Me.dgvStartList.AllowUserToDeleteRows = False
        Me.dgvStartList.AllowUserToResizeColumns = False
        Me.dgvStartList.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvStartList.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvStartList.CellMoveVertical = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvStartList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvStartList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvStartList.FilterOrderClass = ""
        Me.dgvStartList.FilterOrderSex = ""
        Me.dgvStartList.Location = New System.Drawing.Point(12, 141)
        Me.dgvStartList.MultiSelect = False
        Me.dgvStartList.Name = "dgvStartList"
        Me.dgvStartList.RowHeadersVisible = False
        Me.dgvStartList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvStartList.RowIndexPaint = True
        Me.dgvStartList.RowTemplate.Height = 21
        Me.dgvStartList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvStartList.ShowEditingIcon = False
        Me.dgvStartList.Size = New System.Drawing.Size(183, 236)
        Me.dgvStartList.TabIndex = 9
        Me.dgvStartList.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        '
        'dlgPrintPreviewStartList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 547)
        Me.Controls.Add(Me.ppcPreview)
        Me.Controls.Add(Me.pnlPrintPreview)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPrintPreviewStartList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "印刷"
        Me.pnlPrintPreview.ResumeLayout(False)
        Me.pnlPrintPreview.PerformLayout()
        CType(Me.udPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvStartList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ppcPreview As PrintPreviewControl
    Friend WithEvents pnlPrintPreview As Panel
    Friend WithEvents udPage As NumericUpDown
    Friend WithEvents lblPage As Label
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnSetupPage As Button
    Friend WithEvents btnExit As Button
    Friend WithEvents dgvStartList As DataGridViewEX
    Friend WithEvents lblSubstitute2 As Label
    Friend WithEvents lblSubstitute1 As Label
    Friend WithEvents cmbSubstitute2 As ComboBox
    Friend WithEvents cmbSubstitute1 As ComboBox
    Friend WithEvents chkSubstitute As CheckBox

End Class
