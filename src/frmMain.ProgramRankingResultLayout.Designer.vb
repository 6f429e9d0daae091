Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnAddSet.Text = "組の追加(&A)"
        Me.btnAddSet.UseVisualStyleBackColor = True
        '
        'btnDummy6
        '
        Me.btnDummy6.Location = New System.Drawing.Point(275, 110)
        Me.btnDummy6.Name = "btnDummy6"
        Me.btnDummy6.Size = New System.Drawing.Size(114, 27)
        Me.btnDummy6.TabIndex = 111
        Me.btnDummy6.UseVisualStyleBackColor = True
        '
        'btnDeleteMember
        '
        Me.btnDeleteMember.Location = New System.Drawing.Point(144, 45)
        Me.btnDeleteMember.Name = "btnDeleteMember"
        Me.btnDeleteMember.Size = New System.Drawing.Size(114, 27)
        Me.btnDeleteMember.TabIndex = 105
        Me.btnDeleteMember.Text = "選手の削除(&C)"
        Me.btnDeleteMember.UseVisualStyleBackColor = True
        '
        'btnDummy5
        '
        Me.btnDummy5.Location = New System.Drawing.Point(275, 77)
        Me.btnDummy5.Name = "btnDummy5"
        Me.btnDummy5.Size = New System.Drawing.Size(114, 27)
        Me.btnDummy5.TabIndex = 110
        Me.btnDummy5.UseVisualStyleBackColor = True
        '
        'btnDeleteSet
        '
        Me.btnDeleteSet.Location = New System.Drawing.Point(12, 77)
        Me.btnDeleteSet.Name = "btnDeleteSet"
        Me.btnDeleteSet.Size = New System.Drawing.Size(114, 27)
        Me.btnDeleteSet.TabIndex = 102
        Me.btnDeleteSet.Text = "組の削除(&R)"
        Me.btnDeleteSet.UseVisualStyleBackColor = True
        '
        'btnDummy3
        '
        Me.btnDummy3.Location = New System.Drawing.Point(275, 12)
        Me.btnDummy3.Name = "btnDummy3"
        Me.btnDummy3.Size = New System.Drawing.Size(114, 27)
        Me.btnDummy3.TabIndex = 108
        Me.btnDummy3.UseVisualStyleBackColor = True
        '
        'btnAddMember
        '
        Me.btnAddMember.Location = New System.Drawing.Point(144, 12)
        Me.btnAddMember.Name = "btnAddMember"
        Me.btnAddMember.Size = New System.Drawing.Size(114, 27)
        Me.btnAddMember.TabIndex = 104
        Me.btnAddMember.Text = "選手の追加(&E)"
        Me.btnAddMember.UseVisualStyleBackColor = True
        '
        'btnDummy4
        '
        Me.btnDummy4.Location = New System.Drawing.Point(275, 45)
        Me.btnDummy4.Name = "btnDummy4"
        Me.btnDummy4.Size = New System.Drawing.Size(114, 27)
        Me.btnDummy4.TabIndex = 109
        Me.btnDummy4.UseVisualStyleBackColor = True
        '
        'btnInsertSet
        '
        Me.btnInsertSet.Location = New System.Drawing.Point(12, 45)
        Me.btnInsertSet.Name = "btnInsertSet"
        Me.btnInsertSet.Size = New System.Drawing.Size(114, 27)
        Me.btnInsertSet.TabIndex = 101
        Me.btnInsertSet.Text = "組の挿入(&I)"
        Me.btnInsertSet.UseVisualStyleBackColor = True
        '
        'btnDummy2
        '
        Me.btnDummy2.Location = New System.Drawing.Point(144, 110)
        Me.btnDummy2.Name = "btnDummy2"
        Me.btnDummy2.Size = New System.Drawing.Size(114, 27)
        Me.btnDummy2.TabIndex = 107
        Me.btnDummy2.UseVisualStyleBackColor = True
        '
        'btnDummy1
        '
        Me.btnDummy1.Location = New System.Drawing.Point(12, 110)
        Me.btnDummy1.Name = "btnDummy1"
        Me.btnDummy1.Size = New System.Drawing.Size(114, 27)
        Me.btnDummy1.TabIndex = 103
        Me.btnDummy1.UseVisualStyleBackColor = True
        '
        'btnMoveMember
        '
        Me.btnMoveMember.Location = New System.Drawing.Point(144, 77)
        Me.btnMoveMember.Name = "btnMoveMember"
        Me.btnMoveMember.Size = New System.Drawing.Size(114, 27)
        Me.btnMoveMember.TabIndex = 106
        Me.btnMoveMember.Text = "選手の移動(&M)"
        Me.btnMoveMember.UseVisualStyleBackColor = True
        '
        'lblProgramEdit
        '
        Me.lblProgramEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblProgramEdit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblProgramEdit.Image = My.Resources.Resources.Banner
        Me.lblProgramEdit.Location = New System.Drawing.Point(0, 5)
        Me.lblProgramEdit.Name = "lblProgramEdit"
        Me.lblProgramEdit.Size = New System.Drawing.Size(400, 32)
        Me.lblProgramEdit.TabIndex = 107
        Me.lblProgramEdit.Text = "編　集"
        Me.lblProgramEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'scProgramView3
        '
        Me.scProgramView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scProgramView3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scProgramView3.Location = New System.Drawing.Point(0, 0)
        Me.scProgramView3.Name = "scProgramView3"
        '
        'scProgramView3.Panel1
        '
        Me.scProgramView3.Panel1.Controls.Add(Me.dgvProgramRace)
        '
        'scProgramView3.Panel2
        '
        Me.scProgramView3.Panel2.Controls.Add(Me.scProgramView4)
        Me.scProgramView3.Size = New System.Drawing.Size(980, 496)
        Me.scProgramView3.SplitterDistance = 742
        Me.scProgramView3.TabIndex = 20
        '
        'dgvProgramRace
        '
        Me.dgvProgramRace.AllowDrop = True
        Me.dgvProgramRace.AllowUserToAddRows = False
        Me.dgvProgramRace.AllowUserToDeleteRows = False
        Me.dgvProgramRace.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvProgramRace.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvProgramRace.CellMoveVertical = False
        Me.dgvProgramRace.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramRace.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvProgramRace.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramRace.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvProgramRace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProgramRace.FilterOrderClass = ""
        Me.dgvProgramRace.FilterOrderSex = ""
        Me.dgvProgramRace.Location = New System.Drawing.Point(0, 0)
        Me.dgvProgramRace.MultiSelect = False
        Me.dgvProgramRace.Name = "dgvProgramRace"
        Me.dgvProgramRace.RowHeadersVisible = False
        Me.dgvProgramRace.RowIndexPaint = True
        Me.dgvProgramRace.RowTemplate.Height = 21
        Me.dgvProgramRace.ShowEditingIcon = False
        Me.dgvProgramRace.Size = New System.Drawing.Size(742, 496)
        Me.dgvProgramRace.TabIndex = 19
        '
        'scProgramView4
        '
        Me.scProgramView4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scProgramView4.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scProgramView4.Location = New System.Drawing.Point(0, 0)
        Me.scProgramView4.Name = "scProgramView4"
        Me.scProgramView4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scProgramView4.Panel1
        '
        Me.scProgramView4.Panel1.Controls.Add(Me.dgvProgramLap)
        Me.scProgramView4.Panel1.Controls.Add(Me.chkProgramLap)
        '
        'scProgramView4.Panel2
        '
        Me.scProgramView4.Panel2.Controls.Add(Me.dgvProgramTeam)
        Me.scProgramView4.Size = New System.Drawing.Size(234, 496)
        Me.scProgramView4.SplitterDistance = 190
        Me.scProgramView4.TabIndex = 21
        '
        'dgvProgramLap
        '
        Me.dgvProgramLap.AllowDrop = True
        Me.dgvProgramLap.AllowUserToAddRows = False
        Me.dgvProgramLap.AllowUserToDeleteRows = False
        Me.dgvProgramLap.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvProgramLap.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvProgramLap.CellMoveVertical = False
        Me.dgvProgramLap.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramLap.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvProgramLap.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramLap.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvProgramLap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProgramLap.FilterOrderClass = ""
        Me.dgvProgramLap.FilterOrderSex = ""
        Me.dgvProgramLap.Location = New System.Drawing.Point(0, 0)
        Me.dgvProgramLap.MultiSelect = False
        Me.dgvProgramLap.Name = "dgvProgramLap"
        Me.dgvProgramLap.RowHeadersVisible = False
        Me.dgvProgramLap.RowIndexPaint = True
        Me.dgvProgramLap.RowTemplate.Height = 21
        Me.dgvProgramLap.ShowEditingIcon = False
        Me.dgvProgramLap.Size = New System.Drawing.Size(234, 190)
        Me.dgvProgramLap.TabIndex = 20
        '
        'chkProgramLap
        '
        Me.chkProgramLap.AutoSize = True
        Me.chkProgramLap.Checked = True
        Me.chkProgramLap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProgramLap.Location = New System.Drawing.Point(20, 140)
        Me.chkProgramLap.Name = "chkProgramLap"
        Me.chkProgramLap.Size = New System.Drawing.Size(155, 16)
        Me.chkProgramLap.TabIndex = 0
        Me.chkProgramLap.Text = "25mごとにラップタイムを表示"
        Me.chkProgramLap.UseVisualStyleBackColor = True
        '
        'dgvProgramTeam
        '
        Me.dgvProgramTeam.AllowDrop = True
        Me.dgvProgramTeam.AllowUserToAddRows = False
        Me.dgvProgramTeam.AllowUserToDeleteRows = False
        Me.dgvProgramTeam.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvProgramTeam.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvProgramTeam.CellMoveVertical = False
        Me.dgvProgramTeam.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramTeam.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvProgramTeam.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramTeam.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvProgramTeam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProgramTeam.FilterOrderClass = ""
        Me.dgvProgramTeam.FilterOrderSex = ""
        Me.dgvProgramTeam.Location = New System.Drawing.Point(0, 0)
        Me.dgvProgramTeam.MultiSelect = False
        Me.dgvProgramTeam.Name = "dgvProgramTeam"
        Me.dgvProgramTeam.RowIndexPaint = True
        Me.dgvProgramTeam.RowTemplate.Height = 21
        Me.dgvProgramTeam.ShowEditingIcon = False
        Me.dgvProgramTeam.Size = New System.Drawing.Size(234, 302)
        Me.dgvProgramTeam.TabIndex = 21
        '
        'pnlProgramScoreboard
        '
        Me.pnlProgramScoreboard.Controls.Add(Me.pnlProgramScoreboard2)
        Me.pnlProgramScoreboard.Controls.Add(Me.pnlProgramScoreboard1)
        Me.pnlProgramScoreboard.Controls.Add(Me.pnlProgramScoreboard3)
        Me.pnlProgramScoreboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProgramScoreboard.Location = New System.Drawing.Point(0, 0)
        Me.pnlProgramScoreboard.Name = "pnlProgramScoreboard"
        Me.pnlProgramScoreboard.Size = New System.Drawing.Size(1384, 496)
        Me.pnlProgramScoreboard.TabIndex = 21
        Me.pnlProgramScoreboard.Visible = False
        '
        'pnlProgramScoreboard2
        '
        Me.pnlProgramScoreboard2.BackColor = System.Drawing.Color.Black
        Me.pnlProgramScoreboard2.Controls.Add(Me.dgvProgramScoreboard)
        Me.pnlProgramScoreboard2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProgramScoreboard2.Location = New System.Drawing.Point(201, 0)
        Me.pnlProgramScoreboard2.Name = "pnlProgramScoreboard2"
        Me.pnlProgramScoreboard2.Padding = New System.Windows.Forms.Padding(20)
        Me.pnlProgramScoreboard2.Size = New System.Drawing.Size(1183, 447)
        Me.pnlProgramScoreboard2.TabIndex = 1
        '
        'dgvProgramScoreboard
        '
        Me.dgvProgramScoreboard.AllowUserToAddRows = False
        Me.dgvProgramScoreboard.AllowUserToDeleteRows = False
        Me.dgvProgramScoreboard.AllowUserToResizeColumns = False
        Me.dgvProgramScoreboard.AllowUserToResizeRows = False
        Me.dgvProgramScoreboard.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.dgvProgramScoreboard.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvProgramScoreboard.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvProgramScoreboard.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProgramScoreboard.ColumnHeadersVisible = False
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramScoreboard.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgvProgramScoreboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProgramScoreboard.Location = New System.Drawing.Point(20, 20)
        Me.dgvProgramScoreboard.MultiSelect = False
        Me.dgvProgramScoreboard.Name = "dgvProgramScoreboard"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvProgramScoreboard.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvProgramScoreboard.RowHeadersVisible = False
        Me.dgvProgramScoreboard.RowTemplate.Height = 21
        Me.dgvProgramScoreboard.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvProgramScoreboard.ShowCellErrors = False
        Me.dgvProgramScoreboard.ShowEditingIcon = False
        Me.dgvProgramScoreboard.ShowRowErrors = False
        Me.dgvProgramScoreboard.Size = New System.Drawing.Size(1143, 407)
        Me.dgvProgramScoreboard.TabIndex = 0
        '
        'pnlProgramScoreboard1
        '
        Me.pnlProgramScoreboard1.BackColor = System.Drawing.Color.Black
        Me.pnlProgramScoreboard1.Controls.Add(Me.pnlProgramScoreboard4)
        Me.pnlProgramScoreboard1.Controls.Add(Me.pbProgramScoreboard2)
        Me.pnlProgramScoreboard1.Controls.Add(Me.pbProgramScoreboard1)
        Me.pnlProgramScoreboard1.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlProgramScoreboard1.Location = New System.Drawing.Point(0, 0)
        Me.pnlProgramScoreboard1.Name = "pnlProgramScoreboard1"
        Me.pnlProgramScoreboard1.Padding = New System.Windows.Forms.Padding(20, 80, 20, 20)
        Me.pnlProgramScoreboard1.Size = New System.Drawing.Size(201, 447)
        Me.pnlProgramScoreboard1.TabIndex = 0
        '
        'pnlProgramScoreboard4
        '
        Me.pnlProgramScoreboard4.Controls.Add(Me.txtProgramScoreboard)
        Me.pnlProgramScoreboard4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProgramScoreboard4.Location = New System.Drawing.Point(20, 205)
        Me.pnlProgramScoreboard4.Name = "pnlProgramScoreboard4"
        Me.pnlProgramScoreboard4.Size = New System.Drawing.Size(161, 222)
        Me.pnlProgramScoreboard4.TabIndex = 22
        '
        'txtProgramScoreboard
        '
        Me.txtProgramScoreboard.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.txtProgramScoreboard.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProgramScoreboard.Font = New System.Drawing.Font("MS UI Gothic", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtProgramScoreboard.ForeColor = System.Drawing.Color.Gold
        Me.txtProgramScoreboard.Location = New System.Drawing.Point(0, 41)
        Me.txtProgramScoreboard.Name = "txtProgramScoreboard"
        Me.txtProgramScoreboard.ReadOnly = True
        Me.txtProgramScoreboard.Size = New System.Drawing.Size(158, 48)
        Me.txtProgramScoreboard.TabIndex = 22
        Me.txtProgramScoreboard.Text = "0:20.14"
        Me.txtProgramScoreboard.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pbProgramScoreboard2
        '
        Me.pbProgramScoreboard2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pbProgramScoreboard2.Image = CType(resources.GetObject("pbProgramScoreboard2.Image"), System.Drawing.Image)
        Me.pbProgramScoreboard2.Location = New System.Drawing.Point(20, 139)
        Me.pbProgramScoreboard2.Name = "pbProgramScoreboard2"
        Me.pbProgramScoreboard2.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.pbProgramScoreboard2.Size = New System.Drawing.Size(161, 66)
        Me.pbProgramScoreboard2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbProgramScoreboard2.TabIndex = 23
        Me.pbProgramScoreboard2.TabStop = False
        '
        'pbProgramScoreboard1
        '
        Me.pbProgramScoreboard1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pbProgramScoreboard1.Image = CType(resources.GetObject("pbProgramScoreboard1.Image"), System.Drawing.Image)
        Me.pbProgramScoreboard1.Location = New System.Drawing.Point(20, 80)
        Me.pbProgramScoreboard1.Name = "pbProgramScoreboard1"
        Me.pbProgramScoreboard1.Size = New System.Drawing.Size(161, 59)
        Me.pbProgramScoreboard1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbProgramScoreboard1.TabIndex = 22
        Me.pbProgramScoreboard1.TabStop = False
        '
        'pnlProgramScoreboard3
        '
        Me.pnlProgramScoreboard3.Controls.Add(Me.btnProgramScoreboardExit)
        Me.pnlProgramScoreboard3.Controls.Add(Me.btnProgramScoreboardNext)
        Me.pnlProgramScoreboard3.Controls.Add(Me.btnProgramScoreboardPrev)
        Me.pnlProgramScoreboard3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlProgramScoreboard3.Location = New System.Drawing.Point(0, 447)
        Me.pnlProgramScoreboard3.Name = "pnlProgramScoreboard3"
        Me.pnlProgramScoreboard3.Padding = New System.Windows.Forms.Padding(20)
        Me.pnlProgramScoreboard3.Size = New System.Drawing.Size(1384, 49)
        Me.pnlProgramScoreboard3.TabIndex = 3
        '
        'btnProgramScoreboardExit
        '
        Me.btnProgramScoreboardExit.Location = New System.Drawing.Point(7, 12)
        Me.btnProgramScoreboardExit.Name = "btnProgramScoreboardExit"
        Me.btnProgramScoreboardExit.Size = New System.Drawing.Size(126, 30)
        Me.btnProgramScoreboardExit.TabIndex = 0
        Me.btnProgramScoreboardExit.Text = "電光掲示板モード解除"
        Me.btnProgramScoreboardExit.UseVisualStyleBackColor = True
        '
        'btnProgramScoreboardNext
        '
        Me.btnProgramScoreboardNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProgramScoreboardNext.Location = New System.Drawing.Point(1246, 12)
        Me.btnProgramScoreboardNext.Name = "btnProgramScoreboardNext"
        Me.btnProgramScoreboardNext.Size = New System.Drawing.Size(126, 29)
        Me.btnProgramScoreboardNext.TabIndex = 2
        Me.btnProgramScoreboardNext.Text = "次の組 >>"
        Me.btnProgramScoreboardNext.UseVisualStyleBackColor = True
        '
        'btnProgramScoreboardPrev
        '
        Me.btnProgramScoreboardPrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProgramScoreboardPrev.Location = New System.Drawing.Point(1114, 11)
        Me.btnProgramScoreboardPrev.Name = "btnProgramScoreboardPrev"
        Me.btnProgramScoreboardPrev.Size = New System.Drawing.Size(126, 30)
        Me.btnProgramScoreboardPrev.TabIndex = 1
        Me.btnProgramScoreboardPrev.Text = "<< 前の組"
        Me.btnProgramScoreboardPrev.UseVisualStyleBackColor = True
        '
        'dgvProgramFullScreen
        '
        Me.dgvProgramFullScreen.AllowUserToAddRows = False
        Me.dgvProgramFullScreen.AllowUserToDeleteRows = False
        Me.dgvProgramFullScreen.AllowUserToResizeColumns = False
        Me.dgvProgramFullScreen.AllowUserToResizeRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvProgramFullScreen.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvProgramFullScreen.CellMoveVertical = False
        Me.dgvProgramFullScreen.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramFullScreen.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.dgvProgramFullScreen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramFullScreen.DefaultCellStyle = DataGridViewCellStyle15
        Me.dgvProgramFullScreen.FilterOrderClass = ""
        Me.dgvProgramFullScreen.FilterOrderSex = ""
        Me.dgvProgramFullScreen.Location = New System.Drawing.Point(0, 0)
        Me.dgvProgramFullScreen.MultiSelect = False
        Me.dgvProgramFullScreen.Name = "dgvProgramFullScreen"
        Me.dgvProgramFullScreen.ReadOnly = True
        Me.dgvProgramFullScreen.RowHeadersVisible = False
        Me.dgvProgramFullScreen.RowIndexPaint = True
        Me.dgvProgramFullScreen.RowTemplate.Height = 21
        Me.dgvProgramFullScreen.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProgramFullScreen.ShowEditingIcon = False
        Me.dgvProgramFullScreen.Size = New System.Drawing.Size(752, 369)
        Me.dgvProgramFullScreen.TabIndex = 20
        Me.dgvProgramFullScreen.Visible = False
        '
        'pnlView2
        '
        Me.pnlView2.Controls.Add(Me.scRankingView1)
        Me.pnlView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView2.Location = New System.Drawing.Point(0, 94)
        Me.pnlView2.Name = "pnlView2"
        Me.pnlView2.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView2.TabIndex = 14
        Me.pnlView2.Visible = False
        '
        'scRankingView1
        '
        Me.scRankingView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scRankingView1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scRankingView1.Location = New System.Drawing.Point(0, 0)
        Me.scRankingView1.Name = "scRankingView1"
        '
        'scRankingView1.Panel1
        '
        Me.scRankingView1.Panel1.Controls.Add(Me.dgvRankingEvent)
        '
        'scRankingView1.Panel2
        '
        Me.scRankingView1.Panel2.Controls.Add(Me.dgvRankingView)
        Me.scRankingView1.Size = New System.Drawing.Size(1384, 496)
        Me.scRankingView1.SplitterDistance = 250
        Me.scRankingView1.TabIndex = 2
        '
        'dgvRankingEvent
        '
        Me.dgvRankingEvent.AllowUserToAddRows = False
        Me.dgvRankingEvent.AllowUserToDeleteRows = False
        Me.dgvRankingEvent.AllowUserToResizeColumns = False
        Me.dgvRankingEvent.AllowUserToResizeRows = False
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvRankingEvent.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle16
        Me.dgvRankingEvent.CellMoveVertical = False
        Me.dgvRankingEvent.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRankingEvent.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.dgvRankingEvent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRankingEvent.DefaultCellStyle = DataGridViewCellStyle18
        Me.dgvRankingEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRankingEvent.FilterOrderClass = ""
        Me.dgvRankingEvent.FilterOrderSex = ""
        Me.dgvRankingEvent.Location = New System.Drawing.Point(0, 0)
        Me.dgvRankingEvent.MultiSelect = False
        Me.dgvRankingEvent.Name = "dgvRankingEvent"
        Me.dgvRankingEvent.ReadOnly = True
        Me.dgvRankingEvent.RowHeadersVisible = False
        Me.dgvRankingEvent.RowIndexPaint = True
        Me.dgvRankingEvent.RowTemplate.Height = 21
        Me.dgvRankingEvent.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRankingEvent.ShowEditingIcon = False
        Me.dgvRankingEvent.Size = New System.Drawing.Size(250, 496)
        Me.dgvRankingEvent.TabIndex = 19
        '
        'dgvRankingView
        '
        Me.dgvRankingView.AllowUserToAddRows = False
        Me.dgvRankingView.AllowUserToDeleteRows = False
        Me.dgvRankingView.AllowUserToResizeRows = False
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvRankingView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.dgvRankingView.CellMoveVertical = False
        Me.dgvRankingView.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRankingView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.dgvRankingView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRankingView.DefaultCellStyle = DataGridViewCellStyle21
        Me.dgvRankingView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRankingView.FilterOrderClass = ""
        Me.dgvRankingView.FilterOrderSex = ""
        Me.dgvRankingView.Location = New System.Drawing.Point(0, 0)
        Me.dgvRankingView.MultiSelect = False
        Me.dgvRankingView.Name = "dgvRankingView"
        Me.dgvRankingView.RowHeadersVisible = False
        Me.dgvRankingView.RowIndexPaint = True
        Me.dgvRankingView.RowTemplate.Height = 21
        Me.dgvRankingView.ShowEditingIcon = False
        Me.dgvRankingView.Size = New System.Drawing.Size(1130, 496)
        Me.dgvRankingView.TabIndex = 19
        '
        'pnlView3
        '
        Me.pnlView3.Controls.Add(Me.scResult)
        Me.pnlView3.Controls.Add(Me.dgvResultStandard)
        Me.pnlView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView3.Location = New System.Drawing.Point(0, 94)
        Me.pnlView3.Name = "pnlView3"
        Me.pnlView3.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView3.TabIndex = 15
        Me.pnlView3.Visible = False
        '
        'scResult
        '
        Me.scResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scResult.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scResult.Location = New System.Drawing.Point(0, 0)
        Me.scResult.Name = "scResult"
        '
        'scResult.Panel1
        '
        Me.scResult.Panel1.Controls.Add(Me.scResultView1)
        '
        'scResult.Panel2
        '
        Me.scResult.Panel2.Controls.Add(Me.scResultView3)
        Me.scResult.Size = New System.Drawing.Size(1384, 496)
        Me.scResult.SplitterDistance = 250
        Me.scResult.TabIndex = 1
        '
        'scResultView1
        '
        Me.scResultView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scResultView1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scResultView1.Location = New System.Drawing.Point(0, 0)
        Me.scResultView1.Name = "scResultView1"
        Me.scResultView1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scResultView1.Panel1
        '
        Me.scResultView1.Panel1.Controls.Add(Me.dgvResultGroup)
        Me.scResultView1.Panel1.Controls.Add(Me.lblResultGroup)
        '
        'scResultView1.Panel2
        '
        Me.scResultView1.Panel2.Controls.Add(Me.pnlResultFilterClassTeam)
        Me.scResultView1.Panel2.Controls.Add(Me.pnlResultFilterClassIndividual)
        Me.scResultView1.Panel2.Controls.Add(Me.pnlResultFilterSex)
        Me.scResultView1.Panel2.Controls.Add(Me.pnlResultFilterName)
        Me.scResultView1.Panel2.Controls.Add(Me.lblResultFilter)
        Me.scResultView1.Size = New System.Drawing.Size(250, 496)
        Me.scResultView1.SplitterDistance = 300
        Me.scResultView1.TabIndex = 1
        '
        'dgvResultGroup
        '
        Me.dgvResultGroup.AllowUserToAddRows = False
        Me.dgvResultGroup.AllowUserToDeleteRows = False
        Me.dgvResultGroup.AllowUserToResizeColumns = False
        Me.dgvResultGroup.AllowUserToResizeRows = False
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvResultGroup.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle22
        Me.dgvResultGroup.CellMoveVertical = False
        Me.dgvResultGroup.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultGroup.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle23
        Me.dgvResultGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle24.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultGroup.DefaultCellStyle = DataGridViewCellStyle24
        Me.dgvResultGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResultGroup.FilterOrderClass = ""
        Me.dgvResultGroup.FilterOrderSex = ""
        Me.dgvResultGroup.Location = New System.Drawing.Point(0, 32)
        Me.dgvResultGroup.MultiSelect = False
        Me.dgvResultGroup.Name = "dgvResultGroup"
        Me.dgvResultGroup.ReadOnly = True
        Me.dgvResultGroup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvResultGroup.RowIndexPaint = True
        Me.dgvResultGroup.RowTemplate.Height = 21
        Me.dgvResultGroup.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvResultGroup.ShowEditingIcon = False
        Me.dgvResultGroup.Size = New System.Drawing.Size(250, 268)
        Me.dgvResultGroup.TabIndex = 21
        '
        'lblResultGroup
        '
        Me.lblResultGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblResultGroup.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblResultGroup.Image = My.Resources.Resources.Banner
        Me.lblResultGroup.Location = New System.Drawing.Point(0, 0)
        Me.lblResultGroup.Name = "lblResultGroup"
        Me.lblResultGroup.Size = New System.Drawing.Size(250, 32)
        Me.lblResultGroup.TabIndex = 20
        Me.lblResultGroup.Text = "所　属"
        Me.lblResultGroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlResultFilterClassTeam
        '
        Me.pnlResultFilterClassTeam.Controls.Add(Me.cmbResultFilterClassTeam)
        Me.pnlResultFilterClassTeam.Controls.Add(Me.lblResultFilterClassTeam)
        Me.pnlResultFilterClassTeam.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlResultFilterClassTeam.Location = New System.Drawing.Point(0, 143)
        Me.pnlResultFilterClassTeam.Name = "pnlResultFilterClassTeam"
        Me.pnlResultFilterClassTeam.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlResultFilterClassTeam.Size = New System.Drawing.Size(250, 37)
        Me.pnlResultFilterClassTeam.TabIndex = 24
        '
        'cmbResultFilterClassTeam
        '
        Me.cmbResultFilterClassTeam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbResultFilterClassTeam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbResultFilterClassTeam.FormattingEnabled = True
        Me.cmbResultFilterClassTeam.Location = New System.Drawing.Point(78, 8)
        Me.cmbResultFilterClassTeam.Name = "cmbResultFilterClassTeam"
        Me.cmbResultFilterClassTeam.Size = New System.Drawing.Size(168, 20)
        Me.cmbResultFilterClassTeam.TabIndex = 22
        '
        'lblResultFilterClassTeam
        '
        Me.lblResultFilterClassTeam.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblResultFilterClassTeam.Location = New System.Drawing.Point(4, 8)
        Me.lblResultFilterClassTeam.Name = "lblResultFilterClassTeam"
        Me.lblResultFilterClassTeam.Size = New System.Drawing.Size(74, 21)
        Me.lblResultFilterClassTeam.TabIndex = 23
        Me.lblResultFilterClassTeam.Text = "クラス（団体）"
        Me.lblResultFilterClassTeam.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlResultFilterClassIndividual
        '
        Me.pnlResultFilterClassIndividual.Controls.Add(Me.cmbResultFilterClassIndividual)
        Me.pnlResultFilterClassIndividual.Controls.Add(Me.lblResultFilterClassIndividual)
        Me.pnlResultFilterClassIndividual.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlResultFilterClassIndividual.Location = New System.Drawing.Point(0, 106)
        Me.pnlResultFilterClassIndividual.Name = "pnlResultFilterClassIndividual"
        Me.pnlResultFilterClassIndividual.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlResultFilterClassIndividual.Size = New System.Drawing.Size(250, 37)
        Me.pnlResultFilterClassIndividual.TabIndex = 23
        '
        'cmbResultFilterClassIndividual
        '
        Me.cmbResultFilterClassIndividual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbResultFilterClassIndividual.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbResultFilterClassIndividual.FormattingEnabled = True
        Me.cmbResultFilterClassIndividual.Location = New System.Drawing.Point(78, 8)
        Me.cmbResultFilterClassIndividual.Name = "cmbResultFilterClassIndividual"
        Me.cmbResultFilterClassIndividual.Size = New System.Drawing.Size(168, 20)
        Me.cmbResultFilterClassIndividual.TabIndex = 22
        '
        'lblResultFilterClassIndividual
        '
        Me.lblResultFilterClassIndividual.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblResultFilterClassIndividual.Location = New System.Drawing.Point(4, 8)
        Me.lblResultFilterClassIndividual.Name = "lblResultFilterClassIndividual"
        Me.lblResultFilterClassIndividual.Size = New System.Drawing.Size(74, 21)
        Me.lblResultFilterClassIndividual.TabIndex = 23
        Me.lblResultFilterClassIndividual.Text = "クラス（個人）"
        Me.lblResultFilterClassIndividual.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlResultFilterSex
        '
        Me.pnlResultFilterSex.Controls.Add(Me.cmbResultFilterSex)
        Me.pnlResultFilterSex.Controls.Add(Me.lblResultFilterSex)
        Me.pnlResultFilterSex.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlResultFilterSex.Location = New System.Drawing.Point(0, 69)
        Me.pnlResultFilterSex.Name = "pnlResultFilterSex"
        Me.pnlResultFilterSex.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlResultFilterSex.Size = New System.Drawing.Size(250, 37)
        Me.pnlResultFilterSex.TabIndex = 22
        '
        'cmbResultFilterSex
        '
        Me.cmbResultFilterSex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbResultFilterSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbResultFilterSex.FormattingEnabled = True
        Me.cmbResultFilterSex.Location = New System.Drawing.Point(78, 8)
        Me.cmbResultFilterSex.Name = "cmbResultFilterSex"
        Me.cmbResultFilterSex.Size = New System.Drawing.Size(168, 20)
        Me.cmbResultFilterSex.TabIndex = 22
        '
        'lblResultFilterSex
        '
        Me.lblResultFilterSex.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblResultFilterSex.Location = New System.Drawing.Point(4, 8)
        Me.lblResultFilterSex.Name = "lblResultFilterSex"
        Me.lblResultFilterSex.Size = New System.Drawing.Size(74, 21)
        Me.lblResultFilterSex.TabIndex = 23
        Me.lblResultFilterSex.Text = "性別"
        Me.lblResultFilterSex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlResultFilterName
        '
        Me.pnlResultFilterName.Controls.Add(Me.txtResultFilterName)
        Me.pnlResultFilterName.Controls.Add(Me.lblResultFilterName)
        Me.pnlResultFilterName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlResultFilterName.Location = New System.Drawing.Point(0, 32)
        Me.pnlResultFilterName.Name = "pnlResultFilterName"
        Me.pnlResultFilterName.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlResultFilterName.Size = New System.Drawing.Size(250, 37)
        Me.pnlResultFilterName.TabIndex = 21
        '
        'txtResultFilterName
        '
        Me.txtResultFilterName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtResultFilterName.Location = New System.Drawing.Point(78, 8)
        Me.txtResultFilterName.Name = "txtResultFilterName"
        Me.txtResultFilterName.Size = New System.Drawing.Size(168, 19)
        Me.txtResultFilterName.TabIndex = 20
        '
        'lblResultFilterName
        '
        Me.lblResultFilterName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblResultFilterName.Location = New System.Drawing.Point(4, 8)
        Me.lblResultFilterName.Name = "lblResultFilterName"
        Me.lblResultFilterName.Size = New System.Drawing.Size(74, 21)
        Me.lblResultFilterName.TabIndex = 23
        Me.lblResultFilterName.Text = "氏名(ﾌﾘｶﾞﾅ)"
        Me.lblResultFilterName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblResultFilter
        '
        Me.lblResultFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblResultFilter.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblResultFilter.Image = My.Resources.Resources.Banner
        Me.lblResultFilter.Location = New System.Drawing.Point(0, 0)
        Me.lblResultFilter.Name = "lblResultFilter"
        Me.lblResultFilter.Size = New System.Drawing.Size(250, 32)
        Me.lblResultFilter.TabIndex = 19
        Me.lblResultFilter.Text = "フ ィ ル タ"
        Me.lblResultFilter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'scResultView3
        '
        Me.scResultView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scResultView3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scResultView3.Location = New System.Drawing.Point(0, 0)
        Me.scResultView3.Name = "scResultView3"
        '
        'scResultView3.Panel1
        '
        Me.scResultView3.Panel1.Controls.Add(Me.scResultView2)
        '
        'scResultView3.Panel2
        '
        Me.scResultView3.Panel2.Controls.Add(Me.scResultView4)
        Me.scResultView3.Size = New System.Drawing.Size(1130, 496)
        Me.scResultView3.SplitterDistance = 825
        Me.scResultView3.TabIndex = 20
        '
        'scResultView2
        '
        Me.scResultView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scResultView2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scResultView2.Location = New System.Drawing.Point(0, 0)
        Me.scResultView2.Name = "scResultView2"
        Me.scResultView2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scResultView2.Panel1
        '
        Me.scResultView2.Panel1.Controls.Add(Me.dgvResultIndividual)
        '
        'scResultView2.Panel2
        '
        Me.scResultView2.Panel2.Controls.Add(Me.dgvResultTeam)
        Me.scResultView2.Size = New System.Drawing.Size(825, 496)
        Me.scResultView2.SplitterDistance = 292
        Me.scResultView2.TabIndex = 19
        '
        'dgvResultIndividual
        '
        Me.dgvResultIndividual.AllowUserToAddRows = False
        Me.dgvResultIndividual.AllowUserToDeleteRows = False
        Me.dgvResultIndividual.AllowUserToResizeRows = False
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvResultIndividual.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle25
        Me.dgvResultIndividual.CellMoveVertical = False
        Me.dgvResultIndividual.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle26.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle26.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultIndividual.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle26
        Me.dgvResultIndividual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle27.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultIndividual.DefaultCellStyle = DataGridViewCellStyle27
        Me.dgvResultIndividual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResultIndividual.FilterOrderClass = ""
        Me.dgvResultIndividual.FilterOrderSex = ""
        Me.dgvResultIndividual.Location = New System.Drawing.Point(0, 0)
        Me.dgvResultIndividual.MultiSelect = False
        Me.dgvResultIndividual.Name = "dgvResultIndividual"
        Me.dgvResultIndividual.ReadOnly = True
        Me.dgvResultIndividual.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvResultIndividual.RowIndexPaint = True
        Me.dgvResultIndividual.RowTemplate.Height = 21
        Me.dgvResultIndividual.ShowEditingIcon = False
        Me.dgvResultIndividual.Size = New System.Drawing.Size(825, 292)
        Me.dgvResultIndividual.TabIndex = 18
        '
        'dgvResultTeam
        '
        Me.dgvResultTeam.AllowUserToAddRows = False
        Me.dgvResultTeam.AllowUserToDeleteRows = False
        Me.dgvResultTeam.AllowUserToResizeRows = False
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvResultTeam.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle28
        Me.dgvResultTeam.CellMoveVertical = False
        Me.dgvResultTeam.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle29.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultTeam.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle29
        Me.dgvResultTeam.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle30.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle30.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle30.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultTeam.DefaultCellStyle = DataGridViewCellStyle30
        Me.dgvResultTeam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResultTeam.FilterOrderClass = ""
        Me.dgvResultTeam.FilterOrderSex = ""
        Me.dgvResultTeam.Location = New System.Drawing.Point(0, 0)
        Me.dgvResultTeam.MultiSelect = False
        Me.dgvResultTeam.Name = "dgvResultTeam"
        Me.dgvResultTeam.ReadOnly = True
        Me.dgvResultTeam.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvResultTeam.RowIndexPaint = True
        Me.dgvResultTeam.RowTemplate.Height = 21
        Me.dgvResultTeam.ShowEditingIcon = False
        Me.dgvResultTeam.Size = New System.Drawing.Size(825, 200)
        Me.dgvResultTeam.TabIndex = 19
        '
        'scResultView4
        '
        Me.scResultView4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scResultView4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scResultView4.Location = New System.Drawing.Point(0, 0)
        Me.scResultView4.Name = "scResultView4"
        Me.scResultView4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scResultView4.Panel1
        '
        Me.scResultView4.Panel1.Controls.Add(Me.dgvResultRace)
        '
        'scResultView4.Panel2
        '
        Me.scResultView4.Panel2.Controls.Add(Me.dgvResultLap)
        Me.scResultView4.Panel2.Controls.Add(Me.chkResultLap)
        Me.scResultView4.Size = New System.Drawing.Size(301, 496)
        Me.scResultView4.SplitterDistance = 262
        Me.scResultView4.TabIndex = 20
        '
        'dgvResultRace
        '
        Me.dgvResultRace.AllowUserToAddRows = False
        Me.dgvResultRace.AllowUserToDeleteRows = False
        Me.dgvResultRace.AllowUserToResizeRows = False
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvResultRace.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle31
        Me.dgvResultRace.CellMoveVertical = False
        Me.dgvResultRace.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle32.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultRace.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle32
        Me.dgvResultRace.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle33.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle33.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResultRace.DefaultCellStyle = DataGridViewCellStyle33
        Me.dgvResultRace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResultRace.FilterOrderClass = ""
        Me.dgvResultRace.FilterOrderSex = ""
        Me.dgvResultRace.Location = New System.Drawing.Point(0, 0)
        Me.dgvResultRace.MultiSelect = False
        Me.dgvResultRace.Name = "dgvResultRace"
        Me.dgvResultRace.ReadOnly = True
        Me.dgvResultRace.RowHeadersVisible = False
        Me.dgvResultRace.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvResultRace.RowIndexPaint = True
        Me.dgvResultRace.RowTemplate.Height = 21
        Me.dgvResultRace.ShowEditingIcon = False
        Me.dgvResultRace.Size = New System.Drawing.Size(301, 262)
        Me.dgvResultRace.TabIndex = 18
        '
        'dgvResultLap
        '
        Me.dgvResultLap.AllowUserToAddRows = False
        Me.dgvResultLap.AllowUserToDeleteRows = False
        Me.dgvResultLap.AllowUserToResizeRows = False
        DataGridViewCellStyle34.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvResultLap.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle34
        Me.dgvResultLap.CellMoveVertical = False
        Me.dgvResultLap.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    End Sub
End Class
