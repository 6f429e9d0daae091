Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle24.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultLap.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle24
        Me.dgvResultLap.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle13.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultLap.DefaultCellStyle = DataGridViewCellStyle13
        Me.dgvResultLap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResultLap.FilterOrderClass = ""
        Me.dgvResultLap.FilterOrderSex = ""
        Me.dgvResultLap.Location = New System.Drawing.Point(0, 0)
        Me.dgvResultLap.MultiSelect = False
        Me.dgvResultLap.Name = "dgvResultLap"
        Me.dgvResultLap.ReadOnly = True
        Me.dgvResultLap.RowHeadersVisible = False
        Me.dgvResultLap.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvResultLap.RowIndexPaint = True
        Me.dgvResultLap.RowTemplate.Height = 21
        Me.dgvResultLap.ShowEditingIcon = False
        Me.dgvResultLap.Size = New System.Drawing.Size(301, 230)
        Me.dgvResultLap.TabIndex = 19
        '
        'chkResultLap
        '
        Me.chkResultLap.AutoSize = True
        Me.chkResultLap.Checked = True
        Me.chkResultLap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkResultLap.Location = New System.Drawing.Point(12, 44)
        Me.chkResultLap.Name = "chkResultLap"
        Me.chkResultLap.Size = New System.Drawing.Size(155, 16)
        Me.chkResultLap.TabIndex = 0
        Me.chkResultLap.Text = "25mごとにラップタイムを表示"
        Me.chkResultLap.UseVisualStyleBackColor = True
        '
        'dgvResultStandard
        '
        Me.dgvResultStandard.AllowUserToAddRows = False
        Me.dgvResultStandard.AllowUserToDeleteRows = False
        Me.dgvResultStandard.AllowUserToResizeRows = False
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvResultStandard.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle14
        Me.dgvResultStandard.CellMoveVertical = False
        Me.dgvResultStandard.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultStandard.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.dgvResultStandard.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultStandard.DefaultCellStyle = DataGridViewCellStyle16
        Me.dgvResultStandard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResultStandard.FilterOrderClass = ""
        Me.dgvResultStandard.FilterOrderSex = ""
        Me.dgvResultStandard.Location = New System.Drawing.Point(0, 0)
        Me.dgvResultStandard.MultiSelect = False
        Me.dgvResultStandard.Name = "dgvResultStandard"
        Me.dgvResultStandard.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvResultStandard.RowIndexPaint = True
        Me.dgvResultStandard.RowTemplate.Height = 21
        Me.dgvResultStandard.ShowEditingIcon = False
        Me.dgvResultStandard.Size = New System.Drawing.Size(1384, 496)
        Me.dgvResultStandard.TabIndex = 22
        '
        'ssStatus
        '
        Me.ssStatus.Location = New System.Drawing.Point(0, 590)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(1384, 22)
        Me.ssStatus.TabIndex = 16
        Me.ssStatus.Text = "StatusStrip1"
        '
        'tsProgressBar
        '
        Me.tsProgressBar.Name = "tsProgressBar"
        Me.tsProgressBar.Size = New System.Drawing.Size(150, 16)
        Me.tsProgressBar.Visible = False
        '
        'tsStatusLabel
        '
        Me.tsStatusLabel.Name = "tsStatusLabel"
        Me.tsStatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'pnlView4
        '
        Me.pnlView4.Controls.Add(Me.dgvTeamView)
        Me.pnlView4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView4.Location = New System.Drawing.Point(0, 94)
        Me.pnlView4.Name = "pnlView4"
        Me.pnlView4.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView4.TabIndex = 17
        Me.pnlView4.Visible = False
        '
        'dgvTeamView
        '
        Me.dgvTeamView.AllowUserToAddRows = False
        Me.dgvTeamView.AllowUserToDeleteRows = False
        Me.dgvTeamView.AllowUserToResizeRows = False
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvTeamView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle17
        Me.dgvTeamView.CellMoveVertical = False
        Me.dgvTeamView.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTeamView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.dgvTeamView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle19.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTeamView.DefaultCellStyle = DataGridViewCellStyle19
        Me.dgvTeamView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTeamView.FilterOrderClass = ""
        Me.dgvTeamView.FilterOrderSex = ""
        Me.dgvTeamView.Location = New System.Drawing.Point(0, 0)
        Me.dgvTeamView.MultiSelect = False
        Me.dgvTeamView.Name = "dgvTeamView"
        Me.dgvTeamView.ReadOnly = True
        Me.dgvTeamView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTeamView.RowIndexPaint = True
        Me.dgvTeamView.RowTemplate.Height = 21
        Me.dgvTeamView.ShowEditingIcon = False
        Me.dgvTeamView.Size = New System.Drawing.Size(1384, 496)
        Me.dgvTeamView.TabIndex = 20
        '
        'pnlView5
        '
        Me.pnlView5.Controls.Add(Me.scLevel)
        Me.pnlView5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView5.Location = New System.Drawing.Point(0, 94)
        Me.pnlView5.Name = "pnlView5"
        Me.pnlView5.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView5.TabIndex = 19
        Me.pnlView5.Visible = False
        '
        'scLevel
        '
        Me.scLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scLevel.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scLevel.Location = New System.Drawing.Point(0, 0)
        Me.scLevel.Name = "scLevel"
        '
        'scLevel.Panel1
        '
        Me.scLevel.Panel1.Controls.Add(Me.dgvLevel)
        '
        'scLevel.Panel2
        '
        Me.scLevel.Panel2.Controls.Add(Me.dgvLevelView)
        Me.scLevel.Size = New System.Drawing.Size(1384, 496)
        Me.scLevel.SplitterDistance = 250
        Me.scLevel.TabIndex = 3
        '
        'dgvLevel
        '
        Me.dgvLevel.AllowUserToAddRows = False
        Me.dgvLevel.AllowUserToDeleteRows = False
        Me.dgvLevel.AllowUserToResizeColumns = False
        Me.dgvLevel.AllowUserToResizeRows = False
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvLevel.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle20
        Me.dgvLevel.CellMoveVertical = False
        Me.dgvLevel.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLevel.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle21
        Me.dgvLevel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLevel.DefaultCellStyle = DataGridViewCellStyle22
        Me.dgvLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLevel.FilterOrderClass = ""
        Me.dgvLevel.FilterOrderSex = ""
        Me.dgvLevel.Location = New System.Drawing.Point(0, 0)
        Me.dgvLevel.MultiSelect = False
        Me.dgvLevel.Name = "dgvLevel"
        Me.dgvLevel.ReadOnly = True
        Me.dgvLevel.RowHeadersVisible = False
        Me.dgvLevel.RowIndexPaint = True
        Me.dgvLevel.RowTemplate.Height = 21
        Me.dgvLevel.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLevel.ShowEditingIcon = False
        Me.dgvLevel.Size = New System.Drawing.Size(250, 496)
        Me.dgvLevel.TabIndex = 19
        '
        'dgvLevelView
        '
        Me.dgvLevelView.AllowUserToAddRows = False
        Me.dgvLevelView.AllowUserToDeleteRows = False
        Me.dgvLevelView.AllowUserToResizeRows = False
        DataGridViewCellStyle23.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvLevelView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle23
        Me.dgvLevelView.CellMoveVertical = False
        Me.dgvLevelView.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLevelView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvLevelView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLevelView.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvLevelView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLevelView.FilterOrderClass = ""
        Me.dgvLevelView.FilterOrderSex = ""
        Me.dgvLevelView.Location = New System.Drawing.Point(0, 0)
        Me.dgvLevelView.MultiSelect = False
        Me.dgvLevelView.Name = "dgvLevelView"
        Me.dgvLevelView.ReadOnly = True
        Me.dgvLevelView.RowHeadersVisible = False
        Me.dgvLevelView.RowIndexPaint = True
        Me.dgvLevelView.RowTemplate.Height = 21
        Me.dgvLevelView.ShowEditingIcon = False
        Me.dgvLevelView.Size = New System.Drawing.Size(1130, 496)
        Me.dgvLevelView.TabIndex = 19
        '
        'pnlView6
        '
        Me.pnlView6.Controls.Add(Me.scEntry)
        Me.pnlView6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView6.Location = New System.Drawing.Point(0, 94)
        Me.pnlView6.Name = "pnlView6"
        Me.pnlView6.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView6.TabIndex = 20
        Me.pnlView6.Visible = False
        '
        'scEntry
        '
        Me.scEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scEntry.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scEntry.Location = New System.Drawing.Point(0, 0)
        Me.scEntry.Name = "scEntry"
        '
        'scEntry.Panel1
        '
        Me.scEntry.Panel1.Controls.Add(Me.scEntryView1)
        '
        'scEntry.Panel2
        '
        Me.scEntry.Panel2.Controls.Add(Me.dgvEntry)
        Me.scEntry.Size = New System.Drawing.Size(1384, 496)
        Me.scEntry.SplitterDistance = 250
        Me.scEntry.TabIndex = 0
        '
        'scEntryView1
        '
        Me.scEntryView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scEntryView1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scEntryView1.Location = New System.Drawing.Point(0, 0)
        Me.scEntryView1.Name = "scEntryView1"
        Me.scEntryView1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scEntryView1.Panel1
        '
        Me.scEntryView1.Panel1.Controls.Add(Me.dgvEntryGroup)
        Me.scEntryView1.Panel1.Controls.Add(Me.lblEntryGroup)
        '
        'scEntryView1.Panel2
        '
        Me.scEntryView1.Panel2.Controls.Add(Me.pnlEntryFilterClass)
        Me.scEntryView1.Panel2.Controls.Add(Me.pnlEntryFilterSex)
        Me.scEntryView1.Panel2.Controls.Add(Me.pnlEntryFilterName)
        Me.scEntryView1.Panel2.Controls.Add(Me.lblEntryFilter)
        Me.scEntryView1.Size = New System.Drawing.Size(250, 496)
        Me.scEntryView1.SplitterDistance = 300
        Me.scEntryView1.TabIndex = 1
        '
        'dgvEntryGroup
        '
        Me.dgvEntryGroup.AllowUserToAddRows = False
        Me.dgvEntryGroup.AllowUserToDeleteRows = False
        Me.dgvEntryGroup.AllowUserToResizeColumns = False
        Me.dgvEntryGroup.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvEntryGroup.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvEntryGroup.CellMoveVertical = False
        Me.dgvEntryGroup.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvEntryGroup.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvEntryGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvEntryGroup.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvEntryGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEntryGroup.FilterOrderClass = ""
        Me.dgvEntryGroup.FilterOrderSex = ""
        Me.dgvEntryGroup.Location = New System.Drawing.Point(0, 32)
        Me.dgvEntryGroup.MultiSelect = False
        Me.dgvEntryGroup.Name = "dgvEntryGroup"
        Me.dgvEntryGroup.ReadOnly = True
        Me.dgvEntryGroup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvEntryGroup.RowIndexPaint = True
        Me.dgvEntryGroup.RowTemplate.Height = 21
        Me.dgvEntryGroup.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvEntryGroup.ShowEditingIcon = False
        Me.dgvEntryGroup.Size = New System.Drawing.Size(250, 268)
        Me.dgvEntryGroup.TabIndex = 21
        '
        'lblEntryGroup
        '
        Me.lblEntryGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblEntryGroup.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblEntryGroup.Image = My.Resources.Resources.Banner
        Me.lblEntryGroup.Location = New System.Drawing.Point(0, 0)
        Me.lblEntryGroup.Name = "lblEntryGroup"
        Me.lblEntryGroup.Size = New System.Drawing.Size(250, 32)
        Me.lblEntryGroup.TabIndex = 20
        Me.lblEntryGroup.Text = "所　属"
        Me.lblEntryGroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlEntryFilterClass
        '
        Me.pnlEntryFilterClass.Controls.Add(Me.cmbEntryFilterClass)
        Me.pnlEntryFilterClass.Controls.Add(Me.lblEntryFilterClass)
        Me.pnlEntryFilterClass.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEntryFilterClass.Location = New System.Drawing.Point(0, 106)
        Me.pnlEntryFilterClass.Name = "pnlEntryFilterClass"
        Me.pnlEntryFilterClass.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlEntryFilterClass.Size = New System.Drawing.Size(250, 37)
        Me.pnlEntryFilterClass.TabIndex = 23
        '
        'cmbEntryFilterClass
        '
        Me.cmbEntryFilterClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbEntryFilterClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEntryFilterClass.FormattingEnabled = True
        Me.cmbEntryFilterClass.Location = New System.Drawing.Point(78, 8)
        Me.cmbEntryFilterClass.Name = "cmbEntryFilterClass"
        Me.cmbEntryFilterClass.Size = New System.Drawing.Size(168, 20)
        Me.cmbEntryFilterClass.TabIndex = 22
        '
        'lblEntryFilterClass
        '
        Me.lblEntryFilterClass.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblEntryFilterClass.Location = New System.Drawing.Point(4, 8)
        Me.lblEntryFilterClass.Name = "lblEntryFilterClass"
        Me.lblEntryFilterClass.Size = New System.Drawing.Size(74, 21)
        Me.lblEntryFilterClass.TabIndex = 23
        Me.lblEntryFilterClass.Text = "クラス"
        Me.lblEntryFilterClass.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlEntryFilterSex
        '
        Me.pnlEntryFilterSex.Controls.Add(Me.cmbEntryFilterSex)
        Me.pnlEntryFilterSex.Controls.Add(Me.lblEntryFilterSex)
        Me.pnlEntryFilterSex.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEntryFilterSex.Location = New System.Drawing.Point(0, 69)
        Me.pnlEntryFilterSex.Name = "pnlEntryFilterSex"
        Me.pnlEntryFilterSex.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlEntryFilterSex.Size = New System.Drawing.Size(250, 37)
        Me.pnlEntryFilterSex.TabIndex = 22
        '
        'cmbEntryFilterSex
        '
        Me.cmbEntryFilterSex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbEntryFilterSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEntryFilterSex.FormattingEnabled = True
        Me.cmbEntryFilterSex.Location = New System.Drawing.Point(78, 8)
        Me.cmbEntryFilterSex.Name = "cmbEntryFilterSex"
        Me.cmbEntryFilterSex.Size = New System.Drawing.Size(168, 20)
        Me.cmbEntryFilterSex.TabIndex = 22
        '
        'lblEntryFilterSex
        '
        Me.lblEntryFilterSex.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblEntryFilterSex.Location = New System.Drawing.Point(4, 8)
        Me.lblEntryFilterSex.Name = "lblEntryFilterSex"
        Me.lblEntryFilterSex.Size = New System.Drawing.Size(74, 21)
        Me.lblEntryFilterSex.TabIndex = 23
        Me.lblEntryFilterSex.Text = "性別"
        Me.lblEntryFilterSex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlEntryFilterName
        '
        Me.pnlEntryFilterName.Controls.Add(Me.txtEntryFilterName)
        Me.pnlEntryFilterName.Controls.Add(Me.lblEntryFilterName)
        Me.pnlEntryFilterName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEntryFilterName.Location = New System.Drawing.Point(0, 32)
        Me.pnlEntryFilterName.Name = "pnlEntryFilterName"
        Me.pnlEntryFilterName.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlEntryFilterName.Size = New System.Drawing.Size(250, 37)
        Me.pnlEntryFilterName.TabIndex = 21
        '
        'txtEntryFilterName
        '
        Me.txtEntryFilterName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEntryFilterName.Location = New System.Drawing.Point(78, 8)
        Me.txtEntryFilterName.Name = "txtEntryFilterName"
        Me.txtEntryFilterName.Size = New System.Drawing.Size(168, 19)
        Me.txtEntryFilterName.TabIndex = 20
        '
        'lblEntryFilterName
        '
        Me.lblEntryFilterName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblEntryFilterName.Location = New System.Drawing.Point(4, 8)
        Me.lblEntryFilterName.Name = "lblEntryFilterName"
        Me.lblEntryFilterName.Size = New System.Drawing.Size(74, 21)
        Me.lblEntryFilterName.TabIndex = 23
        Me.lblEntryFilterName.Text = "氏名(ﾌﾘｶﾞﾅ)"
        Me.lblEntryFilterName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEntryFilter
        '
        Me.lblEntryFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblEntryFilter.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblEntryFilter.Image = My.Resources.Resources.Banner
        Me.lblEntryFilter.Location = New System.Drawing.Point(0, 0)
        Me.lblEntryFilter.Name = "lblEntryFilter"
        Me.lblEntryFilter.Size = New System.Drawing.Size(250, 32)
        Me.lblEntryFilter.TabIndex = 19
        Me.lblEntryFilter.Text = "フ ィ ル タ"
        Me.lblEntryFilter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dgvEntry
        '
        Me.dgvEntry.AllowUserToAddRows = False
        Me.dgvEntry.AllowUserToDeleteRows = False
        Me.dgvEntry.AllowUserToResizeRows = False
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvEntry.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvEntry.CellMoveVertical = False
        Me.dgvEntry.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvEntry.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvEntry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvEntry.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgvEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEntry.FilterOrderClass = ""
        Me.dgvEntry.FilterOrderSex = ""
        Me.dgvEntry.Location = New System.Drawing.Point(0, 0)
        Me.dgvEntry.MultiSelect = False
        Me.dgvEntry.Name = "dgvEntry"
        Me.dgvEntry.ReadOnly = True
        Me.dgvEntry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvEntry.RowIndexPaint = True
        Me.dgvEntry.RowTemplate.Height = 21
        Me.dgvEntry.ShowEditingIcon = False
        Me.dgvEntry.Size = New System.Drawing.Size(1130, 496)
        Me.dgvEntry.TabIndex = 18
        '
        'pnlView7
        '
        Me.pnlView7.Controls.Add(Me.scStandard)
        Me.pnlView7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView7.Location = New System.Drawing.Point(0, 94)
        Me.pnlView7.Name = "pnlView7"
        Me.pnlView7.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView7.TabIndex = 21
        Me.pnlView7.Visible = False
        '
        'scStandard
        '
        Me.scStandard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scStandard.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scStandard.Location = New System.Drawing.Point(0, 0)
        Me.scStandard.Name = "scStandard"
        Me.scStandard.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scStandard.Panel1
        '
        Me.scStandard.Panel1.Controls.Add(Me.dgvStandardIndividual)
        '
        'scStandard.Panel2
        '
        Me.scStandard.Panel2.Controls.Add(Me.dgvStandardTeam)
        Me.scStandard.Size = New System.Drawing.Size(1384, 496)
        Me.scStandard.SplitterDistance = 292
        Me.scStandard.TabIndex = 21
        '
        'dgvStandardIndividual
        '
        Me.dgvStandardIndividual.AllowUserToAddRows = False
        Me.dgvStandardIndividual.AllowUserToDeleteRows = False
        Me.dgvStandardIndividual.AllowUserToResizeRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvStandardIndividual.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvStandardIndividual.CellMoveVertical = False
        Me.dgvStandardIndividual.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvStandardIndividual.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvStandardIndividual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvStandardIndividual.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgvStandardIndividual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvStandardIndividual.FilterOrderClass = ""
        Me.dgvStandardIndividual.FilterOrderSex = ""
        Me.dgvStandardIndividual.Location = New System.Drawing.Point(0, 0)
        Me.dgvStandardIndividual.MultiSelect = False
        Me.dgvStandardIndividual.Name = "dgvStandardIndividual"
        Me.dgvStandardIndividual.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvStandardIndividual.RowIndexPaint = True
        Me.dgvStandardIndividual.RowTemplate.Height = 21
        Me.dgvStandardIndividual.ShowEditingIcon = False
        Me.dgvStandardIndividual.Size = New System.Drawing.Size(1384, 292)
        Me.dgvStandardIndividual.TabIndex = 20
        '
        'dgvStandardTeam
        '
        Me.dgvStandardTeam.AllowUserToAddRows = False
        Me.dgvStandardTeam.AllowUserToDeleteRows = False
        Me.dgvStandardTeam.AllowUserToResizeRows = False
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvStandardTeam.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvStandardTeam.CellMoveVertical = False
        Me.dgvStandardTeam.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle26.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle26.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvStandardTeam.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle26
        Me.dgvStandardTeam.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle27.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvStandardTeam.DefaultCellStyle = DataGridViewCellStyle27
        Me.dgvStandardTeam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvStandardTeam.FilterOrderClass = ""
        Me.dgvStandardTeam.FilterOrderSex = ""
        Me.dgvStandardTeam.Location = New System.Drawing.Point(0, 0)
        Me.dgvStandardTeam.MultiSelect = False
        Me.dgvStandardTeam.Name = "dgvStandardTeam"
        Me.dgvStandardTeam.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvStandardTeam.RowIndexPaint = True
        Me.dgvStandardTeam.RowTemplate.Height = 21
        Me.dgvStandardTeam.ShowEditingIcon = False
        Me.dgvStandardTeam.Size = New System.Drawing.Size(1384, 200)
        Me.dgvStandardTeam.TabIndex = 21
        '
        'pnlView8
        '
        Me.pnlView8.Controls.Add(Me.dgvRecord)
        Me.pnlView8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView8.Location = New System.Drawing.Point(0, 94)
        Me.pnlView8.Name = "pnlView8"
        Me.pnlView8.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView8.TabIndex = 22
        Me.pnlView8.Visible = False
        '
        'dgvRecord
        '
        Me.dgvRecord.AllowUserToAddRows = False
        Me.dgvRecord.AllowUserToDeleteRows = False
        Me.dgvRecord.AllowUserToResizeRows = False
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvRecord.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle28
        Me.dgvRecord.CellMoveVertical = False
        Me.dgvRecord.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle29.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRecord.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle29
        Me.dgvRecord.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle30.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle30.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle30.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRecord.DefaultCellStyle = DataGridViewCellStyle30
        Me.dgvRecord.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRecord.FilterOrderClass = ""
        Me.dgvRecord.FilterOrderSex = ""
        Me.dgvRecord.Location = New System.Drawing.Point(0, 0)
        Me.dgvRecord.MultiSelect = False
        Me.dgvRecord.Name = "dgvRecord"
        Me.dgvRecord.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvRecord.RowIndexPaint = True
        Me.dgvRecord.RowTemplate.Height = 21
        Me.dgvRecord.ShowEditingIcon = False
        Me.dgvRecord.Size = New System.Drawing.Size(1384, 496)
        Me.dgvRecord.TabIndex = 20
        '
        'pnlView9
        '
        Me.pnlView9.Controls.Add(Me.scWin)
        Me.pnlView9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView9.Location = New System.Drawing.Point(0, 94)
        Me.pnlView9.Name = "pnlView9"
        Me.pnlView9.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView9.TabIndex = 23
        Me.pnlView9.Visible = False
        '
        'scWin
        '
        Me.scWin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scWin.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scWin.Location = New System.Drawing.Point(0, 0)
        Me.scWin.Name = "scWin"
        '
        'scWin.Panel1
        '
        Me.scWin.Panel1.Controls.Add(Me.scWinView)
        '
        'scWin.Panel2
        '
        Me.scWin.Panel2.Controls.Add(Me.dgvWinMVP)
        Me.scWin.Panel2.Controls.Add(Me.dgvWinNew)
        Me.scWin.Panel2.Controls.Add(Me.dgvWinView)
        Me.scWin.Size = New System.Drawing.Size(1384, 496)
        Me.scWin.SplitterDistance = 250
        Me.scWin.TabIndex = 3
        '
        'scWinView
        '
        Me.scWinView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scWinView.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scWinView.Location = New System.Drawing.Point(0, 0)
        Me.scWinView.Name = "scWinView"
        Me.scWinView.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scWinView.Panel1
        '
        Me.scWinView.Panel1.Controls.Add(Me.dgvWinStyle)
        '
        'scWinView.Panel2
        '
        Me.scWinView.Panel2.Controls.Add(Me.pnlWinFilterGroup)
        Me.scWinView.Panel2.Controls.Add(Me.pnlWinFilterClass)
        Me.scWinView.Panel2.Controls.Add(Me.pnlWinFilterSex)
        Me.scWinView.Panel2.Controls.Add(Me.lblWinFilter)
        Me.scWinView.Size = New System.Drawing.Size(250, 496)
        Me.scWinView.SplitterDistance = 300
        Me.scWinView.TabIndex = 20
        '
        'dgvWinStyle
        '
        Me.dgvWinStyle.AllowUserToAddRows = False
        Me.dgvWinStyle.AllowUserToDeleteRows = False
        Me.dgvWinStyle.AllowUserToResizeColumns = False
        Me.dgvWinStyle.AllowUserToResizeRows = False
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvWinStyle.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle31
        Me.dgvWinStyle.CellMoveVertical = False
        Me.dgvWinStyle.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle32.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWinStyle.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle32
        Me.dgvWinStyle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle33.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle33.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWinStyle.DefaultCellStyle = DataGridViewCellStyle33
        Me.dgvWinStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvWinStyle.FilterOrderClass = ""
        Me.dgvWinStyle.FilterOrderSex = ""
        Me.dgvWinStyle.Location = New System.Drawing.Point(0, 0)
        Me.dgvWinStyle.MultiSelect = False
        Me.dgvWinStyle.Name = "dgvWinStyle"
        Me.dgvWinStyle.ReadOnly = True
        Me.dgvWinStyle.RowHeadersVisible = False
        Me.dgvWinStyle.RowIndexPaint = True
        Me.dgvWinStyle.RowTemplate.Height = 21
        Me.dgvWinStyle.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvWinStyle.ShowEditingIcon = False
        Me.dgvWinStyle.Size = New System.Drawing.Size(250, 300)
        Me.dgvWinStyle.TabIndex = 19
        '
        'pnlWinFilterGroup
        '
        Me.pnlWinFilterGroup.Controls.Add(Me.cmbWinFilterGroup)
        Me.pnlWinFilterGroup.Controls.Add(Me.lblWinFilterGroup)
        Me.pnlWinFilterGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlWinFilterGroup.Location = New System.Drawing.Point(0, 106)
        Me.pnlWinFilterGroup.Name = "pnlWinFilterGroup"
        Me.pnlWinFilterGroup.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlWinFilterGroup.Size = New System.Drawing.Size(250, 37)
        Me.pnlWinFilterGroup.TabIndex = 24
        '
        'cmbWinFilterGroup
        '
        Me.cmbWinFilterGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbWinFilterGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWinFilterGroup.FormattingEnabled = True
        Me.cmbWinFilterGroup.Location = New System.Drawing.Point(78, 8)
        Me.cmbWinFilterGroup.Name = "cmbWinFilterGroup"
        Me.cmbWinFilterGroup.Size = New System.Drawing.Size(168, 20)
        Me.cmbWinFilterGroup.TabIndex = 22
        '
        'lblWinFilterGroup
        '
        Me.lblWinFilterGroup.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblWinFilterGroup.Location = New System.Drawing.Point(4, 8)
        Me.lblWinFilterGroup.Name = "lblWinFilterGroup"
        Me.lblWinFilterGroup.Size = New System.Drawing.Size(74, 21)
        Me.lblWinFilterGroup.TabIndex = 23
        Me.lblWinFilterGroup.Text = "所属"
        Me.lblWinFilterGroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlWinFilterClass
        '
        Me.pnlWinFilterClass.Controls.Add(Me.cmbWinFilterClass)
        Me.pnlWinFilterClass.Controls.Add(Me.lblWinFilterClass)
        Me.pnlWinFilterClass.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlWinFilterClass.Location = New System.Drawing.Point(0, 69)
        Me.pnlWinFilterClass.Name = "pnlWinFilterClass"
        Me.pnlWinFilterClass.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlWinFilterClass.Size = New System.Drawing.Size(250, 37)
        Me.pnlWinFilterClass.TabIndex = 23
        '
        'cmbWinFilterClass
        '
        Me.cmbWinFilterClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbWinFilterClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWinFilterClass.FormattingEnabled = True
        Me.cmbWinFilterClass.Location = New System.Drawing.Point(78, 8)
        Me.cmbWinFilterClass.Name = "cmbWinFilterClass"
        Me.cmbWinFilterClass.Size = New System.Drawing.Size(168, 20)
        Me.cmbWinFilterClass.TabIndex = 22
        '
        'lblWinFilterClass
        '
        Me.lblWinFilterClass.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblWinFilterClass.Location = New System.Drawing.Point(4, 8)
        Me.lblWinFilterClass.Name = "lblWinFilterClass"
        Me.lblWinFilterClass.Size = New System.Drawing.Size(74, 21)
        Me.lblWinFilterClass.TabIndex = 23
        Me.lblWinFilterClass.Text = "クラス"
        Me.lblWinFilterClass.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlWinFilterSex
        '
        Me.pnlWinFilterSex.Controls.Add(Me.cmbWinFilterSex)
        Me.pnlWinFilterSex.Controls.Add(Me.lblWinFilterSex)
        Me.pnlWinFilterSex.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlWinFilterSex.Location = New System.Drawing.Point(0, 32)
        Me.pnlWinFilterSex.Name = "pnlWinFilterSex"
        Me.pnlWinFilterSex.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlWinFilterSex.Size = New System.Drawing.Size(250, 37)
        Me.pnlWinFilterSex.TabIndex = 22
        '
        'cmbWinFilterSex
        '
        Me.cmbWinFilterSex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbWinFilterSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWinFilterSex.FormattingEnabled = True
        Me.cmbWinFilterSex.Location = New System.Drawing.Point(78, 8)
        Me.cmbWinFilterSex.Name = "cmbWinFilterSex"
        Me.cmbWinFilterSex.Size = New System.Drawing.Size(168, 20)
        Me.cmbWinFilterSex.TabIndex = 22
        '
        'lblWinFilterSex
        '
        Me.lblWinFilterSex.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblWinFilterSex.Location = New System.Drawing.Point(4, 8)
        Me.lblWinFilterSex.Name = "lblWinFilterSex"
        Me.lblWinFilterSex.Size = New System.Drawing.Size(74, 21)
        Me.lblWinFilterSex.TabIndex = 23
        Me.lblWinFilterSex.Text = "性別"
        Me.lblWinFilterSex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWinFilter
        '
        Me.lblWinFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblWinFilter.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblWinFilter.Image = My.Resources.Resources.Banner
        Me.lblWinFilter.Location = New System.Drawing.Point(0, 0)
        Me.lblWinFilter.Name = "lblWinFilter"
        Me.lblWinFilter.Size = New System.Drawing.Size(250, 32)
        Me.lblWinFilter.TabIndex = 19
        Me.lblWinFilter.Text = "フ ィ ル タ"
        Me.lblWinFilter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dgvWinMVP
        '
        Me.dgvWinMVP.AllowUserToAddRows = False
        Me.dgvWinMVP.AllowUserToDeleteRows = False
        Me.dgvWinMVP.AllowUserToResizeRows = False
        DataGridViewCellStyle34.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvWinMVP.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle34
        Me.dgvWinMVP.CellMoveVertical = False
        Me.dgvWinMVP.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle35.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle35.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle35.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle35.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWinMVP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle35
        Me.dgvWinMVP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle36.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle36.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle36.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle36.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle36.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle36.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWinMVP.DefaultCellStyle = DataGridViewCellStyle36
        Me.dgvWinMVP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvWinMVP.FilterOrderClass = ""
        Me.dgvWinMVP.FilterOrderSex = ""
        Me.dgvWinMVP.Location = New System.Drawing.Point(0, 0)
        Me.dgvWinMVP.MultiSelect = False
        Me.dgvWinMVP.Name = "dgvWinMVP"
        Me.dgvWinMVP.ReadOnly = True
        Me.dgvWinMVP.RowIndexPaint = True
        Me.dgvWinMVP.RowTemplate.Height = 21
        Me.dgvWinMVP.ShowEditingIcon = False
        Me.dgvWinMVP.Size = New System.Drawing.Size(1130, 496)
        Me.dgvWinMVP.TabIndex = 21
        '
        'dgvWinNew
        '
        Me.dgvWinNew.AllowUserToAddRows = False
        Me.dgvWinNew.AllowUserToDeleteRows = False
        Me.dgvWinNew.AllowUserToResizeRows = False
        DataGridViewCellStyle37.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvWinNew.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle37
        Me.dgvWinNew.CellMoveVertical = False
        Me.dgvWinNew.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle38.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle38.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle38.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWinNew.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle38
        Me.dgvWinNew.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle39.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle39.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWinNew.DefaultCellStyle = DataGridViewCellStyle39
        Me.dgvWinNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvWinNew.FilterOrderClass = ""
        Me.dgvWinNew.FilterOrderSex = ""
        Me.dgvWinNew.Location = New System.Drawing.Point(0, 0)
        Me.dgvWinNew.MultiSelect = False
        Me.dgvWinNew.Name = "dgvWinNew"
        Me.dgvWinNew.RowIndexPaint = True
        Me.dgvWinNew.RowTemplate.Height = 21
        Me.dgvWinNew.ShowEditingIcon = False
        Me.dgvWinNew.Size = New System.Drawing.Size(1130, 496)
        Me.dgvWinNew.TabIndex = 20
        '
        'dgvWinView
        '
        Me.dgvWinView.AllowUserToAddRows = False
        Me.dgvWinView.AllowUserToDeleteRows = False
        Me.dgvWinView.AllowUserToResizeRows = False
        DataGridViewCellStyle40.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvWinView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle40
        Me.dgvWinView.CellMoveVertical = False
        Me.dgvWinView.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle41.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle41.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle41.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle41.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle41.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle41.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWinView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle41
        Me.dgvWinView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle42.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle42.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle42.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle42.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle42.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle42.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWinView.DefaultCellStyle = DataGridViewCellStyle42
        Me.dgvWinView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvWinView.FilterOrderClass = ""
        Me.dgvWinView.FilterOrderSex = ""
        Me.dgvWinView.Location = New System.Drawing.Point(0, 0)
        Me.dgvWinView.MultiSelect = False
        Me.dgvWinView.Name = "dgvWinView"
        Me.dgvWinView.ReadOnly = True
        Me.dgvWinView.RowHeadersVisible = False
        Me.dgvWinView.RowIndexPaint = True
        Me.dgvWinView.RowTemplate.Height = 21
        Me.dgvWinView.ShowEditingIcon = False
        Me.dgvWinView.Size = New System.Drawing.Size(1130, 496)
        Me.dgvWinView.TabIndex = 19
        '
        'cmsMenuProgram
        '
        Me.cmsMenuProgram.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiProgramAddSet, Me.tsmiProgramInsertSet, Me.tsmiProgramDeleteSet, Me.cmsProgramSeparator1, Me.tsmiProgramAddMember, Me.tsmiProgramDeleteMember, Me.tsmiProgramMoveMember, Me.cmsProgramSeparator2, Me.tsmiProgramStartList})
        Me.cmsMenuProgram.Name = "cmsMenu"
        Me.cmsMenuProgram.Size = New System.Drawing.Size(152, 170)
        '
        'tsmiProgramAddSet
        '
        Me.tsmiProgramAddSet.Name = "tsmiProgramAddSet"
        Me.tsmiProgramAddSet.Size = New System.Drawing.Size(151, 22)
        Me.tsmiProgramAddSet.Text = "組の追加(&A)"
        '
        'tsmiProgramInsertSet
        '
        Me.tsmiProgramInsertSet.Name = "tsmiProgramInsertSet"
        Me.tsmiProgramInsertSet.Size = New System.Drawing.Size(151, 22)
        Me.tsmiProgramInsertSet.Text = "組の挿入(&I)"
        '
        'tsmiProgramDeleteSet
        '
        Me.tsmiProgramDeleteSet.Name = "tsmiProgramDeleteSet"
        Me.tsmiProgramDeleteSet.Size = New System.Drawing.Size(151, 22)
        Me.tsmiProgramDeleteSet.Text = "組の削除(&R)"
        '
        'cmsProgramSeparator1
        '
        Me.cmsProgramSeparator1.Name = "cmsProgramSeparator1"
        Me.cmsProgramSeparator1.Size = New System.Drawing.Size(148, 6)
        '
        'tsmiProgramAddMember
        '
        Me.tsmiProgramAddMember.Name = "tsmiProgramAddMember"
        Me.tsmiProgramAddMember.Size = New System.Drawing.Size(151, 22)
        Me.tsmiProgramAddMember.Text = "選手の追加(&E)"
        '
        'tsmiProgramDeleteMember
        '
        Me.tsmiProgramDeleteMember.Name = "tsmiProgramDeleteMember"
        Me.tsmiProgramDeleteMember.Size = New System.Drawing.Size(151, 22)
        Me.tsmiProgramDeleteMember.Text = "選手の削除(&C)"
        '
        'tsmiProgramMoveMember
        '
        Me.tsmiProgramMoveMember.Name = "tsmiProgramMoveMember"
        Me.tsmiProgramMoveMember.Size = New System.Drawing.Size(151, 22)
        Me.tsmiProgramMoveMember.Text = "選手の移動(&M)"
        '
        'cmsProgramSeparator2
        '
        Me.cmsProgramSeparator2.Name = "cmsProgramSeparator2"
        Me.cmsProgramSeparator2.Size = New System.Drawing.Size(148, 6)
        '
        'tsmiProgramStartList
        '
        Me.tsmiProgramStartList.Name = "tsmiProgramStartList"
    End Sub


End Class
