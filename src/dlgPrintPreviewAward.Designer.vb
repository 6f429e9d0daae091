Partial Class dlgPrintPreviewAward
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPrintPreviewAward))
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlPrintPreview = New System.Windows.Forms.Panel()
        Me.pnlAwardType4 = New System.Windows.Forms.Panel()
        Me.pnlAwardTarget4 = New System.Windows.Forms.Panel()
        Me.pnlAwardRank4 = New System.Windows.Forms.Panel()
        Me.lblAwardRank4 = New System.Windows.Forms.Label()
        Me.udAwardRank4 = New System.Windows.Forms.NumericUpDown()
        Me.pnlAwardTeam4 = New System.Windows.Forms.Panel()
        Me.cmbAwardTeam4 = New System.Windows.Forms.ComboBox()
        Me.lblAwardTeam4 = New System.Windows.Forms.Label()
        Me.pnlAwardType3 = New System.Windows.Forms.Panel()
        Me.pnlAwardTarget3 = New System.Windows.Forms.Panel()
        Me.pnlAwardRank3 = New System.Windows.Forms.Panel()
        Me.lblAwardRank3 = New System.Windows.Forms.Label()
        Me.udAwardRank3 = New System.Windows.Forms.NumericUpDown()
        Me.pnlAwardType2 = New System.Windows.Forms.Panel()
        Me.pnlAwardTarget2 = New System.Windows.Forms.Panel()
        Me.pnlAwardGroup2 = New System.Windows.Forms.Panel()
        Me.cmbAwardGroup2 = New System.Windows.Forms.ComboBox()
        Me.lblAwardGroup2 = New System.Windows.Forms.Label()
        Me.pnlAwardType1 = New System.Windows.Forms.Panel()
        Me.pnlAwardTarget1 = New System.Windows.Forms.Panel()
        Me.pnlAwardRank1 = New System.Windows.Forms.Panel()
        Me.lblAwardRank1 = New System.Windows.Forms.Label()
        Me.udAwardRank1 = New System.Windows.Forms.NumericUpDown()
        Me.pnlAwardStyle1 = New System.Windows.Forms.Panel()
        Me.cmbAwardStyle1 = New System.Windows.Forms.ComboBox()
        Me.lblAwardStyle1 = New System.Windows.Forms.Label()
        Me.pnlAwardTemplate = New System.Windows.Forms.Panel()
        Me.cmbAwardTemplate = New System.Windows.Forms.ComboBox()
        Me.lblAwardTemplate = New System.Windows.Forms.Label()
        Me.pnlAwardType = New System.Windows.Forms.Panel()
        Me.cmbAwardType = New System.Windows.Forms.ComboBox()
        Me.lblAwardType = New System.Windows.Forms.Label()
        Me.pnlPrint = New System.Windows.Forms.Panel()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.pnlExit = New System.Windows.Forms.Panel()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.pdfPreview = New AxAcroPDFLib.AxAcroPDF()
        Me.pnlPrintPreviewAward = New System.Windows.Forms.Panel()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.lblPreview = New System.Windows.Forms.Label()
        Me.lblPreviewInfo = New System.Windows.Forms.Label()
        Me.pnlPreviewWait = New System.Windows.Forms.Panel()
        Me.pbPreviewWait = New System.Windows.Forms.ProgressBar()
        Me.pnlWait = New System.Windows.Forms.Panel()
        Me.pbWait = New System.Windows.Forms.ProgressBar()
        Me.bgWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.dgvAwardTarget4 = New Swimmy.DataGridViewEX()
        Me.dgvAwardTarget3 = New Swimmy.DataGridViewEX()
        Me.dgvAwardTarget2 = New Swimmy.DataGridViewEX()
        Me.dgvAwardTarget1 = New Swimmy.DataGridViewEX()
        Me.pnlPrintPreview.SuspendLayout()
        Me.pnlAwardType4.SuspendLayout()
        Me.pnlAwardTarget4.SuspendLayout()
        Me.pnlAwardRank4.SuspendLayout()
        CType(Me.udAwardRank4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAwardTeam4.SuspendLayout()
        Me.pnlAwardType3.SuspendLayout()
        Me.pnlAwardTarget3.SuspendLayout()
        Me.pnlAwardRank3.SuspendLayout()
        CType(Me.udAwardRank3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAwardType2.SuspendLayout()
        Me.pnlAwardTarget2.SuspendLayout()
        Me.pnlAwardGroup2.SuspendLayout()
        Me.pnlAwardType1.SuspendLayout()
        Me.pnlAwardTarget1.SuspendLayout()
        Me.pnlAwardRank1.SuspendLayout()
        CType(Me.udAwardRank1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAwardStyle1.SuspendLayout()
        Me.pnlAwardTemplate.SuspendLayout()
        Me.pnlAwardType.SuspendLayout()
        Me.pnlPrint.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        CType(Me.pdfPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPrintPreviewAward.SuspendLayout()
        Me.pnlPreview.SuspendLayout()
        Me.pnlPreviewWait.SuspendLayout()
        Me.pnlWait.SuspendLayout()
        CType(Me.dgvAwardTarget4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAwardTarget3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAwardTarget2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAwardTarget1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlPrintPreview
        '
        Me.pnlPrintPreview.Controls.Add(Me.pnlAwardType4)
        Me.pnlPrintPreview.Controls.Add(Me.pnlAwardType3)
        Me.pnlPrintPreview.Controls.Add(Me.pnlAwardType2)
        Me.pnlPrintPreview.Controls.Add(Me.pnlAwardType1)
        Me.pnlPrintPreview.Controls.Add(Me.pnlAwardTemplate)
        Me.pnlPrintPreview.Controls.Add(Me.pnlAwardType)
        Me.pnlPrintPreview.Controls.Add(Me.pnlPrint)
        Me.pnlPrintPreview.Controls.Add(Me.pnlExit)
        Me.pnlPrintPreview.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPrintPreview.Location = New System.Drawing.Point(0, 0)
        Me.pnlPrintPreview.Name = "pnlPrintPreview"
        Me.pnlPrintPreview.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlPrintPreview.Size = New System.Drawing.Size(334, 419)
        Me.pnlPrintPreview.TabIndex = 4
        '
        'pnlAwardType4
        '
        Me.pnlAwardType4.Controls.Add(Me.pnlAwardTarget4)
        Me.pnlAwardType4.Controls.Add(Me.pnlAwardRank4)
        Me.pnlAwardType4.Controls.Add(Me.pnlAwardTeam4)
        Me.pnlAwardType4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAwardType4.Location = New System.Drawing.Point(10, 86)
        Me.pnlAwardType4.Name = "pnlAwardType4"
        Me.pnlAwardType4.Size = New System.Drawing.Size(314, 243)
        Me.pnlAwardType4.TabIndex = 8
        Me.pnlAwardType4.Visible = False
        '
        'pnlAwardTarget4
        '
        Me.pnlAwardTarget4.Controls.Add(Me.dgvAwardTarget4)
        Me.pnlAwardTarget4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAwardTarget4.Location = New System.Drawing.Point(0, 76)
        Me.pnlAwardTarget4.Name = "pnlAwardTarget4"
        Me.pnlAwardTarget4.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardTarget4.Size = New System.Drawing.Size(314, 167)
        Me.pnlAwardTarget4.TabIndex = 9
        '
        'pnlAwardRank4
        '
        Me.pnlAwardRank4.Controls.Add(Me.lblAwardRank4)
        Me.pnlAwardRank4.Controls.Add(Me.udAwardRank4)
        Me.pnlAwardRank4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAwardRank4.Location = New System.Drawing.Point(0, 38)
        Me.pnlAwardRank4.Name = "pnlAwardRank4"
        Me.pnlAwardRank4.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardRank4.Size = New System.Drawing.Size(314, 38)
        Me.pnlAwardRank4.TabIndex = 8
        '
        'lblAwardRank4
        '
        Me.lblAwardRank4.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAwardRank4.Location = New System.Drawing.Point(0, 8)
        Me.lblAwardRank4.Name = "lblAwardRank4"
        Me.lblAwardRank4.Size = New System.Drawing.Size(76, 22)
        Me.lblAwardRank4.TabIndex = 9
        Me.lblAwardRank4.Text = "対象順位"
        Me.lblAwardRank4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'udAwardRank4
        '
        Me.udAwardRank4.Location = New System.Drawing.Point(77, 11)
        Me.udAwardRank4.Name = "udAwardRank4"
        Me.udAwardRank4.Size = New System.Drawing.Size(59, 19)
        Me.udAwardRank4.TabIndex = 6
        Me.udAwardRank4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlAwardTeam4
        '
        Me.pnlAwardTeam4.Controls.Add(Me.cmbAwardTeam4)
        Me.pnlAwardTeam4.Controls.Add(Me.lblAwardTeam4)
        Me.pnlAwardTeam4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAwardTeam4.Location = New System.Drawing.Point(0, 0)
        Me.pnlAwardTeam4.Name = "pnlAwardTeam4"
        Me.pnlAwardTeam4.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardTeam4.Size = New System.Drawing.Size(314, 38)
        Me.pnlAwardTeam4.TabIndex = 7
        '
        'cmbAwardTeam4
        '
        Me.cmbAwardTeam4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbAwardTeam4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAwardTeam4.FormattingEnabled = True
        Me.cmbAwardTeam4.Location = New System.Drawing.Point(76, 8)
        Me.cmbAwardTeam4.Name = "cmbAwardTeam4"
        Me.cmbAwardTeam4.Size = New System.Drawing.Size(238, 20)
        Me.cmbAwardTeam4.TabIndex = 7
        '
        'lblAwardTeam4
        '
        Me.lblAwardTeam4.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAwardTeam4.Location = New System.Drawing.Point(0, 8)
        Me.lblAwardTeam4.Name = "lblAwardTeam4"
        Me.lblAwardTeam4.Size = New System.Drawing.Size(76, 22)
        Me.lblAwardTeam4.TabIndex = 8
        Me.lblAwardTeam4.Text = "チーム種別"
        Me.lblAwardTeam4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlAwardType3
        '
        Me.pnlAwardType3.Controls.Add(Me.pnlAwardTarget3)
        Me.pnlAwardType3.Controls.Add(Me.pnlAwardRank3)
        Me.pnlAwardType3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAwardType3.Location = New System.Drawing.Point(10, 86)
        Me.pnlAwardType3.Name = "pnlAwardType3"
        Me.pnlAwardType3.Size = New System.Drawing.Size(314, 243)
        Me.pnlAwardType3.TabIndex = 9
        Me.pnlAwardType3.Visible = False
        '
        'pnlAwardTarget3
        '
        Me.pnlAwardTarget3.Controls.Add(Me.dgvAwardTarget3)
        Me.pnlAwardTarget3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAwardTarget3.Location = New System.Drawing.Point(0, 38)
        Me.pnlAwardTarget3.Name = "pnlAwardTarget3"
        Me.pnlAwardTarget3.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardTarget3.Size = New System.Drawing.Size(314, 205)
        Me.pnlAwardTarget3.TabIndex = 7
        '
        'pnlAwardRank3
        '
        Me.pnlAwardRank3.Controls.Add(Me.lblAwardRank3)
        Me.pnlAwardRank3.Controls.Add(Me.udAwardRank3)
        Me.pnlAwardRank3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAwardRank3.Location = New System.Drawing.Point(0, 0)
        Me.pnlAwardRank3.Name = "pnlAwardRank3"
        Me.pnlAwardRank3.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardRank3.Size = New System.Drawing.Size(314, 38)
        Me.pnlAwardRank3.TabIndex = 9
        '
        'lblAwardRank3
        '
        Me.lblAwardRank3.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAwardRank3.Location = New System.Drawing.Point(0, 8)
        Me.lblAwardRank3.Name = "lblAwardRank3"
        Me.lblAwardRank3.Size = New System.Drawing.Size(76, 22)
        Me.lblAwardRank3.TabIndex = 9
        Me.lblAwardRank3.Text = "対象順位"
        Me.lblAwardRank3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'udAwardRank3
        '
        Me.udAwardRank3.Location = New System.Drawing.Point(77, 11)
        Me.udAwardRank3.Name = "udAwardRank3"
        Me.udAwardRank3.Size = New System.Drawing.Size(59, 19)
        Me.udAwardRank3.TabIndex = 6
        Me.udAwardRank3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlAwardType2
        '
        Me.pnlAwardType2.Controls.Add(Me.pnlAwardTarget2)
        Me.pnlAwardType2.Controls.Add(Me.pnlAwardGroup2)
        Me.pnlAwardType2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAwardType2.Location = New System.Drawing.Point(10, 86)
        Me.pnlAwardType2.Name = "pnlAwardType2"
        Me.pnlAwardType2.Size = New System.Drawing.Size(314, 243)
        Me.pnlAwardType2.TabIndex = 8
        Me.pnlAwardType2.Visible = False
        '
        'pnlAwardTarget2
        '
        Me.pnlAwardTarget2.Controls.Add(Me.dgvAwardTarget2)
        Me.pnlAwardTarget2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAwardTarget2.Location = New System.Drawing.Point(0, 38)
        Me.pnlAwardTarget2.Name = "pnlAwardTarget2"
        Me.pnlAwardTarget2.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardTarget2.Size = New System.Drawing.Size(314, 205)
        Me.pnlAwardTarget2.TabIndex = 8
        '
        'pnlAwardGroup2
        '
        Me.pnlAwardGroup2.Controls.Add(Me.cmbAwardGroup2)
        Me.pnlAwardGroup2.Controls.Add(Me.lblAwardGroup2)
        Me.pnlAwardGroup2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAwardGroup2.Location = New System.Drawing.Point(0, 0)
        Me.pnlAwardGroup2.Name = "pnlAwardGroup2"
        Me.pnlAwardGroup2.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardGroup2.Size = New System.Drawing.Size(314, 38)
        Me.pnlAwardGroup2.TabIndex = 7
        '
        'cmbAwardGroup2
        '
        Me.cmbAwardGroup2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbAwardGroup2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAwardGroup2.FormattingEnabled = True
        Me.cmbAwardGroup2.Location = New System.Drawing.Point(76, 8)
        Me.cmbAwardGroup2.Name = "cmbAwardGroup2"
        Me.cmbAwardGroup2.Size = New System.Drawing.Size(238, 20)
        Me.cmbAwardGroup2.TabIndex = 7
        '
        'lblAwardGroup2
        '
        Me.lblAwardGroup2.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAwardGroup2.Location = New System.Drawing.Point(0, 8)
        Me.lblAwardGroup2.Name = "lblAwardGroup2"
        Me.lblAwardGroup2.Size = New System.Drawing.Size(76, 22)
        Me.lblAwardGroup2.TabIndex = 8
        Me.lblAwardGroup2.Text = "所属"
        Me.lblAwardGroup2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlAwardType1
        '
        Me.pnlAwardType1.Controls.Add(Me.pnlAwardTarget1)
        Me.pnlAwardType1.Controls.Add(Me.pnlAwardRank1)
        Me.pnlAwardType1.Controls.Add(Me.pnlAwardStyle1)
        Me.pnlAwardType1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAwardType1.Location = New System.Drawing.Point(10, 86)
        Me.pnlAwardType1.Name = "pnlAwardType1"
        Me.pnlAwardType1.Size = New System.Drawing.Size(314, 243)
        Me.pnlAwardType1.TabIndex = 7
        Me.pnlAwardType1.Visible = False
        '
        'pnlAwardTarget1
        '
        Me.pnlAwardTarget1.Controls.Add(Me.dgvAwardTarget1)
        Me.pnlAwardTarget1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAwardTarget1.Location = New System.Drawing.Point(0, 76)
        Me.pnlAwardTarget1.Name = "pnlAwardTarget1"
        Me.pnlAwardTarget1.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardTarget1.Size = New System.Drawing.Size(314, 167)
        Me.pnlAwardTarget1.TabIndex = 6
        '
        'pnlAwardRank1
        '
        Me.pnlAwardRank1.Controls.Add(Me.lblAwardRank1)
        Me.pnlAwardRank1.Controls.Add(Me.udAwardRank1)
        Me.pnlAwardRank1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAwardRank1.Location = New System.Drawing.Point(0, 38)
        Me.pnlAwardRank1.Name = "pnlAwardRank1"
        Me.pnlAwardRank1.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardRank1.Size = New System.Drawing.Size(314, 38)
        Me.pnlAwardRank1.TabIndex = 4
        '
        'lblAwardRank1
        '
        Me.lblAwardRank1.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAwardRank1.Location = New System.Drawing.Point(0, 8)
        Me.lblAwardRank1.Name = "lblAwardRank1"
        Me.lblAwardRank1.Size = New System.Drawing.Size(76, 22)
        Me.lblAwardRank1.TabIndex = 9
        Me.lblAwardRank1.Text = "対象順位"
        Me.lblAwardRank1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'udAwardRank1
        '
        Me.udAwardRank1.Location = New System.Drawing.Point(77, 11)
        Me.udAwardRank1.Name = "udAwardRank1"
        Me.udAwardRank1.Size = New System.Drawing.Size(59, 19)
        Me.udAwardRank1.TabIndex = 6
        Me.udAwardRank1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlAwardStyle1
        '
        Me.pnlAwardStyle1.Controls.Add(Me.cmbAwardStyle1)
        Me.pnlAwardStyle1.Controls.Add(Me.lblAwardStyle1)
        Me.pnlAwardStyle1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAwardStyle1.Location = New System.Drawing.Point(0, 0)
        Me.pnlAwardStyle1.Name = "pnlAwardStyle1"
        Me.pnlAwardStyle1.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardStyle1.Size = New System.Drawing.Size(314, 38)
        Me.pnlAwardStyle1.TabIndex = 3
        '
        'cmbAwardStyle1
        '
        Me.cmbAwardStyle1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbAwardStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAwardStyle1.FormattingEnabled = True
        Me.cmbAwardStyle1.Location = New System.Drawing.Point(76, 8)
        Me.cmbAwardStyle1.Name = "cmbAwardStyle1"
        Me.cmbAwardStyle1.Size = New System.Drawing.Size(238, 20)
        Me.cmbAwardStyle1.TabIndex = 7
        '
        'lblAwardStyle1
        '
        Me.lblAwardStyle1.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAwardStyle1.Location = New System.Drawing.Point(0, 8)
        Me.lblAwardStyle1.Name = "lblAwardStyle1"
        Me.lblAwardStyle1.Size = New System.Drawing.Size(76, 22)
        Me.lblAwardStyle1.TabIndex = 8
        Me.lblAwardStyle1.Text = "プログラム"
        Me.lblAwardStyle1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlAwardTemplate
        '
        Me.pnlAwardTemplate.Controls.Add(Me.cmbAwardTemplate)
        Me.pnlAwardTemplate.Controls.Add(Me.lblAwardTemplate)
        Me.pnlAwardTemplate.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAwardTemplate.Location = New System.Drawing.Point(10, 48)
        Me.pnlAwardTemplate.Name = "pnlAwardTemplate"
        Me.pnlAwardTemplate.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardTemplate.Size = New System.Drawing.Size(314, 38)
        Me.pnlAwardTemplate.TabIndex = 2
        '
        'cmbAwardTemplate
        '
        Me.cmbAwardTemplate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbAwardTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAwardTemplate.FormattingEnabled = True
        Me.cmbAwardTemplate.Location = New System.Drawing.Point(76, 8)
        Me.cmbAwardTemplate.Name = "cmbAwardTemplate"
        Me.cmbAwardTemplate.Size = New System.Drawing.Size(238, 20)
        Me.cmbAwardTemplate.TabIndex = 5
        '
        'lblAwardTemplate
        '
        Me.lblAwardTemplate.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAwardTemplate.Location = New System.Drawing.Point(0, 8)
        Me.lblAwardTemplate.Name = "lblAwardTemplate"
        Me.lblAwardTemplate.Size = New System.Drawing.Size(76, 22)
        Me.lblAwardTemplate.TabIndex = 6
        Me.lblAwardTemplate.Text = "テンプレート"
        Me.lblAwardTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlAwardType
        '
        Me.pnlAwardType.Controls.Add(Me.cmbAwardType)
        Me.pnlAwardType.Controls.Add(Me.lblAwardType)
        Me.pnlAwardType.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAwardType.Location = New System.Drawing.Point(10, 10)
        Me.pnlAwardType.Name = "pnlAwardType"
        Me.pnlAwardType.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlAwardType.Size = New System.Drawing.Size(314, 38)
        Me.pnlAwardType.TabIndex = 1
        '
        'cmbAwardType
        '
        Me.cmbAwardType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbAwardType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAwardType.FormattingEnabled = True
        Me.cmbAwardType.Location = New System.Drawing.Point(76, 8)
        Me.cmbAwardType.Name = "cmbAwardType"
        Me.cmbAwardType.Size = New System.Drawing.Size(238, 20)
        Me.cmbAwardType.TabIndex = 5
        '
        'lblAwardType
        '
        Me.lblAwardType.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAwardType.Location = New System.Drawing.Point(0, 8)
        Me.lblAwardType.Name = "lblAwardType"
        Me.lblAwardType.Size = New System.Drawing.Size(76, 22)
        Me.lblAwardType.TabIndex = 6
        Me.lblAwardType.Text = "種類"
        Me.lblAwardType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlPrint
        '
        Me.pnlPrint.Controls.Add(Me.btnPrint)
        Me.pnlPrint.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPrint.Location = New System.Drawing.Point(10, 329)
        Me.pnlPrint.Name = "pnlPrint"
        Me.pnlPrint.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlPrint.Size = New System.Drawing.Size(314, 40)
        Me.pnlPrint.TabIndex = 7
        '
        'btnPrint
        '
        Me.btnPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPrint.Location = New System.Drawing.Point(0, 8)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(314, 24)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "印刷(&P)..."
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(10, 369)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.pnlExit.Size = New System.Drawing.Size(314, 40)
        Me.pnlExit.TabIndex = 8
        '
        'btnExit
        '
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExit.Location = New System.Drawing.Point(0, 8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(314, 24)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "終了(&X)"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'pdfPreview
        '
        Me.pdfPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pdfPreview.Enabled = True
        Me.pdfPreview.Location = New System.Drawing.Point(0, 0)
        Me.pdfPreview.Name = "pdfPreview"
        Me.pdfPreview.OcxState = CType(resources.GetObject("pdfPreview.OcxState"), System.Windows.Forms.AxHost.State)
        Me.pdfPreview.Size = New System.Drawing.Size(333, 419)
        Me.pdfPreview.TabIndex = 5
        '
        'pnlPrintPreviewAward
        '
        Me.pnlPrintPreviewAward.Controls.Add(Me.pnlPreview)
        Me.pnlPrintPreviewAward.Controls.Add(Me.pnlPrintPreview)
        Me.pnlPrintPreviewAward.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPrintPreviewAward.Location = New System.Drawing.Point(0, 0)
        Me.pnlPrintPreviewAward.Name = "pnlPrintPreviewAward"
        Me.pnlPrintPreviewAward.Size = New System.Drawing.Size(667, 419)
        Me.pnlPrintPreviewAward.TabIndex = 9
        '
        'pnlPreview
        '
        Me.pnlPreview.Controls.Add(Me.pdfPreview)
        Me.pnlPreview.Controls.Add(Me.lblPreview)
        Me.pnlPreview.Controls.Add(Me.lblPreviewInfo)
        Me.pnlPreview.Controls.Add(Me.pnlPreviewWait)
        Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreview.Location = New System.Drawing.Point(334, 0)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(333, 419)
        Me.pnlPreview.TabIndex = 9
        '
        'lblPreview
        '
        Me.lblPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreview.Location = New System.Drawing.Point(0, 0)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Padding = New System.Windows.Forms.Padding(12)
        Me.lblPreview.Size = New System.Drawing.Size(333, 419)
        Me.lblPreview.TabIndex = 9
        Me.lblPreview.Text = "Microsoft Excel 2007 以上のバージョンが見つからないため、プレビューは表示できません。"
        Me.lblPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPreviewInfo
        '
        Me.lblPreviewInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(88, Byte), Integer))
        Me.lblPreviewInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblPreviewInfo.Name = "lblPreviewInfo"
        Me.lblPreviewInfo.Size = New System.Drawing.Size(333, 419)
        Me.lblPreviewInfo.TabIndex = 10
        Me.lblPreviewInfo.Text = "テンプレートを更新しています。しばらくお待ちください…。"
        Me.lblPreviewInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPreviewWait
        '
        Me.pnlPreviewWait.Controls.Add(Me.pbPreviewWait)
        Me.pnlPreviewWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreviewWait.Location = New System.Drawing.Point(0, 0)
        Me.pnlPreviewWait.Name = "pnlPreviewWait"
        Me.pnlPreviewWait.Size = New System.Drawing.Size(333, 419)
        Me.pnlPreviewWait.TabIndex = 11
        '
        'pbPreviewWait
        '
        Me.pbPreviewWait.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pbPreviewWait.Location = New System.Drawing.Point(60, 201)
        Me.pbPreviewWait.Name = "pbPreviewWait"
        Me.pbPreviewWait.Size = New System.Drawing.Size(213, 16)
        Me.pbPreviewWait.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pbPreviewWait.TabIndex = 1
        '
        'pnlWait
        '
        Me.pnlWait.Controls.Add(Me.pbWait)
        Me.pnlWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWait.Location = New System.Drawing.Point(0, 0)
        Me.pnlWait.Name = "pnlWait"
        Me.pnlWait.Size = New System.Drawing.Size(667, 419)
        Me.pnlWait.TabIndex = 10
        '
        'pbWait
        '
        Me.pbWait.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pbWait.Location = New System.Drawing.Point(227, 200)
        Me.pbWait.Name = "pbWait"
        Me.pbWait.Size = New System.Drawing.Size(213, 16)
        Me.pbWait.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pbWait.TabIndex = 0
        '
        'bgWorker1
        '
        Me.bgWorker1.WorkerReportsProgress = True
        '
        'dgvAwardTarget4
        '
        Me.dgvAwardTarget4.AllowUserToAddRows = False
        Me.dgvAwardTarget4.AllowUserToDeleteRows = False
        Me.dgvAwardTarget4.AllowUserToResizeColumns = False
        Me.dgvAwardTarget4.AllowUserToResizeRows = False
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvAwardTarget4.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvAwardTarget4.CellMoveVertical = False
        Me.dgvAwardTarget4.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAwardTarget4.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvAwardTarget4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAwardTarget4.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvAwardTarget4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAwardTarget4.FilterOrderClass = ""
        Me.dgvAwardTarget4.FilterOrderSex = ""
        Me.dgvAwardTarget4.Location = New System.Drawing.Point(0, 8)
        Me.dgvAwardTarget4.MultiSelect = False
        Me.dgvAwardTarget4.Name = "dgvAwardTarget4"
        Me.dgvAwardTarget4.RowHeadersVisible = False
        Me.dgvAwardTarget4.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvAwardTarget4.RowIndexPaint = True
        Me.dgvAwardTarget4.RowTemplate.Height = 21
        Me.dgvAwardTarget4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAwardTarget4.ShowEditingIcon = False
        Me.dgvAwardTarget4.Size = New System.Drawing.Size(314, 151)
        Me.dgvAwardTarget4.TabIndex = 8
        '
        'dgvAwardTarget3
        '
        Me.dgvAwardTarget3.AllowUserToAddRows = False
        Me.dgvAwardTarget3.AllowUserToDeleteRows = False
        Me.dgvAwardTarget3.AllowUserToResizeColumns = False
        Me.dgvAwardTarget3.AllowUserToResizeRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvAwardTarget3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvAwardTarget3.CellMoveVertical = False
        Me.dgvAwardTarget3.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAwardTarget3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvAwardTarget3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAwardTarget3.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvAwardTarget3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAwardTarget3.FilterOrderClass = ""
        Me.dgvAwardTarget3.FilterOrderSex = ""
        Me.dgvAwardTarget3.Location = New System.Drawing.Point(0, 8)
        Me.dgvAwardTarget3.MultiSelect = False
        Me.dgvAwardTarget3.Name = "dgvAwardTarget3"
        Me.dgvAwardTarget3.RowHeadersVisible = False
        Me.dgvAwardTarget3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvAwardTarget3.RowIndexPaint = True
        Me.dgvAwardTarget3.RowTemplate.Height = 21
        Me.dgvAwardTarget3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAwardTarget3.ShowEditingIcon = False
        Me.dgvAwardTarget3.Size = New System.Drawing.Size(314, 189)
        Me.dgvAwardTarget3.TabIndex = 8
        '
        'dgvAwardTarget2
        '
        Me.dgvAwardTarget2.AllowUserToAddRows = False
        Me.dgvAwardTarget2.AllowUserToDeleteRows = False
        Me.dgvAwardTarget2.AllowUserToResizeColumns = False
        Me.dgvAwardTarget2.AllowUserToResizeRows = False
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvAwardTarget2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvAwardTarget2.CellMoveVertical = False
        Me.dgvAwardTarget2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAwardTarget2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvAwardTarget2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAwardTarget2.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvAwardTarget2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAwardTarget2.FilterOrderClass = ""
        Me.dgvAwardTarget2.FilterOrderSex = ""
        Me.dgvAwardTarget2.Location = New System.Drawing.Point(0, 8)
        Me.dgvAwardTarget2.MultiSelect = False
        Me.dgvAwardTarget2.Name = "dgvAwardTarget2"
        Me.dgvAwardTarget2.RowHeadersVisible = False
        Me.dgvAwardTarget2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvAwardTarget2.RowIndexPaint = True
        Me.dgvAwardTarget2.RowTemplate.Height = 21
        Me.dgvAwardTarget2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAwardTarget2.ShowEditingIcon = False
        Me.dgvAwardTarget2.Size = New System.Drawing.Size(314, 189)
        Me.dgvAwardTarget2.TabIndex = 8
        '
        'dgvAwardTarget1
        '
        Me.dgvAwardTarget1.AllowUserToAddRows = False
        Me.dgvAwardTarget1.AllowUserToDeleteRows = False
        Me.dgvAwardTarget1.AllowUserToResizeColumns = False
        Me.dgvAwardTarget1.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvAwardTarget1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvAwardTarget1.CellMoveVertical = False
        Me.dgvAwardTarget1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAwardTarget1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvAwardTarget1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAwardTarget1.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgvAwardTarget1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAwardTarget1.FilterOrderClass = ""
        Me.dgvAwardTarget1.FilterOrderSex = ""
        Me.dgvAwardTarget1.Location = New System.Drawing.Point(0, 8)
        Me.dgvAwardTarget1.MultiSelect = False
        Me.dgvAwardTarget1.Name = "dgvAwardTarget1"
        Me.dgvAwardTarget1.RowHeadersVisible = False
        Me.dgvAwardTarget1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvAwardTarget1.RowIndexPaint = True
        Me.dgvAwardTarget1.RowTemplate.Height = 21
        Me.dgvAwardTarget1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAwardTarget1.ShowEditingIcon = False
        Me.dgvAwardTarget1.Size = New System.Drawing.Size(314, 151)
        Me.dgvAwardTarget1.TabIndex = 8
        '
        'dlgPrintPreviewAward
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 419)
        Me.Controls.Add(Me.pnlPrintPreviewAward)
        Me.Controls.Add(Me.pnlWait)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPrintPreviewAward"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "賞状印刷"
        Me.pnlPrintPreview.ResumeLayout(False)
        Me.pnlAwardType4.ResumeLayout(False)
        Me.pnlAwardTarget4.ResumeLayout(False)
        Me.pnlAwardRank4.ResumeLayout(False)
        CType(Me.udAwardRank4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAwardTeam4.ResumeLayout(False)
        Me.pnlAwardType3.ResumeLayout(False)
        Me.pnlAwardTarget3.ResumeLayout(False)
        Me.pnlAwardRank3.ResumeLayout(False)
        CType(Me.udAwardRank3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAwardType2.ResumeLayout(False)
        Me.pnlAwardTarget2.ResumeLayout(False)
        Me.pnlAwardGroup2.ResumeLayout(False)
        Me.pnlAwardType1.ResumeLayout(False)
        Me.pnlAwardTarget1.ResumeLayout(False)
        Me.pnlAwardRank1.ResumeLayout(False)
        CType(Me.udAwardRank1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAwardStyle1.ResumeLayout(False)
        Me.pnlAwardTemplate.ResumeLayout(False)
        Me.pnlAwardType.ResumeLayout(False)
        Me.pnlPrint.ResumeLayout(False)
        Me.pnlExit.ResumeLayout(False)
        CType(Me.pdfPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPrintPreviewAward.ResumeLayout(False)
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlPreviewWait.ResumeLayout(False)
        Me.pnlWait.ResumeLayout(False)
        CType(Me.dgvAwardTarget4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAwardTarget3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAwardTarget2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAwardTarget1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
