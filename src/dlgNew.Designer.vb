Partial Class dlgNew
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgNew))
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
        Me.lblRaceDate2 = New System.Windows.Forms.Label()
        Me.dtpRaceDate2 = New System.Windows.Forms.DateTimePicker()
        Me.lblRaceName = New System.Windows.Forms.Label()
        Me.dtpRaceDate1 = New System.Windows.Forms.DateTimePicker()
        Me.lblRaceDate1 = New System.Windows.Forms.Label()
        Me.cmbRaceLaneType = New System.Windows.Forms.ComboBox()
        Me.lblRacePlace = New System.Windows.Forms.Label()
        Me.lblRaceLaneType = New System.Windows.Forms.Label()
        Me.pnlNewRace1 = New System.Windows.Forms.Panel()
        Me.cmbRank = New System.Windows.Forms.ComboBox()
        Me.lblRank = New System.Windows.Forms.Label()
        Me.cmbRaceLimit = New System.Windows.Forms.ComboBox()
        Me.lblRaceLimit = New System.Windows.Forms.Label()
        Me.cmbRaceName = New System.Windows.Forms.ComboBox()
        Me.dtpBaseDate = New System.Windows.Forms.DateTimePicker()
        Me.lblBaseDate1 = New System.Windows.Forms.Label()
        Me.linkNewPanelInfo1 = New System.Windows.Forms.LinkLabel()
        Me.lblNewPanelInfo1 = New System.Windows.Forms.Label()
        Me.btnClassSample = New System.Windows.Forms.Button()
        Me.btnLaneDelete = New System.Windows.Forms.Button()
        Me.btnLaneAdd = New System.Windows.Forms.Button()
        Me.btnCancel1 = New System.Windows.Forms.Button()
        Me.lblClass1 = New System.Windows.Forms.Label()
        Me.btnNext1 = New System.Windows.Forms.Button()
        Me.btnPrev1 = New System.Windows.Forms.Button()
        Me.lblLane = New System.Windows.Forms.Label()
        Me.cmbRacePlace = New System.Windows.Forms.ComboBox()
        Me.pnlNewRace2 = New System.Windows.Forms.Panel()
        Me.lblNewPanelInfo2 = New System.Windows.Forms.Label()
        Me.lblClass2Team = New System.Windows.Forms.Label()
        Me.lblClass2Individual = New System.Windows.Forms.Label()
        Me.cmbClass2Team = New System.Windows.Forms.ComboBox()
        Me.btnCancel2 = New System.Windows.Forms.Button()
        Me.cmbClass2Individual = New System.Windows.Forms.ComboBox()
        Me.btnNext2 = New System.Windows.Forms.Button()
        Me.btnPrev2 = New System.Windows.Forms.Button()
        Me.pnlNewRace3 = New System.Windows.Forms.Panel()
        Me.btnSetup = New System.Windows.Forms.Button()
        Me.lblNewPanelInfo3 = New System.Windows.Forms.Label()
        Me.rbRace1Team = New System.Windows.Forms.RadioButton()
        Me.rbRace1Individual = New System.Windows.Forms.RadioButton()
        Me.btnCancel3 = New System.Windows.Forms.Button()
        Me.btnNext3 = New System.Windows.Forms.Button()
        Me.btnPrev3 = New System.Windows.Forms.Button()
        Me.pnlNewRace4 = New System.Windows.Forms.Panel()
        Me.lblNewPanelInfo4 = New System.Windows.Forms.Label()
        Me.rbRace2Team = New System.Windows.Forms.RadioButton()
        Me.rbRace2Individual = New System.Windows.Forms.RadioButton()
        Me.btnCancel4 = New System.Windows.Forms.Button()
        Me.btnNext4 = New System.Windows.Forms.Button()
        Me.btnPrev4 = New System.Windows.Forms.Button()
        Me.pnlNewRace5 = New System.Windows.Forms.Panel()
        Me.lblNewPanelInfo5 = New System.Windows.Forms.Label()
        Me.btnCancel5 = New System.Windows.Forms.Button()
        Me.btnNext5 = New System.Windows.Forms.Button()
        Me.btnPrev5 = New System.Windows.Forms.Button()
        Me.pnlNewRace6 = New System.Windows.Forms.Panel()
        Me.lblNewPanelInfo6 = New System.Windows.Forms.Label()
        Me.chkPoint = New System.Windows.Forms.CheckBox()
        Me.lblPoint = New System.Windows.Forms.Label()
        Me.udPoint = New System.Windows.Forms.NumericUpDown()
        Me.btnCancel6 = New System.Windows.Forms.Button()
        Me.btnNext6 = New System.Windows.Forms.Button()
        Me.btnPrev6 = New System.Windows.Forms.Button()
        Me.dgvRace1Individual = New Swimmy.DataGridViewEX()
        Me.dgvRace1Team = New Swimmy.DataGridViewEX()
        Me.dgvClass2Team = New Swimmy.DataGridViewEX()
        Me.dgvClass2Individual = New Swimmy.DataGridViewEX()
        Me.dgvClass1Team = New Swimmy.DataGridViewEX()
        Me.dgvClass1Individual = New Swimmy.DataGridViewEX()
        Me.dgvLane = New Swimmy.DataGridViewEX()
        Me.dgvPoint = New Swimmy.DataGridViewEX()
        Me.dgvProgram = New Swimmy.DataGridViewEX()
        Me.dgvRace2Individual = New Swimmy.DataGridViewEX()
        Me.dgvRace2Team = New Swimmy.DataGridViewEX()
        Me.pnlNewRace1.SuspendLayout()
        Me.pnlNewRace2.SuspendLayout()
        Me.pnlNewRace3.SuspendLayout()
        Me.pnlNewRace4.SuspendLayout()
        Me.pnlNewRace5.SuspendLayout()
        Me.pnlNewRace6.SuspendLayout()
        CType(Me.udPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRace1Individual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRace1Team, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClass2Team, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClass2Individual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClass1Team, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClass1Individual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLane, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvProgram, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRace2Individual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRace2Team, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRaceDate2
        '
        Me.lblRaceDate2.AutoSize = True
        Me.lblRaceDate2.Location = New System.Drawing.Point(205, 52)
        Me.lblRaceDate2.Name = "lblRaceDate2"
        Me.lblRaceDate2.Size = New System.Drawing.Size(17, 12)
        Me.lblRaceDate2.TabIndex = 9
        Me.lblRaceDate2.Text = "～"
        '
        'dtpRaceDate2
        '
        Me.dtpRaceDate2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpRaceDate2.Location = New System.Drawing.Point(228, 47)
        Me.dtpRaceDate2.Name = "dtpRaceDate2"
        Me.dtpRaceDate2.Size = New System.Drawing.Size(120, 19)
        Me.dtpRaceDate2.TabIndex = 3
        '
        'lblRaceName
        '
        Me.lblRaceName.AutoSize = True
        Me.lblRaceName.Location = New System.Drawing.Point(21, 20)
        Me.lblRaceName.Name = "lblRaceName"
        Me.lblRaceName.Size = New System.Drawing.Size(41, 12)
        Me.lblRaceName.TabIndex = 0
        Me.lblRaceName.Text = "大会名"
        '
        'dtpRaceDate1
        '
        Me.dtpRaceDate1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpRaceDate1.Location = New System.Drawing.Point(77, 47)
        Me.dtpRaceDate1.Name = "dtpRaceDate1"
        Me.dtpRaceDate1.Size = New System.Drawing.Size(120, 19)
        Me.dtpRaceDate1.TabIndex = 2
        '
        'lblRaceDate1
        '
        Me.lblRaceDate1.AutoSize = True
        Me.lblRaceDate1.Location = New System.Drawing.Point(21, 52)
        Me.lblRaceDate1.Name = "lblRaceDate1"
        Me.lblRaceDate1.Size = New System.Drawing.Size(29, 12)
        Me.lblRaceDate1.TabIndex = 1
        Me.lblRaceDate1.Text = "日程"
        '
        'cmbRaceLaneType
        '
        Me.cmbRaceLaneType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRaceLaneType.FormattingEnabled = True
        Me.cmbRaceLaneType.Location = New System.Drawing.Point(77, 142)
        Me.cmbRaceLaneType.Name = "cmbRaceLaneType"
        Me.cmbRaceLaneType.Size = New System.Drawing.Size(120, 20)
        Me.cmbRaceLaneType.TabIndex = 6
        '
        'lblRacePlace
        '
        Me.lblRacePlace.AutoSize = True
        Me.lblRacePlace.Location = New System.Drawing.Point(21, 113)
        Me.lblRacePlace.Name = "lblRacePlace"
        Me.lblRacePlace.Size = New System.Drawing.Size(29, 12)
        Me.lblRacePlace.TabIndex = 2
        Me.lblRacePlace.Text = "会場"
        '
        'lblRaceLaneType
        '
        Me.lblRaceLaneType.AutoSize = True
        Me.lblRaceLaneType.Location = New System.Drawing.Point(21, 145)
        Me.lblRaceLaneType.Name = "lblRaceLaneType"
        Me.lblRaceLaneType.Size = New System.Drawing.Size(29, 12)
        Me.lblRaceLaneType.TabIndex = 3
        Me.lblRaceLaneType.Text = "水路"
        '
        'pnlNewRace1
        '
        Me.pnlNewRace1.Controls.Add(Me.cmbRank)
        Me.pnlNewRace1.Controls.Add(Me.lblRank)
        Me.pnlNewRace1.Controls.Add(Me.cmbRaceLimit)
        Me.pnlNewRace1.Controls.Add(Me.lblRaceLimit)
        Me.pnlNewRace1.Controls.Add(Me.cmbRaceName)
        Me.pnlNewRace1.Controls.Add(Me.dtpBaseDate)
        Me.pnlNewRace1.Controls.Add(Me.lblBaseDate1)
        Me.pnlNewRace1.Controls.Add(Me.linkNewPanelInfo1)
        Me.pnlNewRace1.Controls.Add(Me.lblNewPanelInfo1)
        Me.pnlNewRace1.Controls.Add(Me.btnClassSample)
        Me.pnlNewRace1.Controls.Add(Me.dgvClass1Team)
        Me.pnlNewRace1.Controls.Add(Me.dgvClass1Individual)
        Me.pnlNewRace1.Controls.Add(Me.btnLaneDelete)
        Me.pnlNewRace1.Controls.Add(Me.btnLaneAdd)
        Me.pnlNewRace1.Controls.Add(Me.btnCancel1)
        Me.pnlNewRace1.Controls.Add(Me.lblClass1)
        Me.pnlNewRace1.Controls.Add(Me.btnNext1)
        Me.pnlNewRace1.Controls.Add(Me.btnPrev1)
        Me.pnlNewRace1.Controls.Add(Me.dgvLane)
        Me.pnlNewRace1.Controls.Add(Me.lblLane)
        Me.pnlNewRace1.Controls.Add(Me.cmbRacePlace)
        Me.pnlNewRace1.Controls.Add(Me.lblRaceDate2)
        Me.pnlNewRace1.Controls.Add(Me.dtpRaceDate2)
        Me.pnlNewRace1.Controls.Add(Me.lblRaceName)
        Me.pnlNewRace1.Controls.Add(Me.dtpRaceDate1)
        Me.pnlNewRace1.Controls.Add(Me.lblRaceDate1)
        Me.pnlNewRace1.Controls.Add(Me.cmbRaceLaneType)
        Me.pnlNewRace1.Controls.Add(Me.lblRacePlace)
        Me.pnlNewRace1.Controls.Add(Me.lblRaceLaneType)
        Me.pnlNewRace1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewRace1.Location = New System.Drawing.Point(0, 0)
        Me.pnlNewRace1.Name = "pnlNewRace1"
        Me.pnlNewRace1.Size = New System.Drawing.Size(998, 520)
        Me.pnlNewRace1.TabIndex = 12
        '
        'cmbRank
        '
        Me.cmbRank.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRank.FormattingEnabled = True
        Me.cmbRank.Location = New System.Drawing.Point(77, 174)
        Me.cmbRank.Name = "cmbRank"
        Me.cmbRank.Size = New System.Drawing.Size(347, 20)
        Me.cmbRank.TabIndex = 8
        '
        'lblRank
        '
        Me.lblRank.AutoSize = True
        Me.lblRank.Location = New System.Drawing.Point(21, 177)
        Me.lblRank.Name = "lblRank"
        Me.lblRank.Size = New System.Drawing.Size(41, 12)
        Me.lblRank.TabIndex = 29
        Me.lblRank.Text = "資格級"
        '
        'cmbRaceLimit
        '
        Me.cmbRaceLimit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRaceLimit.FormattingEnabled = True
        Me.cmbRaceLimit.Location = New System.Drawing.Point(304, 142)
        Me.cmbRaceLimit.Name = "cmbRaceLimit"
        Me.cmbRaceLimit.Size = New System.Drawing.Size(120, 20)
        Me.cmbRaceLimit.TabIndex = 7
        '
        'lblRaceLimit
        '
        Me.lblRaceLimit.AutoSize = True
        Me.lblRaceLimit.Location = New System.Drawing.Point(248, 145)
        Me.lblRaceLimit.Name = "lblRaceLimit"
        Me.lblRaceLimit.Size = New System.Drawing.Size(29, 12)
        Me.lblRaceLimit.TabIndex = 28
        Me.lblRaceLimit.Text = "制限"
        '
        'cmbRaceName
        '
        Me.cmbRaceName.FormattingEnabled = True
        Me.cmbRaceName.Location = New System.Drawing.Point(77, 17)
        Me.cmbRaceName.Name = "cmbRaceName"
        Me.cmbRaceName.Size = New System.Drawing.Size(347, 20)
        Me.cmbRaceName.TabIndex = 1
        '
        'dtpBaseDate
        '
        Me.dtpBaseDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBaseDate.Location = New System.Drawing.Point(77, 79)
        Me.dtpBaseDate.Name = "dtpBaseDate"
        Me.dtpBaseDate.Size = New System.Drawing.Size(120, 19)
        Me.dtpBaseDate.TabIndex = 4
        '
        'lblBaseDate1
        '
        Me.lblBaseDate1.AutoSize = True
        Me.lblBaseDate1.Location = New System.Drawing.Point(21, 84)
        Me.lblBaseDate1.Name = "lblBaseDate1"
        Me.lblBaseDate1.Size = New System.Drawing.Size(41, 12)
        Me.lblBaseDate1.TabIndex = 25
        Me.lblBaseDate1.Text = "基準日"
        '
        'linkNewPanelInfo1
        '
        Me.linkNewPanelInfo1.AutoSize = True
        Me.linkNewPanelInfo1.Location = New System.Drawing.Point(565, 397)
        Me.linkNewPanelInfo1.Name = "linkNewPanelInfo1"
        Me.linkNewPanelInfo1.Size = New System.Drawing.Size(157, 12)
        Me.linkNewPanelInfo1.TabIndex = 24
        Me.linkNewPanelInfo1.TabStop = True
        Me.linkNewPanelInfo1.Text = "info@contact.example"
        '
        'lblNewPanelInfo1
        '
        Me.lblNewPanelInfo1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNewPanelInfo1.Location = New System.Drawing.Point(525, 20)
        Me.lblNewPanelInfo1.Name = "lblNewPanelInfo1"
        Me.lblNewPanelInfo1.Padding = New System.Windows.Forms.Padding(4)
        Me.lblNewPanelInfo1.Size = New System.Drawing.Size(451, 447)
        Me.lblNewPanelInfo1.TabIndex = 23
        Me.lblNewPanelInfo1.Text = resources.GetString("lblNewPanelInfo1.Text")
        '
        'btnClassSample
        '
        Me.btnClassSample.Location = New System.Drawing.Point(77, 479)
        Me.btnClassSample.Name = "btnClassSample"
        Me.btnClassSample.Size = New System.Drawing.Size(170, 24)
        Me.btnClassSample.TabIndex = 14
        Me.btnClassSample.Text = "クラスサンプルを開く(&S)"
        Me.btnClassSample.UseVisualStyleBackColor = True
        '
        'btnLaneDelete
        '
        Me.btnLaneDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLaneDelete.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.btnLaneDelete.Location = New System.Drawing.Point(493, 244)
        Me.btnLaneDelete.Name = "btnLaneDelete"
        Me.btnLaneDelete.Size = New System.Drawing.Size(27, 31)
        Me.btnLaneDelete.TabIndex = 11
        Me.btnLaneDelete.Text = "－"
        Me.btnLaneDelete.UseVisualStyleBackColor = True
        '
        'btnLaneAdd
        '
        Me.btnLaneAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLaneAdd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.btnLaneAdd.Location = New System.Drawing.Point(493, 207)
        Me.btnLaneAdd.Name = "btnLaneAdd"
        Me.btnLaneAdd.Size = New System.Drawing.Size(27, 31)
        Me.btnLaneAdd.TabIndex = 10
        Me.btnLaneAdd.Text = "＋"
        Me.btnLaneAdd.UseVisualStyleBackColor = True
        '
        'btnCancel1
        '
        Me.btnCancel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnCancel1.Location = New System.Drawing.Point(870, 479)
        Me.btnCancel1.Name = "btnCancel1"
        Me.btnCancel1.Size = New System.Drawing.Size(107, 24)
        Me.btnCancel1.TabIndex = 16
        Me.btnCancel1.Text = "キャンセル(&C)"
        Me.btnCancel1.UseVisualStyleBackColor = True
        '
        'lblClass1
        '
        Me.lblClass1.AutoSize = True
        Me.lblClass1.Location = New System.Drawing.Point(21, 290)
        Me.lblClass1.Name = "lblClass1"
        Me.lblClass1.Size = New System.Drawing.Size(30, 12)
        Me.lblClass1.TabIndex = 18
        Me.lblClass1.Text = "クラス"
        '
        'btnNext1
        '
        Me.btnNext1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnNext1.Location = New System.Drawing.Point(757, 479)
        Me.btnNext1.Name = "btnNext1"
        Me.btnNext1.Size = New System.Drawing.Size(107, 24)
        Me.btnNext1.TabIndex = 15
        Me.btnNext1.Text = "次へ(&N)"
        Me.btnNext1.UseVisualStyleBackColor = True
        '
        'btnPrev1
        '
        Me.btnPrev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrev1.Enabled = False
        Me.btnPrev1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnPrev1.Location = New System.Drawing.Point(644, 479)
        Me.btnPrev1.Name = "btnPrev1"
        Me.btnPrev1.Size = New System.Drawing.Size(107, 24)
        Me.btnPrev1.TabIndex = 14
        Me.btnPrev1.Text = "前へ(&P)"
        Me.btnPrev1.UseVisualStyleBackColor = True
        '
        'lblLane
        '
        Me.lblLane.AutoSize = True
        Me.lblLane.Location = New System.Drawing.Point(19, 207)
        Me.lblLane.Name = "lblLane"
        Me.lblLane.Size = New System.Drawing.Size(33, 12)
        Me.lblLane.TabIndex = 14
        Me.lblLane.Text = "レーン"
        '
        'cmbRacePlace
        '
        Me.cmbRacePlace.FormattingEnabled = True
        Me.cmbRacePlace.Location = New System.Drawing.Point(77, 110)
        Me.cmbRacePlace.Name = "cmbRacePlace"
        Me.cmbRacePlace.Size = New System.Drawing.Size(347, 20)
        Me.cmbRacePlace.TabIndex = 5
        '
        'pnlNewRace2
        '
        Me.pnlNewRace2.Controls.Add(Me.lblNewPanelInfo2)
        Me.pnlNewRace2.Controls.Add(Me.lblClass2Team)
        Me.pnlNewRace2.Controls.Add(Me.lblClass2Individual)
        Me.pnlNewRace2.Controls.Add(Me.cmbClass2Team)
        Me.pnlNewRace2.Controls.Add(Me.dgvClass2Team)
        Me.pnlNewRace2.Controls.Add(Me.dgvClass2Individual)
        Me.pnlNewRace2.Controls.Add(Me.btnCancel2)
        Me.pnlNewRace2.Controls.Add(Me.cmbClass2Individual)
        Me.pnlNewRace2.Controls.Add(Me.btnNext2)
        Me.pnlNewRace2.Controls.Add(Me.btnPrev2)
        Me.pnlNewRace2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewRace2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlNewRace2.Location = New System.Drawing.Point(0, 0)
        Me.pnlNewRace2.Name = "pnlNewRace2"
        Me.pnlNewRace2.Size = New System.Drawing.Size(998, 520)
        Me.pnlNewRace2.TabIndex = 13
        Me.pnlNewRace2.Visible = False
        '
        'lblNewPanelInfo2
        '
        Me.lblNewPanelInfo2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNewPanelInfo2.Location = New System.Drawing.Point(623, 20)
        Me.lblNewPanelInfo2.Name = "lblNewPanelInfo2"
        Me.lblNewPanelInfo2.Padding = New System.Windows.Forms.Padding(4)
        Me.lblNewPanelInfo2.Size = New System.Drawing.Size(353, 447)
        Me.lblNewPanelInfo2.TabIndex = 27
        Me.lblNewPanelInfo2.Text = "このページでは大会のクラス情報を編集します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "年齢や学年を選" &
        "択し、前のページで編集したクラスを各年齢（学年）に設定してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "現バージョンでは、生年月日によるクラス" &
        "設定や、競技ごとの年齢、学年、クラス設定は非対応となります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblClass2Team
        '
        Me.lblClass2Team.AutoSize = True
        Me.lblClass2Team.Location = New System.Drawing.Point(321, 20)
        Me.lblClass2Team.Name = "lblClass2Team"
        Me.lblClass2Team.Size = New System.Drawing.Size(29, 12)
        Me.lblClass2Team.TabIndex = 26
        Me.lblClass2Team.Text = "団体"
        '
        'lblClass2Individual
        '
        Me.lblClass2Individual.AutoSize = True
        Me.lblClass2Individual.Location = New System.Drawing.Point(21, 20)
        Me.lblClass2Individual.Name = "lblClass2Individual"
        Me.lblClass2Individual.Size = New System.Drawing.Size(29, 12)
        Me.lblClass2Individual.TabIndex = 25
        Me.lblClass2Individual.Text = "個人"
        '
        'cmbClass2Team
        '
        Me.cmbClass2Team.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClass2Team.FormattingEnabled = True
        Me.cmbClass2Team.Location = New System.Drawing.Point(323, 39)
        Me.cmbClass2Team.Name = "cmbClass2Team"
        Me.cmbClass2Team.Size = New System.Drawing.Size(294, 20)
        Me.cmbClass2Team.TabIndex = 3
        '
        'btnCancel2
        '
        Me.btnCancel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnCancel2.Location = New System.Drawing.Point(870, 479)
        Me.btnCancel2.Name = "btnCancel2"
        Me.btnCancel2.Size = New System.Drawing.Size(107, 24)
        Me.btnCancel2.TabIndex = 7
        Me.btnCancel2.Text = "キャンセル(&C)"
        Me.btnCancel2.UseVisualStyleBackColor = True
        '
        'cmbClass2Individual
        '
        Me.cmbClass2Individual.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClass2Individual.FormattingEnabled = True
        Me.cmbClass2Individual.Location = New System.Drawing.Point(23, 39)
        Me.cmbClass2Individual.Name = "cmbClass2Individual"
        Me.cmbClass2Individual.Size = New System.Drawing.Size(294, 20)
        Me.cmbClass2Individual.TabIndex = 1
        '
        'btnNext2
        '
        Me.btnNext2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnNext2.Location = New System.Drawing.Point(757, 479)
        Me.btnNext2.Name = "btnNext2"
        Me.btnNext2.Size = New System.Drawing.Size(107, 24)
        Me.btnNext2.TabIndex = 6
        Me.btnNext2.Text = "次へ(&N)"
        Me.btnNext2.UseVisualStyleBackColor = True
        '
        'btnPrev2
        '
        Me.btnPrev2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrev2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnPrev2.Location = New System.Drawing.Point(644, 479)
        Me.btnPrev2.Name = "btnPrev2"
        Me.btnPrev2.Size = New System.Drawing.Size(107, 24)
        Me.btnPrev2.TabIndex = 5
        Me.btnPrev2.Text = "前へ(&P)"
        Me.btnPrev2.UseVisualStyleBackColor = True
        '
        'pnlNewRace3
        '
        Me.pnlNewRace3.Controls.Add(Me.btnSetup)
        Me.pnlNewRace3.Controls.Add(Me.lblNewPanelInfo3)
        Me.pnlNewRace3.Controls.Add(Me.rbRace1Team)
        Me.pnlNewRace3.Controls.Add(Me.rbRace1Individual)
        Me.pnlNewRace3.Controls.Add(Me.dgvRace1Individual)
        Me.pnlNewRace3.Controls.Add(Me.btnCancel3)
        Me.pnlNewRace3.Controls.Add(Me.btnNext3)
        Me.pnlNewRace3.Controls.Add(Me.btnPrev3)
        Me.pnlNewRace3.Controls.Add(Me.dgvRace1Team)
        Me.pnlNewRace3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewRace3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlNewRace3.Location = New System.Drawing.Point(0, 0)
        Me.pnlNewRace3.Name = "pnlNewRace3"
        Me.pnlNewRace3.Size = New System.Drawing.Size(998, 520)
        Me.pnlNewRace3.TabIndex = 14
        Me.pnlNewRace3.Visible = False
        '
        'btnSetup
        '
        Me.btnSetup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetup.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnSetup.Location = New System.Drawing.Point(601, 20)
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Size = New System.Drawing.Size(150, 24)
        Me.btnSetup.TabIndex = 29
        Me.btnSetup.Text = "種目の編集"
        Me.btnSetup.UseVisualStyleBackColor = True
        '
        'lblNewPanelInfo3
        '
        Me.lblNewPanelInfo3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNewPanelInfo3.Location = New System.Drawing.Point(756, 20)
        Me.lblNewPanelInfo3.Name = "lblNewPanelInfo3"
        Me.lblNewPanelInfo3.Padding = New System.Windows.Forms.Padding(4)
        Me.lblNewPanelInfo3.Size = New System.Drawing.Size(220, 447)
        Me.lblNewPanelInfo3.TabIndex = 28
        Me.lblNewPanelInfo3.Text = "このページでは開催される競技を編集します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "開催競技の編集は、最下行に入力" &
        "することで追加できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "削除の場合は、対象行を選択しDeleteボタンを押してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "実施される種目" &
        "、性別、レース、クラス（前ページで設定した場合のみ）を順に編集してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "次のページで、競技順序や競技の詳細を編集します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'rbRace1Team
        '
        Me.rbRace1Team.AutoSize = True
        Me.rbRace1Team.Location = New System.Drawing.Point(82, 20)
        Me.rbRace1Team.Name = "rbRace1Team"
        Me.rbRace1Team.Size = New System.Drawing.Size(47, 16)
        Me.rbRace1Team.TabIndex = 2
        Me.rbRace1Team.Text = "団体"
        Me.rbRace1Team.UseVisualStyleBackColor = True
        '
        'rbRace1Individual
        '
        Me.rbRace1Individual.AutoSize = True
        Me.rbRace1Individual.Checked = True
        Me.rbRace1Individual.Location = New System.Drawing.Point(21, 20)
        Me.rbRace1Individual.Name = "rbRace1Individual"
        Me.rbRace1Individual.Size = New System.Drawing.Size(47, 16)
        Me.rbRace1Individual.TabIndex = 1
        Me.rbRace1Individual.TabStop = True
        Me.rbRace1Individual.Text = "個人"
        Me.rbRace1Individual.UseVisualStyleBackColor = True
        '
        'btnCancel3
        '
        Me.btnCancel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnCancel3.Location = New System.Drawing.Point(870, 479)
        Me.btnCancel3.Name = "btnCancel3"
        Me.btnCancel3.Size = New System.Drawing.Size(107, 24)
        Me.btnCancel3.TabIndex = 7
        Me.btnCancel3.Text = "キャンセル(&C)"
        Me.btnCancel3.UseVisualStyleBackColor = True
        '
        'btnNext3
        '
        Me.btnNext3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnNext3.Location = New System.Drawing.Point(757, 479)
        Me.btnNext3.Name = "btnNext3"
        Me.btnNext3.Size = New System.Drawing.Size(107, 24)
        Me.btnNext3.TabIndex = 6
        Me.btnNext3.Text = "次へ(&N)"
        Me.btnNext3.UseVisualStyleBackColor = True
        '
        'btnPrev3
        '
        Me.btnPrev3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrev3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnPrev3.Location = New System.Drawing.Point(644, 479)
        Me.btnPrev3.Name = "btnPrev3"
        Me.btnPrev3.Size = New System.Drawing.Size(107, 24)
        Me.btnPrev3.TabIndex = 5
        Me.btnPrev3.Text = "前へ(&P)"
        Me.btnPrev3.UseVisualStyleBackColor = True
        '
        'pnlNewRace4
        '
        Me.pnlNewRace4.Controls.Add(Me.lblNewPanelInfo4)
        Me.pnlNewRace4.Controls.Add(Me.rbRace2Team)
        Me.pnlNewRace4.Controls.Add(Me.rbRace2Individual)
        Me.pnlNewRace4.Controls.Add(Me.btnCancel4)
        Me.pnlNewRace4.Controls.Add(Me.btnNext4)
        Me.pnlNewRace4.Controls.Add(Me.btnPrev4)
        Me.pnlNewRace4.Controls.Add(Me.dgvRace2Individual)
        Me.pnlNewRace4.Controls.Add(Me.dgvRace2Team)
        Me.pnlNewRace4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewRace4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlNewRace4.Location = New System.Drawing.Point(0, 0)
        Me.pnlNewRace4.Name = "pnlNewRace4"
        Me.pnlNewRace4.Size = New System.Drawing.Size(998, 520)
        Me.pnlNewRace4.TabIndex = 15
        Me.pnlNewRace4.Visible = False
        '
        'lblNewPanelInfo4
        '
        Me.lblNewPanelInfo4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNewPanelInfo4.Location = New System.Drawing.Point(756, 20)
        Me.lblNewPanelInfo4.Name = "lblNewPanelInfo4"
        Me.lblNewPanelInfo4.Padding = New System.Windows.Forms.Padding(4)
        Me.lblNewPanelInfo4.Size = New System.Drawing.Size(220, 447)
        Me.lblNewPanelInfo4.TabIndex = 29
        Me.lblNewPanelInfo4.Text = resources.GetString("lblNewPanelInfo4.Text")
        '
        'rbRace2Team
        '
        Me.rbRace2Team.AutoSize = True
        Me.rbRace2Team.Location = New System.Drawing.Point(82, 20)
        Me.rbRace2Team.Name = "rbRace2Team"
        Me.rbRace2Team.Size = New System.Drawing.Size(47, 16)
        Me.rbRace2Team.TabIndex = 2
        Me.rbRace2Team.Text = "団体"
        Me.rbRace2Team.UseVisualStyleBackColor = True
        '
        'rbRace2Individual
        '
        Me.rbRace2Individual.AutoSize = True
        Me.rbRace2Individual.Checked = True
        Me.rbRace2Individual.Location = New System.Drawing.Point(21, 20)
        Me.rbRace2Individual.Name = "rbRace2Individual"
        Me.rbRace2Individual.Size = New System.Drawing.Size(47, 16)
        Me.rbRace2Individual.TabIndex = 1
        Me.rbRace2Individual.TabStop = True
        Me.rbRace2Individual.Text = "個人"
        Me.rbRace2Individual.UseVisualStyleBackColor = True
        '
        'btnCancel4
        '
        Me.btnCancel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnCancel4.Location = New System.Drawing.Point(870, 479)
        Me.btnCancel4.Name = "btnCancel4"
        Me.btnCancel4.Size = New System.Drawing.Size(107, 24)
        Me.btnCancel4.TabIndex = 7
        Me.btnCancel4.Text = "キャンセル(&C)"
        Me.btnCancel4.UseVisualStyleBackColor = True
        '
        'btnNext4
        '
        Me.btnNext4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnNext4.Location = New System.Drawing.Point(757, 479)
        Me.btnNext4.Name = "btnNext4"
        Me.btnNext4.Size = New System.Drawing.Size(107, 24)
        Me.btnNext4.TabIndex = 6
        Me.btnNext4.Text = "次へ(&N)"
        Me.btnNext4.UseVisualStyleBackColor = True
        '
        'btnPrev4
        '
        Me.btnPrev4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrev4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnPrev4.Location = New System.Drawing.Point(644, 479)
        Me.btnPrev4.Name = "btnPrev4"
        Me.btnPrev4.Size = New System.Drawing.Size(107, 24)
        Me.btnPrev4.TabIndex = 5
        Me.btnPrev4.Text = "前へ(&P)"
        Me.btnPrev4.UseVisualStyleBackColor = True
        '
        'pnlNewRace5
        '
        Me.pnlNewRace5.Controls.Add(Me.lblNewPanelInfo5)
        Me.pnlNewRace5.Controls.Add(Me.btnCancel5)
        Me.pnlNewRace5.Controls.Add(Me.btnNext5)
        Me.pnlNewRace5.Controls.Add(Me.btnPrev5)
        Me.pnlNewRace5.Controls.Add(Me.dgvProgram)
        Me.pnlNewRace5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewRace5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlNewRace5.Location = New System.Drawing.Point(0, 0)
        Me.pnlNewRace5.Name = "pnlNewRace5"
        Me.pnlNewRace5.Size = New System.Drawing.Size(998, 520)
        Me.pnlNewRace5.TabIndex = 16
        Me.pnlNewRace5.Visible = False
        '
        'lblNewPanelInfo5
        '
        Me.lblNewPanelInfo5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNewPanelInfo5.Location = New System.Drawing.Point(670, 20)
        Me.lblNewPanelInfo5.Name = "lblNewPanelInfo5"
        Me.lblNewPanelInfo5.Padding = New System.Windows.Forms.Padding(4)
        Me.lblNewPanelInfo5.Size = New System.Drawing.Size(306, 447)
        Me.lblNewPanelInfo5.TabIndex = 30
        Me.lblNewPanelInfo5.Text = resources.GetString("lblNewPanelInfo5.Text")
        '
        'btnCancel5
        '
        Me.btnCancel5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnCancel5.Location = New System.Drawing.Point(870, 479)
        Me.btnCancel5.Name = "btnCancel5"
        Me.btnCancel5.Size = New System.Drawing.Size(107, 24)
        Me.btnCancel5.TabIndex = 4
        Me.btnCancel5.Text = "キャンセル(&C)"
        Me.btnCancel5.UseVisualStyleBackColor = True
        '
        'btnNext5
        '
        Me.btnNext5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnNext5.Location = New System.Drawing.Point(757, 479)
        Me.btnNext5.Name = "btnNext5"
        Me.btnNext5.Size = New System.Drawing.Size(107, 24)
        Me.btnNext5.TabIndex = 3
        Me.btnNext5.Text = "次へ(&N)"
        Me.btnNext5.UseVisualStyleBackColor = True
        '
        'btnPrev5
        '
        Me.btnPrev5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrev5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnPrev5.Location = New System.Drawing.Point(644, 479)
        Me.btnPrev5.Name = "btnPrev5"
        Me.btnPrev5.Size = New System.Drawing.Size(107, 24)
        Me.btnPrev5.TabIndex = 2
        Me.btnPrev5.Text = "前へ(&P)"
        Me.btnPrev5.UseVisualStyleBackColor = True
        '
        'pnlNewRace6
        '
        Me.pnlNewRace6.Controls.Add(Me.lblNewPanelInfo6)
        Me.pnlNewRace6.Controls.Add(Me.chkPoint)
        Me.pnlNewRace6.Controls.Add(Me.lblPoint)
        Me.pnlNewRace6.Controls.Add(Me.udPoint)
        Me.pnlNewRace6.Controls.Add(Me.btnCancel6)
        Me.pnlNewRace6.Controls.Add(Me.btnNext6)
        Me.pnlNewRace6.Controls.Add(Me.btnPrev6)
        Me.pnlNewRace6.Controls.Add(Me.dgvPoint)
        Me.pnlNewRace6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewRace6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlNewRace6.Location = New System.Drawing.Point(0, 0)
        Me.pnlNewRace6.Name = "pnlNewRace6"
        Me.pnlNewRace6.Size = New System.Drawing.Size(998, 520)
        Me.pnlNewRace6.TabIndex = 17
        Me.pnlNewRace6.Visible = False
        '
        'lblNewPanelInfo6
        '
        Me.lblNewPanelInfo6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNewPanelInfo6.Location = New System.Drawing.Point(623, 20)
        Me.lblNewPanelInfo6.Name = "lblNewPanelInfo6"
        Me.lblNewPanelInfo6.Padding = New System.Windows.Forms.Padding(4)
        Me.lblNewPanelInfo6.Size = New System.Drawing.Size(353, 447)
        Me.lblNewPanelInfo6.TabIndex = 35
        Me.lblNewPanelInfo6.Text = "最後に各プログラムごとの得点を編集します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "得点対象になる順位を選択し、" &
        "各プログラムの順位欄に得点を数値で入力します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "得点が適用されるのはT決勝または決勝のレースのみです。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "得点を必" &
        "要としない場合は、そのまま完了ボタンを押してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'chkPoint
        '
        Me.chkPoint.AutoSize = True
        Me.chkPoint.Location = New System.Drawing.Point(245, 451)
        Me.chkPoint.Name = "chkPoint"
        Me.chkPoint.Size = New System.Drawing.Size(372, 16)
        Me.chkPoint.TabIndex = 3
        Me.chkPoint.Text = "入力した得点を他のプログラムNOにも適用する（個人・団体別）"
        Me.chkPoint.UseVisualStyleBackColor = True
        '
        'lblPoint
        '
        Me.lblPoint.AutoSize = True
        Me.lblPoint.Location = New System.Drawing.Point(19, 452)
        Me.lblPoint.Name = "lblPoint"
        Me.lblPoint.Size = New System.Drawing.Size(77, 12)
        Me.lblPoint.TabIndex = 33
        Me.lblPoint.Text = "得点対象順位"
        '
        'udPoint
        '
        Me.udPoint.Location = New System.Drawing.Point(102, 448)
        Me.udPoint.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.udPoint.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udPoint.Name = "udPoint"
        Me.udPoint.Size = New System.Drawing.Size(57, 19)
        Me.udPoint.TabIndex = 2
        Me.udPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.udPoint.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnCancel6
        '
        Me.btnCancel6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnCancel6.Location = New System.Drawing.Point(870, 479)
        Me.btnCancel6.Name = "btnCancel6"
        Me.btnCancel6.Size = New System.Drawing.Size(107, 24)
        Me.btnCancel6.TabIndex = 6
        Me.btnCancel6.Text = "キャンセル(&C)"
        Me.btnCancel6.UseVisualStyleBackColor = True
        '
        'btnNext6
        '
        Me.btnNext6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnNext6.Location = New System.Drawing.Point(757, 479)
        Me.btnNext6.Name = "btnNext6"
        Me.btnNext6.Size = New System.Drawing.Size(107, 24)
        Me.btnNext6.TabIndex = 5
        Me.btnNext6.Text = "完了(&C)"
        Me.btnNext6.UseVisualStyleBackColor = True
        '
        'btnPrev6
        '
        Me.btnPrev6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrev6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnPrev6.Location = New System.Drawing.Point(644, 479)
        Me.btnPrev6.Name = "btnPrev6"
        Me.btnPrev6.Size = New System.Drawing.Size(107, 24)
        Me.btnPrev6.TabIndex = 4
        Me.btnPrev6.Text = "前へ(&P)"
        Me.btnPrev6.UseVisualStyleBackColor = True
        '
        'dgvRace1Individual
        '
        Me.dgvRace1Individual.AllowUserToResizeColumns = False
        Me.dgvRace1Individual.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvRace1Individual.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRace1Individual.CellMoveVertical = False
        Me.dgvRace1Individual.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRace1Individual.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvRace1Individual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRace1Individual.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvRace1Individual.FilterOrderClass = ""
        Me.dgvRace1Individual.FilterOrderSex = ""
        Me.dgvRace1Individual.Location = New System.Drawing.Point(21, 50)
        Me.dgvRace1Individual.MultiSelect = False
        Me.dgvRace1Individual.Name = "dgvRace1Individual"
        Me.dgvRace1Individual.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvRace1Individual.RowIndexPaint = True
        Me.dgvRace1Individual.RowTemplate.Height = 21
        Me.dgvRace1Individual.ShowEditingIcon = False
        Me.dgvRace1Individual.Size = New System.Drawing.Size(729, 417)
        Me.dgvRace1Individual.TabIndex = 3
        '
        'dgvRace1Team
        '
        Me.dgvRace1Team.AllowUserToResizeColumns = False
        Me.dgvRace1Team.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvRace1Team.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvRace1Team.CellMoveVertical = False
        Me.dgvRace1Team.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRace1Team.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvRace1Team.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRace1Team.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvRace1Team.FilterOrderClass = ""
        Me.dgvRace1Team.FilterOrderSex = ""
        Me.dgvRace1Team.Location = New System.Drawing.Point(21, 50)
        Me.dgvRace1Team.MultiSelect = False
        Me.dgvRace1Team.Name = "dgvRace1Team"
        Me.dgvRace1Team.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvRace1Team.RowIndexPaint = True
        Me.dgvRace1Team.RowTemplate.Height = 21
        Me.dgvRace1Team.ShowEditingIcon = False
        Me.dgvRace1Team.Size = New System.Drawing.Size(729, 417)
        Me.dgvRace1Team.TabIndex = 4
        '
        'dgvClass2Team
        '
        Me.dgvClass2Team.AllowUserToAddRows = False
        Me.dgvClass2Team.AllowUserToDeleteRows = False
        Me.dgvClass2Team.AllowUserToResizeColumns = False
        Me.dgvClass2Team.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvClass2Team.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvClass2Team.CellMoveVertical = False
        Me.dgvClass2Team.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClass2Team.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvClass2Team.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClass2Team.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvClass2Team.FilterOrderClass = ""
        Me.dgvClass2Team.FilterOrderSex = ""
        Me.dgvClass2Team.Location = New System.Drawing.Point(323, 72)
        Me.dgvClass2Team.MultiSelect = False
        Me.dgvClass2Team.Name = "dgvClass2Team"
        Me.dgvClass2Team.RowHeadersVisible = False
        Me.dgvClass2Team.RowIndexPaint = True
        Me.dgvClass2Team.RowTemplate.Height = 21
        Me.dgvClass2Team.ShowEditingIcon = False
        Me.dgvClass2Team.Size = New System.Drawing.Size(294, 395)
        Me.dgvClass2Team.TabIndex = 4
        '
        'dgvClass2Individual
        '
        Me.dgvClass2Individual.AllowUserToAddRows = False
        Me.dgvClass2Individual.AllowUserToDeleteRows = False
        Me.dgvClass2Individual.AllowUserToResizeColumns = False
        Me.dgvClass2Individual.AllowUserToResizeRows = False
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvClass2Individual.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvClass2Individual.CellMoveVertical = False
        Me.dgvClass2Individual.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClass2Individual.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvClass2Individual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClass2Individual.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgvClass2Individual.FilterOrderClass = ""
        Me.dgvClass2Individual.FilterOrderSex = ""
        Me.dgvClass2Individual.Location = New System.Drawing.Point(23, 72)
        Me.dgvClass2Individual.MultiSelect = False
        Me.dgvClass2Individual.Name = "dgvClass2Individual"
        Me.dgvClass2Individual.RowHeadersVisible = False
        Me.dgvClass2Individual.RowIndexPaint = True
        Me.dgvClass2Individual.RowTemplate.Height = 21
        Me.dgvClass2Individual.ShowEditingIcon = False
        Me.dgvClass2Individual.Size = New System.Drawing.Size(294, 395)
        Me.dgvClass2Individual.TabIndex = 2
        '
        'dgvClass1Team
        '
        Me.dgvClass1Team.AllowUserToResizeColumns = False
        Me.dgvClass1Team.AllowUserToResizeRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvClass1Team.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvClass1Team.CellMoveVertical = False
        Me.dgvClass1Team.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClass1Team.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.dgvClass1Team.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClass1Team.DefaultCellStyle = DataGridViewCellStyle15
        Me.dgvClass1Team.FilterOrderClass = ""
        Me.dgvClass1Team.FilterOrderSex = ""
        Me.dgvClass1Team.Location = New System.Drawing.Point(301, 290)
        Me.dgvClass1Team.MultiSelect = False
        Me.dgvClass1Team.Name = "dgvClass1Team"
        Me.dgvClass1Team.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvClass1Team.RowIndexPaint = True
        Me.dgvClass1Team.RowTemplate.Height = 21
        Me.dgvClass1Team.ShowEditingIcon = False
        Me.dgvClass1Team.Size = New System.Drawing.Size(218, 177)
        Me.dgvClass1Team.TabIndex = 13
        '
        'dgvClass1Individual
        '
        Me.dgvClass1Individual.AllowUserToResizeColumns = False
        Me.dgvClass1Individual.AllowUserToResizeRows = False
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvClass1Individual.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle16
        Me.dgvClass1Individual.CellMoveVertical = False
        Me.dgvClass1Individual.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClass1Individual.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.dgvClass1Individual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClass1Individual.DefaultCellStyle = DataGridViewCellStyle18
        Me.dgvClass1Individual.FilterOrderClass = ""
        Me.dgvClass1Individual.FilterOrderSex = ""
        Me.dgvClass1Individual.Location = New System.Drawing.Point(77, 290)
        Me.dgvClass1Individual.MultiSelect = False
        Me.dgvClass1Individual.Name = "dgvClass1Individual"
        Me.dgvClass1Individual.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvClass1Individual.RowIndexPaint = True
        Me.dgvClass1Individual.RowTemplate.Height = 21
        Me.dgvClass1Individual.ShowEditingIcon = False
        Me.dgvClass1Individual.Size = New System.Drawing.Size(216, 177)
        Me.dgvClass1Individual.TabIndex = 12
        '
        'dgvLane
        '
        Me.dgvLane.AllowUserToAddRows = False
        Me.dgvLane.AllowUserToDeleteRows = False
        Me.dgvLane.AllowUserToResizeColumns = False
        Me.dgvLane.AllowUserToResizeRows = False
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvLane.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.dgvLane.CellMoveVertical = False
        Me.dgvLane.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLane.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.dgvLane.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLane.DefaultCellStyle = DataGridViewCellStyle21
        Me.dgvLane.FilterOrderClass = ""
        Me.dgvLane.FilterOrderSex = ""
        Me.dgvLane.Location = New System.Drawing.Point(77, 207)
        Me.dgvLane.MultiSelect = False
        Me.dgvLane.Name = "dgvLane"
        Me.dgvLane.RowHeadersVisible = False
        Me.dgvLane.RowIndexPaint = True
        Me.dgvLane.RowTemplate.Height = 21
        Me.dgvLane.ShowEditingIcon = False
        Me.dgvLane.Size = New System.Drawing.Size(409, 68)
        Me.dgvLane.TabIndex = 9
        '
        'dgvPoint
        '
        Me.dgvPoint.AllowUserToAddRows = False
        Me.dgvPoint.AllowUserToDeleteRows = False
        Me.dgvPoint.AllowUserToResizeColumns = False
        Me.dgvPoint.AllowUserToResizeRows = False
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvPoint.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle22
        Me.dgvPoint.CellMoveVertical = False
        Me.dgvPoint.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPoint.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle23
        Me.dgvPoint.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPoint.DefaultCellStyle = DataGridViewCellStyle24
        Me.dgvPoint.FilterOrderClass = ""
        Me.dgvPoint.FilterOrderSex = ""
        Me.dgvPoint.Location = New System.Drawing.Point(21, 20)
        Me.dgvPoint.MultiSelect = False
        Me.dgvPoint.Name = "dgvPoint"
        Me.dgvPoint.RowHeadersVisible = False
        Me.dgvPoint.RowIndexPaint = True
        Me.dgvPoint.RowTemplate.Height = 21
        Me.dgvPoint.ShowEditingIcon = False
        Me.dgvPoint.Size = New System.Drawing.Size(596, 422)
        Me.dgvPoint.TabIndex = 1
        '
        'dgvProgram
        '
        Me.dgvProgram.AllowUserToAddRows = False
        Me.dgvProgram.AllowUserToDeleteRows = False
        Me.dgvProgram.AllowUserToResizeColumns = False
        Me.dgvProgram.AllowUserToResizeRows = False
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvProgram.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle25
        Me.dgvProgram.CellMoveVertical = False
        Me.dgvProgram.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle26.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgram.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle26
        Me.dgvProgram.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgram.DefaultCellStyle = DataGridViewCellStyle27
        Me.dgvProgram.FilterOrderClass = ""
        Me.dgvProgram.FilterOrderSex = ""
        Me.dgvProgram.Location = New System.Drawing.Point(21, 20)
        Me.dgvProgram.MultiSelect = False
        Me.dgvProgram.Name = "dgvProgram"
        Me.dgvProgram.RowHeadersVisible = False
        Me.dgvProgram.RowIndexPaint = True
        Me.dgvProgram.RowTemplate.Height = 21
        Me.dgvProgram.ShowEditingIcon = False
        Me.dgvProgram.Size = New System.Drawing.Size(643, 447)
        Me.dgvProgram.TabIndex = 1
        '
        'dgvRace2Individual
        '
        Me.dgvRace2Individual.AllowUserToResizeRows = False
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvRace2Individual.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle28
        Me.dgvRace2Individual.CellMoveVertical = False
        Me.dgvRace2Individual.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle29.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRace2Individual.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle29
        Me.dgvRace2Individual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle30.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle30.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRace2Individual.DefaultCellStyle = DataGridViewCellStyle30
        Me.dgvRace2Individual.FilterOrderClass = ""
        Me.dgvRace2Individual.FilterOrderSex = ""
        Me.dgvRace2Individual.Location = New System.Drawing.Point(21, 50)
        Me.dgvRace2Individual.MultiSelect = False
        Me.dgvRace2Individual.Name = "dgvRace2Individual"
        Me.dgvRace2Individual.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvRace2Individual.RowIndexPaint = True
        Me.dgvRace2Individual.RowTemplate.Height = 21
        Me.dgvRace2Individual.ShowEditingIcon = False
        Me.dgvRace2Individual.Size = New System.Drawing.Size(729, 417)
        Me.dgvRace2Individual.TabIndex = 3
        '
        'dgvRace2Team
        '
        Me.dgvRace2Team.AllowUserToResizeRows = False
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvRace2Team.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle31
        Me.dgvRace2Team.CellMoveVertical = False
        Me.dgvRace2Team.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle32.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRace2Team.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle32
        Me.dgvRace2Team.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle33.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle33.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRace2Team.DefaultCellStyle = DataGridViewCellStyle33
        Me.dgvRace2Team.FilterOrderClass = ""
        Me.dgvRace2Team.FilterOrderSex = ""
        Me.dgvRace2Team.Location = New System.Drawing.Point(21, 50)
        Me.dgvRace2Team.MultiSelect = False
        Me.dgvRace2Team.Name = "dgvRace2Team"
        Me.dgvRace2Team.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvRace2Team.RowIndexPaint = True
        Me.dgvRace2Team.RowTemplate.Height = 21
        Me.dgvRace2Team.ShowEditingIcon = False
        Me.dgvRace2Team.Size = New System.Drawing.Size(729, 417)
        Me.dgvRace2Team.TabIndex = 4
        '
        'dlgNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(998, 520)
        Me.Controls.Add(Me.pnlNewRace4)
        Me.Controls.Add(Me.pnlNewRace3)
        Me.Controls.Add(Me.pnlNewRace2)
        Me.Controls.Add(Me.pnlNewRace1)
        Me.Controls.Add(Me.pnlNewRace6)
        Me.Controls.Add(Me.pnlNewRace5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgNew"
        Me.Text = "新規作成 ( 1 / 6 )"
        Me.pnlNewRace1.ResumeLayout(False)
        Me.pnlNewRace1.PerformLayout()
        Me.pnlNewRace2.ResumeLayout(False)
        Me.pnlNewRace2.PerformLayout()
        Me.pnlNewRace3.ResumeLayout(False)
        Me.pnlNewRace3.PerformLayout()
        Me.pnlNewRace4.ResumeLayout(False)
        Me.pnlNewRace4.PerformLayout()
        Me.pnlNewRace5.ResumeLayout(False)
        Me.pnlNewRace6.ResumeLayout(False)
        Me.pnlNewRace6.PerformLayout()
        CType(Me.udPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRace1Individual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRace1Team, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClass2Team, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClass2Individual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClass1Team, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClass1Individual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLane, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvProgram, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRace2Individual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRace2Team, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
