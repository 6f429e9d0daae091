Partial Class frmMain
    Inherits System.Windows.Forms.Form

    '注意: 以下のプロシージャはデザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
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
        Me.msMenu = New System.Windows.Forms.MenuStrip()
        Me.miFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miData = New System.Windows.Forms.ToolStripMenuItem()
        Me.miExe = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.miView = New System.Windows.Forms.ToolStripMenuItem()
        Me.miHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscbSelectView = New System.Windows.Forms.ToolStripComboBox()
        Me.pnlView0 = New System.Windows.Forms.Panel()
        Me.scOrder = New System.Windows.Forms.SplitContainer()
        Me.scOrderView1 = New System.Windows.Forms.SplitContainer()
        Me.dgvOrderGroup = New Swimmy.DataGridViewEX()
        Me.lblOrderGroup = New System.Windows.Forms.Label()
        Me.pnlOrderFilterClassTeam = New System.Windows.Forms.Panel()
        Me.cmbOrderFilterClassTeam = New System.Windows.Forms.ComboBox()
        Me.lblOrderFilterClassTeam = New System.Windows.Forms.Label()
        Me.pnlOrderFilterClassIndividual = New System.Windows.Forms.Panel()
        Me.cmbOrderFilterClassIndividual = New System.Windows.Forms.ComboBox()
        Me.lblOrderFilterClassIndividual = New System.Windows.Forms.Label()
        Me.pnlOrderFilterSex = New System.Windows.Forms.Panel()
        Me.cmbOrderFilterSex = New System.Windows.Forms.ComboBox()
        Me.lblOrderFilterSex = New System.Windows.Forms.Label()
        Me.pnlOrderFilterName = New System.Windows.Forms.Panel()
        Me.txtOrderFilterName = New System.Windows.Forms.TextBox()
        Me.lblOrderFilterName = New System.Windows.Forms.Label()
        Me.lblOrderFilter = New System.Windows.Forms.Label()
        Me.scOrderView2 = New System.Windows.Forms.SplitContainer()
        Me.dgvOrderIndividual = New Swimmy.DataGridViewEX()
        Me.dgvOrderTeam = New Swimmy.DataGridViewEX()
        Me.dgvOrderStandard = New Swimmy.DataGridViewEX()
        Me.pnlView1 = New System.Windows.Forms.Panel()
        Me.scProgramView1 = New System.Windows.Forms.SplitContainer()
        Me.scProgramView2 = New System.Windows.Forms.SplitContainer()
        Me.dgvProgramEvent = New Swimmy.DataGridViewEX()
        Me.dgvProgramSet = New Swimmy.DataGridViewEX()
        Me.pnlProgramSearch = New System.Windows.Forms.Panel()
        Me.pnlProgramSearchControl = New System.Windows.Forms.Panel()
        Me.lblProgramSearch2 = New System.Windows.Forms.Label()
        Me.txtProgramSearch = New System.Windows.Forms.TextBox()
        Me.btnProgramSearch = New System.Windows.Forms.Button()
        Me.lblProgramSearch = New System.Windows.Forms.Label()
        Me.pnlProgramEdit = New System.Windows.Forms.Panel()
        Me.pnlProgramEditControl = New System.Windows.Forms.Panel()
        Me.btnAddSet = New System.Windows.Forms.Button()
        Me.btnDummy6 = New System.Windows.Forms.Button()
        Me.btnDeleteMember = New System.Windows.Forms.Button()
        Me.btnDummy5 = New System.Windows.Forms.Button()
        Me.btnDeleteSet = New System.Windows.Forms.Button()
        Me.btnDummy3 = New System.Windows.Forms.Button()
        Me.btnAddMember = New System.Windows.Forms.Button()
        Me.btnDummy4 = New System.Windows.Forms.Button()
        Me.btnInsertSet = New System.Windows.Forms.Button()
        Me.btnDummy2 = New System.Windows.Forms.Button()
        Me.btnDummy1 = New System.Windows.Forms.Button()
        Me.btnMoveMember = New System.Windows.Forms.Button()
        Me.lblProgramEdit = New System.Windows.Forms.Label()
        Me.scProgramView3 = New System.Windows.Forms.SplitContainer()
        Me.dgvProgramRace = New Swimmy.DataGridViewEX()
        Me.scProgramView4 = New System.Windows.Forms.SplitContainer()
        Me.dgvProgramLap = New Swimmy.DataGridViewEX()
        Me.chkProgramLap = New System.Windows.Forms.CheckBox()
        Me.dgvProgramTeam = New Swimmy.DataGridViewEX()
        Me.pnlProgramScoreboard = New System.Windows.Forms.Panel()
        Me.pnlProgramScoreboard2 = New System.Windows.Forms.Panel()
        Me.dgvProgramScoreboard = New System.Windows.Forms.DataGridView()
        Me.pnlProgramScoreboard1 = New System.Windows.Forms.Panel()
        Me.pnlProgramScoreboard4 = New System.Windows.Forms.Panel()
        Me.txtProgramScoreboard = New System.Windows.Forms.TextBox()
        Me.pbProgramScoreboard2 = New System.Windows.Forms.PictureBox()
        Me.pbProgramScoreboard1 = New System.Windows.Forms.PictureBox()
        Me.pnlProgramScoreboard3 = New System.Windows.Forms.Panel()
        Me.btnProgramScoreboardExit = New System.Windows.Forms.Button()
        Me.btnProgramScoreboardNext = New System.Windows.Forms.Button()
        Me.btnProgramScoreboardPrev = New System.Windows.Forms.Button()
        Me.dgvProgramFullScreen = New Swimmy.DataGridViewEX()
        Me.pnlView2 = New System.Windows.Forms.Panel()
        Me.scRankingView1 = New System.Windows.Forms.SplitContainer()
        Me.dgvRankingEvent = New Swimmy.DataGridViewEX()
        Me.dgvRankingView = New Swimmy.DataGridViewEX()
        Me.pnlView3 = New System.Windows.Forms.Panel()
        Me.scResult = New System.Windows.Forms.SplitContainer()
        Me.scResultView1 = New System.Windows.Forms.SplitContainer()
        Me.dgvResultGroup = New Swimmy.DataGridViewEX()
        Me.lblResultGroup = New System.Windows.Forms.Label()
        Me.pnlResultFilterClassTeam = New System.Windows.Forms.Panel()
        Me.cmbResultFilterClassTeam = New System.Windows.Forms.ComboBox()
        Me.lblResultFilterClassTeam = New System.Windows.Forms.Label()
        Me.pnlResultFilterClassIndividual = New System.Windows.Forms.Panel()
        Me.cmbResultFilterClassIndividual = New System.Windows.Forms.ComboBox()
        Me.lblResultFilterClassIndividual = New System.Windows.Forms.Label()
        Me.pnlResultFilterSex = New System.Windows.Forms.Panel()
        Me.cmbResultFilterSex = New System.Windows.Forms.ComboBox()
        Me.lblResultFilterSex = New System.Windows.Forms.Label()
        Me.pnlResultFilterName = New System.Windows.Forms.Panel()
        Me.txtResultFilterName = New System.Windows.Forms.TextBox()
        Me.lblResultFilterName = New System.Windows.Forms.Label()
        Me.lblResultFilter = New System.Windows.Forms.Label()
        Me.scResultView3 = New System.Windows.Forms.SplitContainer()
        Me.scResultView2 = New System.Windows.Forms.SplitContainer()
        Me.dgvResultIndividual = New Swimmy.DataGridViewEX()
        Me.dgvResultTeam = New Swimmy.DataGridViewEX()
        Me.scResultView4 = New System.Windows.Forms.SplitContainer()
        Me.dgvResultRace = New Swimmy.DataGridViewEX()
        Me.dgvResultLap = New Swimmy.DataGridViewEX()
        Me.chkResultLap = New System.Windows.Forms.CheckBox()
        Me.dgvResultStandard = New Swimmy.DataGridViewEX()
        Me.ssStatus = New System.Windows.Forms.StatusStrip()
        Me.tsProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlView4 = New System.Windows.Forms.Panel()
        Me.dgvTeamView = New Swimmy.DataGridViewEX()
        Me.pnlView5 = New System.Windows.Forms.Panel()
        Me.scLevel = New System.Windows.Forms.SplitContainer()
        Me.dgvLevel = New Swimmy.DataGridViewEX()
        Me.dgvLevelView = New Swimmy.DataGridViewEX()
        Me.pnlView6 = New System.Windows.Forms.Panel()
        Me.scEntry = New System.Windows.Forms.SplitContainer()
        Me.scEntryView1 = New System.Windows.Forms.SplitContainer()
        Me.dgvEntryGroup = New Swimmy.DataGridViewEX()
        Me.lblEntryGroup = New System.Windows.Forms.Label()
        Me.pnlEntryFilterClass = New System.Windows.Forms.Panel()
        Me.cmbEntryFilterClass = New System.Windows.Forms.ComboBox()
        Me.lblEntryFilterClass = New System.Windows.Forms.Label()
        Me.pnlEntryFilterSex = New System.Windows.Forms.Panel()
        Me.cmbEntryFilterSex = New System.Windows.Forms.ComboBox()
        Me.lblEntryFilterSex = New System.Windows.Forms.Label()
        Me.pnlEntryFilterName = New System.Windows.Forms.Panel()
        Me.txtEntryFilterName = New System.Windows.Forms.TextBox()
        Me.lblEntryFilterName = New System.Windows.Forms.Label()
        Me.lblEntryFilter = New System.Windows.Forms.Label()
        Me.dgvEntry = New Swimmy.DataGridViewEX()
        Me.pnlView7 = New System.Windows.Forms.Panel()
        Me.scStandard = New System.Windows.Forms.SplitContainer()
        Me.dgvStandardIndividual = New Swimmy.DataGridViewEX()
        Me.dgvStandardTeam = New Swimmy.DataGridViewEX()
        Me.pnlView8 = New System.Windows.Forms.Panel()
        Me.dgvRecord = New Swimmy.DataGridViewEX()
        Me.pnlView9 = New System.Windows.Forms.Panel()
        Me.scWin = New System.Windows.Forms.SplitContainer()
        Me.scWinView = New System.Windows.Forms.SplitContainer()
        Me.dgvWinStyle = New Swimmy.DataGridViewEX()
        Me.pnlWinFilterGroup = New System.Windows.Forms.Panel()
        Me.cmbWinFilterGroup = New System.Windows.Forms.ComboBox()
        Me.lblWinFilterGroup = New System.Windows.Forms.Label()
        Me.pnlWinFilterClass = New System.Windows.Forms.Panel()
        Me.cmbWinFilterClass = New System.Windows.Forms.ComboBox()
        Me.lblWinFilterClass = New System.Windows.Forms.Label()
        Me.pnlWinFilterSex = New System.Windows.Forms.Panel()
        Me.cmbWinFilterSex = New System.Windows.Forms.ComboBox()
        Me.lblWinFilterSex = New System.Windows.Forms.Label()
        Me.lblWinFilter = New System.Windows.Forms.Label()
        Me.dgvWinMVP = New Swimmy.DataGridViewEX()
        Me.dgvWinNew = New Swimmy.DataGridViewEX()
        Me.dgvWinView = New Swimmy.DataGridViewEX()
        Me.cmsMenuProgram = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiProgramAddSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiProgramInsertSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiProgramDeleteSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsProgramSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiProgramAddMember = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiProgramDeleteMember = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiProgramMoveMember = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsProgramSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiProgramStartList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMenuOrder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiOrderDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMenuRecord = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiRecordValid = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRecordInvalid = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMenuWin = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiWinValid = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWinInvalid = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.pnlMenuFile = New System.Windows.Forms.Panel()
        Me.btnExit = New Swimmy.ButtonEx()
        Me.btnRestore = New Swimmy.ButtonEx()
        Me.btnPrintAward = New Swimmy.ButtonEx()
        Me.btnPrint = New Swimmy.ButtonEx()
        Me.btnOpen = New Swimmy.ButtonEx()
        Me.btnNew = New Swimmy.ButtonEx()
        Me.pnlMenuData = New System.Windows.Forms.Panel()
        Me.btnEntryFile = New Swimmy.ButtonEx()
        Me.btnExport = New Swimmy.ButtonEx()
        Me.btnImport = New Swimmy.ButtonEx()
        Me.btnPaste = New Swimmy.ButtonEx()
        Me.btnCopy = New Swimmy.ButtonEx()
        Me.btnCut = New Swimmy.ButtonEx()
        Me.pnlMenuExe = New System.Windows.Forms.Panel()
        Me.btnFullScreen = New Swimmy.ButtonEx()
        Me.btnScoreboard = New Swimmy.ButtonEx()
        Me.btnExeDeleteAllData = New Swimmy.ButtonEx()
        Me.btnExeCopyEntryTime = New Swimmy.ButtonEx()
        Me.btnExeRanking = New Swimmy.ButtonEx()
        Me.btnExeProgramOrder = New Swimmy.ButtonEx()
        Me.btnExeProgram = New Swimmy.ButtonEx()
        Me.pnlMenuView = New System.Windows.Forms.Panel()
        Me.tlpMenuView = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlMenuHelp = New System.Windows.Forms.Panel()
        Me.btnAbout = New Swimmy.ButtonEx()
        Me.btnHelp = New Swimmy.ButtonEx()
        Me.pnlMenuSetup = New System.Windows.Forms.Panel()
        Me.btnPassword = New Swimmy.ButtonEx()
        Me.btnLicenseKey = New Swimmy.ButtonEx()
        Me.btnSetupRace = New Swimmy.ButtonEx()
        Me.btnSetup = New Swimmy.ButtonEx()
        Me.tlpMenu = New System.Windows.Forms.TableLayoutPanel()
        Me.lblMenu10 = New System.Windows.Forms.Label()
        Me.lblMenu09 = New System.Windows.Forms.Label()
        Me.lblMenu08 = New System.Windows.Forms.Label()
        Me.lblMenu07 = New System.Windows.Forms.Label()
        Me.lblMenu06 = New System.Windows.Forms.Label()
        Me.lblMenu05 = New System.Windows.Forms.Label()
        Me.lblMenu04 = New System.Windows.Forms.Label()
        Me.lblMenu03 = New System.Windows.Forms.Label()
        Me.lblMenu02 = New System.Windows.Forms.Label()
        Me.lblMenu01 = New System.Windows.Forms.Label()
        Me.btnMenu00 = New System.Windows.Forms.Button()
        Me.btnMenu09 = New System.Windows.Forms.Button()
        Me.btnMenu08 = New System.Windows.Forms.Button()
        Me.btnMenu01 = New System.Windows.Forms.Button()
        Me.btnMenu07 = New System.Windows.Forms.Button()
        Me.btnMenu02 = New System.Windows.Forms.Button()
        Me.btnMenu06 = New System.Windows.Forms.Button()
        Me.btnMenu03 = New System.Windows.Forms.Button()
        Me.btnMenu05 = New System.Windows.Forms.Button()
        Me.btnMenu04 = New System.Windows.Forms.Button()
        Me.lblMenu00 = New System.Windows.Forms.Label()
        Me.btnMenu10 = New System.Windows.Forms.Button()
        Me.pnlView10 = New System.Windows.Forms.Panel()
        Me.scSchedule = New System.Windows.Forms.SplitContainer()
        Me.dgvSchedule = New Swimmy.DataGridViewEX()
        Me.dgvScheduleView = New Swimmy.DataGridViewEX()
        Me.msMenu.SuspendLayout()
        Me.pnlView0.SuspendLayout()
        CType(Me.scOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scOrder.Panel1.SuspendLayout()
        Me.scOrder.Panel2.SuspendLayout()
        Me.scOrder.SuspendLayout()
        CType(Me.scOrderView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scOrderView1.Panel1.SuspendLayout()
        Me.scOrderView1.Panel2.SuspendLayout()
        Me.scOrderView1.SuspendLayout()
        CType(Me.dgvOrderGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOrderFilterClassTeam.SuspendLayout()
        Me.pnlOrderFilterClassIndividual.SuspendLayout()
        Me.pnlOrderFilterSex.SuspendLayout()
        Me.pnlOrderFilterName.SuspendLayout()
        CType(Me.scOrderView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scOrderView2.Panel1.SuspendLayout()
        Me.scOrderView2.Panel2.SuspendLayout()
        Me.scOrderView2.SuspendLayout()
        CType(Me.dgvOrderIndividual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvOrderTeam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvOrderStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlView1.SuspendLayout()
        CType(Me.scProgramView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scProgramView1.Panel1.SuspendLayout()
        Me.scProgramView1.Panel2.SuspendLayout()
        Me.scProgramView1.SuspendLayout()
        CType(Me.scProgramView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scProgramView2.Panel1.SuspendLayout()
        Me.scProgramView2.Panel2.SuspendLayout()
        Me.scProgramView2.SuspendLayout()
        CType(Me.dgvProgramEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvProgramSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgramSearch.SuspendLayout()
        Me.pnlProgramSearchControl.SuspendLayout()
        Me.pnlProgramEdit.SuspendLayout()
        Me.pnlProgramEditControl.SuspendLayout()
        CType(Me.scProgramView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scProgramView3.Panel1.SuspendLayout()
        Me.scProgramView3.Panel2.SuspendLayout()
        Me.scProgramView3.SuspendLayout()
        CType(Me.dgvProgramRace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scProgramView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scProgramView4.Panel1.SuspendLayout()
        Me.scProgramView4.Panel2.SuspendLayout()
        Me.scProgramView4.SuspendLayout()
        CType(Me.dgvProgramLap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvProgramTeam, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgramScoreboard.SuspendLayout()
        Me.pnlProgramScoreboard2.SuspendLayout()
        CType(Me.dgvProgramScoreboard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgramScoreboard1.SuspendLayout()
        Me.pnlProgramScoreboard4.SuspendLayout()
        CType(Me.pbProgramScoreboard2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbProgramScoreboard1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgramScoreboard3.SuspendLayout()
        CType(Me.dgvProgramFullScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlView2.SuspendLayout()
        CType(Me.scRankingView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scRankingView1.Panel1.SuspendLayout()
        Me.scRankingView1.Panel2.SuspendLayout()
        Me.scRankingView1.SuspendLayout()
        CType(Me.dgvRankingEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRankingView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlView3.SuspendLayout()
        CType(Me.scResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scResult.Panel1.SuspendLayout()
        Me.scResult.Panel2.SuspendLayout()
        Me.scResult.SuspendLayout()
        CType(Me.scResultView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scResultView1.Panel1.SuspendLayout()
        Me.scResultView1.Panel2.SuspendLayout()
        Me.scResultView1.SuspendLayout()
        CType(Me.dgvResultGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlResultFilterClassTeam.SuspendLayout()
        Me.pnlResultFilterClassIndividual.SuspendLayout()
        Me.pnlResultFilterSex.SuspendLayout()
        Me.pnlResultFilterName.SuspendLayout()
        CType(Me.scResultView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scResultView3.Panel1.SuspendLayout()
        Me.scResultView3.Panel2.SuspendLayout()
        Me.scResultView3.SuspendLayout()
        CType(Me.scResultView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scResultView2.Panel1.SuspendLayout()
        Me.scResultView2.Panel2.SuspendLayout()
        Me.scResultView2.SuspendLayout()
        CType(Me.dgvResultIndividual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvResultTeam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scResultView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scResultView4.Panel1.SuspendLayout()
        Me.scResultView4.Panel2.SuspendLayout()
        Me.scResultView4.SuspendLayout()
        CType(Me.dgvResultRace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvResultLap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvResultStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlView4.SuspendLayout()
        CType(Me.dgvTeamView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlView5.SuspendLayout()
        CType(Me.scLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scLevel.Panel1.SuspendLayout()
        Me.scLevel.Panel2.SuspendLayout()
        Me.scLevel.SuspendLayout()
        CType(Me.dgvLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevelView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlView6.SuspendLayout()
        CType(Me.scEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scEntry.Panel1.SuspendLayout()
        Me.scEntry.Panel2.SuspendLayout()
        Me.scEntry.SuspendLayout()
        CType(Me.scEntryView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scEntryView1.Panel1.SuspendLayout()
        Me.scEntryView1.Panel2.SuspendLayout()
        Me.scEntryView1.SuspendLayout()
        CType(Me.dgvEntryGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEntryFilterClass.SuspendLayout()
        Me.pnlEntryFilterSex.SuspendLayout()
        Me.pnlEntryFilterName.SuspendLayout()
        CType(Me.dgvEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlView7.SuspendLayout()
        CType(Me.scStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scStandard.Panel1.SuspendLayout()
        Me.scStandard.Panel2.SuspendLayout()
        Me.scStandard.SuspendLayout()
        CType(Me.dgvStandardIndividual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvStandardTeam, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlView8.SuspendLayout()
        CType(Me.dgvRecord, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlView9.SuspendLayout()
        CType(Me.scWin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scWin.Panel1.SuspendLayout()
        Me.scWin.Panel2.SuspendLayout()
        Me.scWin.SuspendLayout()
        CType(Me.scWinView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scWinView.Panel1.SuspendLayout()
        Me.scWinView.Panel2.SuspendLayout()
        Me.scWinView.SuspendLayout()
        CType(Me.dgvWinStyle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlWinFilterGroup.SuspendLayout()
        Me.pnlWinFilterClass.SuspendLayout()
        Me.pnlWinFilterSex.SuspendLayout()
        CType(Me.dgvWinMVP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvWinNew, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvWinView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsMenuProgram.SuspendLayout()
        Me.cmsMenuOrder.SuspendLayout()
        Me.cmsMenuRecord.SuspendLayout()
        Me.cmsMenuWin.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.pnlMenuFile.SuspendLayout()
        Me.pnlMenuData.SuspendLayout()
        Me.pnlMenuExe.SuspendLayout()
        Me.pnlMenuView.SuspendLayout()
        Me.pnlMenuHelp.SuspendLayout()
        Me.pnlMenuSetup.SuspendLayout()
        Me.tlpMenu.SuspendLayout()
        Me.pnlView10.SuspendLayout()
        CType(Me.scSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scSchedule.Panel1.SuspendLayout()
        Me.scSchedule.Panel2.SuspendLayout()
        Me.scSchedule.SuspendLayout()
        CType(Me.dgvSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvScheduleView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'msMenu
        '
        Me.msMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFile, Me.miData, Me.miExe, Me.miSetup, Me.miView, Me.miHelp, Me.tscbSelectView})
        Me.msMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.msMenu.Location = New System.Drawing.Point(0, 0)
        Me.msMenu.Name = "msMenu"
        Me.msMenu.Size = New System.Drawing.Size(590, 24)
        Me.msMenu.Stretch = False
        Me.msMenu.TabIndex = 10
        '
        'miFile
        '
        Me.miFile.Name = "miFile"
        Me.miFile.Size = New System.Drawing.Size(67, 20)
        Me.miFile.Text = "ファイル(&F)"
        '
        'miData
        '
        Me.miData.Name = "miData"
        Me.miData.Size = New System.Drawing.Size(61, 20)
        Me.miData.Text = "データ(&D)"
        '
        'miExe
        '
        Me.miExe.Name = "miExe"
        Me.miExe.Size = New System.Drawing.Size(57, 20)
        Me.miExe.Text = "実行(&E)"
        '
        'miSetup
        '
        Me.miSetup.Name = "miSetup"
        Me.miSetup.Size = New System.Drawing.Size(57, 20)
        Me.miSetup.Text = "設定(&S)"
        '
        'miView
        '
        Me.miView.Name = "miView"
        Me.miView.Size = New System.Drawing.Size(58, 20)
        Me.miView.Text = "表示(&V)"
        '
        'miHelp
        '
        Me.miHelp.Name = "miHelp"
        Me.miHelp.Size = New System.Drawing.Size(65, 20)
        Me.miHelp.Text = "ヘルプ(&H)"
        '
        'tscbSelectView
        '
        Me.tscbSelectView.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tscbSelectView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbSelectView.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.tscbSelectView.Name = "tscbSelectView"
        Me.tscbSelectView.Size = New System.Drawing.Size(150, 23)
        Me.tscbSelectView.Visible = False
        '
        'pnlView0
        '
        Me.pnlView0.Controls.Add(Me.scOrder)
        Me.pnlView0.Controls.Add(Me.dgvOrderStandard)
        Me.pnlView0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView0.Location = New System.Drawing.Point(0, 94)
        Me.pnlView0.Name = "pnlView0"
        Me.pnlView0.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView0.TabIndex = 12
        Me.pnlView0.Visible = False
        '
        'scOrder
        '
        Me.scOrder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scOrder.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scOrder.Location = New System.Drawing.Point(0, 0)
        Me.scOrder.Name = "scOrder"
        '
        'scOrder.Panel1
        '
        Me.scOrder.Panel1.Controls.Add(Me.scOrderView1)
        '
        'scOrder.Panel2
        '
        Me.scOrder.Panel2.Controls.Add(Me.scOrderView2)
        Me.scOrder.Size = New System.Drawing.Size(1384, 496)
        Me.scOrder.SplitterDistance = 250
        Me.scOrder.TabIndex = 0
        '
        'scOrderView1
        '
        Me.scOrderView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scOrderView1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scOrderView1.Location = New System.Drawing.Point(0, 0)
        Me.scOrderView1.Name = "scOrderView1"
        Me.scOrderView1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scOrderView1.Panel1
        '
        Me.scOrderView1.Panel1.Controls.Add(Me.dgvOrderGroup)
        Me.scOrderView1.Panel1.Controls.Add(Me.lblOrderGroup)
        '
        'scOrderView1.Panel2
        '
        Me.scOrderView1.Panel2.Controls.Add(Me.pnlOrderFilterClassTeam)
        Me.scOrderView1.Panel2.Controls.Add(Me.pnlOrderFilterClassIndividual)
        Me.scOrderView1.Panel2.Controls.Add(Me.pnlOrderFilterSex)
        Me.scOrderView1.Panel2.Controls.Add(Me.pnlOrderFilterName)
        Me.scOrderView1.Panel2.Controls.Add(Me.lblOrderFilter)
        Me.scOrderView1.Size = New System.Drawing.Size(250, 496)
        Me.scOrderView1.SplitterDistance = 300
        Me.scOrderView1.TabIndex = 1
        '
        'dgvOrderGroup
        '
        Me.dgvOrderGroup.AllowUserToResizeColumns = False
        Me.dgvOrderGroup.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvOrderGroup.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvOrderGroup.CellMoveVertical = False
        Me.dgvOrderGroup.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderGroup.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvOrderGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderGroup.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvOrderGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOrderGroup.FilterOrderClass = ""
        Me.dgvOrderGroup.FilterOrderSex = ""
        Me.dgvOrderGroup.Location = New System.Drawing.Point(0, 32)
        Me.dgvOrderGroup.MultiSelect = False
        Me.dgvOrderGroup.Name = "dgvOrderGroup"
        Me.dgvOrderGroup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvOrderGroup.RowIndexPaint = True
        Me.dgvOrderGroup.RowTemplate.Height = 21
        Me.dgvOrderGroup.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOrderGroup.ShowEditingIcon = False
        Me.dgvOrderGroup.Size = New System.Drawing.Size(250, 268)
        Me.dgvOrderGroup.TabIndex = 21
        '
        'lblOrderGroup
        '
        Me.lblOrderGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOrderGroup.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOrderGroup.ForeColor = System.Drawing.Color.Black
        Me.lblOrderGroup.Image = My.Resources.Resources.Banner
        Me.lblOrderGroup.Location = New System.Drawing.Point(0, 0)
        Me.lblOrderGroup.Name = "lblOrderGroup"
        Me.lblOrderGroup.Size = New System.Drawing.Size(250, 32)
        Me.lblOrderGroup.TabIndex = 20
        Me.lblOrderGroup.Text = "所　属"
        Me.lblOrderGroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlOrderFilterClassTeam
        '
        Me.pnlOrderFilterClassTeam.Controls.Add(Me.cmbOrderFilterClassTeam)
        Me.pnlOrderFilterClassTeam.Controls.Add(Me.lblOrderFilterClassTeam)
        Me.pnlOrderFilterClassTeam.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOrderFilterClassTeam.Location = New System.Drawing.Point(0, 143)
        Me.pnlOrderFilterClassTeam.Name = "pnlOrderFilterClassTeam"
        Me.pnlOrderFilterClassTeam.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlOrderFilterClassTeam.Size = New System.Drawing.Size(250, 37)
        Me.pnlOrderFilterClassTeam.TabIndex = 24
        '
        'cmbOrderFilterClassTeam
        '
        Me.cmbOrderFilterClassTeam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbOrderFilterClassTeam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOrderFilterClassTeam.FormattingEnabled = True
        Me.cmbOrderFilterClassTeam.Location = New System.Drawing.Point(78, 8)
        Me.cmbOrderFilterClassTeam.Name = "cmbOrderFilterClassTeam"
        Me.cmbOrderFilterClassTeam.Size = New System.Drawing.Size(168, 20)
        Me.cmbOrderFilterClassTeam.TabIndex = 22
        '
        'lblOrderFilterClassTeam
        '
        Me.lblOrderFilterClassTeam.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblOrderFilterClassTeam.Location = New System.Drawing.Point(4, 8)
        Me.lblOrderFilterClassTeam.Name = "lblOrderFilterClassTeam"
        Me.lblOrderFilterClassTeam.Size = New System.Drawing.Size(74, 21)
        Me.lblOrderFilterClassTeam.TabIndex = 23
        Me.lblOrderFilterClassTeam.Text = "クラス（団体）"
        Me.lblOrderFilterClassTeam.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlOrderFilterClassIndividual
        '
        Me.pnlOrderFilterClassIndividual.Controls.Add(Me.cmbOrderFilterClassIndividual)
        Me.pnlOrderFilterClassIndividual.Controls.Add(Me.lblOrderFilterClassIndividual)
        Me.pnlOrderFilterClassIndividual.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOrderFilterClassIndividual.Location = New System.Drawing.Point(0, 106)
        Me.pnlOrderFilterClassIndividual.Name = "pnlOrderFilterClassIndividual"
        Me.pnlOrderFilterClassIndividual.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlOrderFilterClassIndividual.Size = New System.Drawing.Size(250, 37)
        Me.pnlOrderFilterClassIndividual.TabIndex = 23
        '
        'cmbOrderFilterClassIndividual
        '
        Me.cmbOrderFilterClassIndividual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbOrderFilterClassIndividual.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOrderFilterClassIndividual.FormattingEnabled = True
        Me.cmbOrderFilterClassIndividual.Location = New System.Drawing.Point(78, 8)
        Me.cmbOrderFilterClassIndividual.Name = "cmbOrderFilterClassIndividual"
        Me.cmbOrderFilterClassIndividual.Size = New System.Drawing.Size(168, 20)
        Me.cmbOrderFilterClassIndividual.TabIndex = 22
        '
        'lblOrderFilterClassIndividual
        '
        Me.lblOrderFilterClassIndividual.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblOrderFilterClassIndividual.Location = New System.Drawing.Point(4, 8)
        Me.lblOrderFilterClassIndividual.Name = "lblOrderFilterClassIndividual"
        Me.lblOrderFilterClassIndividual.Size = New System.Drawing.Size(74, 21)
        Me.lblOrderFilterClassIndividual.TabIndex = 23
        Me.lblOrderFilterClassIndividual.Text = "クラス（個人）"
        Me.lblOrderFilterClassIndividual.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlOrderFilterSex
        '
        Me.pnlOrderFilterSex.Controls.Add(Me.cmbOrderFilterSex)
        Me.pnlOrderFilterSex.Controls.Add(Me.lblOrderFilterSex)
        Me.pnlOrderFilterSex.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOrderFilterSex.Location = New System.Drawing.Point(0, 69)
        Me.pnlOrderFilterSex.Name = "pnlOrderFilterSex"
        Me.pnlOrderFilterSex.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlOrderFilterSex.Size = New System.Drawing.Size(250, 37)
        Me.pnlOrderFilterSex.TabIndex = 22
        '
        'cmbOrderFilterSex
        '
        Me.cmbOrderFilterSex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbOrderFilterSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOrderFilterSex.FormattingEnabled = True
        Me.cmbOrderFilterSex.Location = New System.Drawing.Point(78, 8)
        Me.cmbOrderFilterSex.Name = "cmbOrderFilterSex"
        Me.cmbOrderFilterSex.Size = New System.Drawing.Size(168, 20)
        Me.cmbOrderFilterSex.TabIndex = 22
        '
        'lblOrderFilterSex
        '
        Me.lblOrderFilterSex.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblOrderFilterSex.Location = New System.Drawing.Point(4, 8)
        Me.lblOrderFilterSex.Name = "lblOrderFilterSex"
        Me.lblOrderFilterSex.Size = New System.Drawing.Size(74, 21)
        Me.lblOrderFilterSex.TabIndex = 23
        Me.lblOrderFilterSex.Text = "性別"
        Me.lblOrderFilterSex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlOrderFilterName
        '
        Me.pnlOrderFilterName.Controls.Add(Me.txtOrderFilterName)
        Me.pnlOrderFilterName.Controls.Add(Me.lblOrderFilterName)
        Me.pnlOrderFilterName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOrderFilterName.Location = New System.Drawing.Point(0, 32)
        Me.pnlOrderFilterName.Name = "pnlOrderFilterName"
        Me.pnlOrderFilterName.Padding = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.pnlOrderFilterName.Size = New System.Drawing.Size(250, 37)
        Me.pnlOrderFilterName.TabIndex = 21
        '
        'txtOrderFilterName
        '
        Me.txtOrderFilterName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOrderFilterName.Location = New System.Drawing.Point(78, 8)
        Me.txtOrderFilterName.Name = "txtOrderFilterName"
        Me.txtOrderFilterName.Size = New System.Drawing.Size(168, 19)
        Me.txtOrderFilterName.TabIndex = 20
        '
        'lblOrderFilterName
        '
        Me.lblOrderFilterName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblOrderFilterName.Location = New System.Drawing.Point(4, 8)
        Me.lblOrderFilterName.Name = "lblOrderFilterName"
        Me.lblOrderFilterName.Size = New System.Drawing.Size(74, 21)
        Me.lblOrderFilterName.TabIndex = 23
        Me.lblOrderFilterName.Text = "氏名(ﾌﾘｶﾞﾅ)"
        Me.lblOrderFilterName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOrderFilter
        '
        Me.lblOrderFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOrderFilter.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOrderFilter.ForeColor = System.Drawing.Color.Black
        Me.lblOrderFilter.Image = My.Resources.Resources.Banner
        Me.lblOrderFilter.Location = New System.Drawing.Point(0, 0)
        Me.lblOrderFilter.Name = "lblOrderFilter"
        Me.lblOrderFilter.Size = New System.Drawing.Size(250, 32)
        Me.lblOrderFilter.TabIndex = 19
        Me.lblOrderFilter.Text = "フ ィ ル タ"
        Me.lblOrderFilter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'scOrderView2
        '
        Me.scOrderView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scOrderView2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scOrderView2.Location = New System.Drawing.Point(0, 0)
        Me.scOrderView2.Name = "scOrderView2"
        Me.scOrderView2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scOrderView2.Panel1
        '
        Me.scOrderView2.Panel1.Controls.Add(Me.dgvOrderIndividual)
        '
        'scOrderView2.Panel2
        '
        Me.scOrderView2.Panel2.Controls.Add(Me.dgvOrderTeam)
        Me.scOrderView2.Size = New System.Drawing.Size(1130, 496)
        Me.scOrderView2.SplitterDistance = 292
        Me.scOrderView2.TabIndex = 19
        '
        'dgvOrderIndividual
        '
        Me.dgvOrderIndividual.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvOrderIndividual.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvOrderIndividual.CellMoveVertical = False
        Me.dgvOrderIndividual.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderIndividual.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvOrderIndividual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderIndividual.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvOrderIndividual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOrderIndividual.FilterOrderClass = ""
        Me.dgvOrderIndividual.FilterOrderSex = ""
        Me.dgvOrderIndividual.Location = New System.Drawing.Point(0, 0)
        Me.dgvOrderIndividual.MultiSelect = False
        Me.dgvOrderIndividual.Name = "dgvOrderIndividual"
        Me.dgvOrderIndividual.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvOrderIndividual.RowIndexPaint = True
        Me.dgvOrderIndividual.RowTemplate.Height = 21
        Me.dgvOrderIndividual.ShowEditingIcon = False
        Me.dgvOrderIndividual.Size = New System.Drawing.Size(1130, 292)
        Me.dgvOrderIndividual.TabIndex = 18
        '
        'dgvOrderTeam
        '
        Me.dgvOrderTeam.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvOrderTeam.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvOrderTeam.CellMoveVertical = False
        Me.dgvOrderTeam.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderTeam.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvOrderTeam.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderTeam.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvOrderTeam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOrderTeam.FilterOrderClass = ""
        Me.dgvOrderTeam.FilterOrderSex = ""
        Me.dgvOrderTeam.Location = New System.Drawing.Point(0, 0)
        Me.dgvOrderTeam.MultiSelect = False
        Me.dgvOrderTeam.Name = "dgvOrderTeam"
        Me.dgvOrderTeam.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvOrderTeam.RowIndexPaint = True
        Me.dgvOrderTeam.RowTemplate.Height = 21
        Me.dgvOrderTeam.ShowEditingIcon = False
        Me.dgvOrderTeam.Size = New System.Drawing.Size(1130, 200)
        Me.dgvOrderTeam.TabIndex = 19
        '
        'dgvOrderStandard
        '
        Me.dgvOrderStandard.AllowUserToAddRows = False
        Me.dgvOrderStandard.AllowUserToDeleteRows = False
        Me.dgvOrderStandard.AllowUserToResizeRows = False
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvOrderStandard.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvOrderStandard.CellMoveVertical = False
        Me.dgvOrderStandard.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderStandard.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvOrderStandard.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderStandard.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgvOrderStandard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOrderStandard.FilterOrderClass = ""
        Me.dgvOrderStandard.FilterOrderSex = ""
        Me.dgvOrderStandard.Location = New System.Drawing.Point(0, 0)
        Me.dgvOrderStandard.MultiSelect = False
        Me.dgvOrderStandard.Name = "dgvOrderStandard"
        Me.dgvOrderStandard.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvOrderStandard.RowIndexPaint = True
        Me.dgvOrderStandard.RowTemplate.Height = 21
        Me.dgvOrderStandard.ShowEditingIcon = False
        Me.dgvOrderStandard.Size = New System.Drawing.Size(1384, 496)
        Me.dgvOrderStandard.TabIndex = 21
        '
        'pnlView1
        '
        Me.pnlView1.Controls.Add(Me.scProgramView1)
        Me.pnlView1.Controls.Add(Me.pnlProgramScoreboard)
        Me.pnlView1.Controls.Add(Me.dgvProgramFullScreen)
        Me.pnlView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView1.Location = New System.Drawing.Point(0, 94)
        Me.pnlView1.Name = "pnlView1"
        Me.pnlView1.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView1.TabIndex = 13
        Me.pnlView1.Visible = False
        '
        'scProgramView1
        '
        Me.scProgramView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scProgramView1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scProgramView1.Location = New System.Drawing.Point(0, 0)
        Me.scProgramView1.Name = "scProgramView1"
        '
        'scProgramView1.Panel1
        '
        Me.scProgramView1.Panel1.Controls.Add(Me.scProgramView2)
        Me.scProgramView1.Panel1.Controls.Add(Me.pnlProgramSearch)
        Me.scProgramView1.Panel1.Controls.Add(Me.pnlProgramEdit)
        '
        'scProgramView1.Panel2
        '
        Me.scProgramView1.Panel2.Controls.Add(Me.scProgramView3)
        Me.scProgramView1.Size = New System.Drawing.Size(1384, 496)
        Me.scProgramView1.SplitterDistance = 400
        Me.scProgramView1.TabIndex = 1
        '
        'scProgramView2
        '
        Me.scProgramView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scProgramView2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scProgramView2.Location = New System.Drawing.Point(0, 0)
        Me.scProgramView2.Name = "scProgramView2"
        '
        'scProgramView2.Panel1
        '
        Me.scProgramView2.Panel1.Controls.Add(Me.dgvProgramEvent)
        '
        'scProgramView2.Panel2
        '
        Me.scProgramView2.Panel2.Controls.Add(Me.dgvProgramSet)
        Me.scProgramView2.Size = New System.Drawing.Size(400, 224)
        Me.scProgramView2.SplitterDistance = 300
        Me.scProgramView2.TabIndex = 19
        '
        'dgvProgramEvent
        '
        Me.dgvProgramEvent.AllowUserToAddRows = False
        Me.dgvProgramEvent.AllowUserToDeleteRows = False
        Me.dgvProgramEvent.AllowUserToResizeColumns = False
        Me.dgvProgramEvent.AllowUserToResizeRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvProgramEvent.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvProgramEvent.CellMoveVertical = False
        Me.dgvProgramEvent.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramEvent.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.dgvProgramEvent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramEvent.DefaultCellStyle = DataGridViewCellStyle15
        Me.dgvProgramEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProgramEvent.FilterOrderClass = ""
        Me.dgvProgramEvent.FilterOrderSex = ""
        Me.dgvProgramEvent.Location = New System.Drawing.Point(0, 0)
        Me.dgvProgramEvent.MultiSelect = False
        Me.dgvProgramEvent.Name = "dgvProgramEvent"
        Me.dgvProgramEvent.ReadOnly = True
        Me.dgvProgramEvent.RowHeadersVisible = False
        Me.dgvProgramEvent.RowIndexPaint = True
        Me.dgvProgramEvent.RowTemplate.Height = 21
        Me.dgvProgramEvent.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProgramEvent.ShowEditingIcon = False
        Me.dgvProgramEvent.Size = New System.Drawing.Size(300, 224)
        Me.dgvProgramEvent.TabIndex = 19
        '
        'dgvProgramSet
        '
        Me.dgvProgramSet.AllowUserToAddRows = False
        Me.dgvProgramSet.AllowUserToDeleteRows = False
        Me.dgvProgramSet.AllowUserToResizeRows = False
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvProgramSet.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle16
        Me.dgvProgramSet.CellMoveVertical = False
        Me.dgvProgramSet.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramSet.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.dgvProgramSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProgramSet.DefaultCellStyle = DataGridViewCellStyle18
        Me.dgvProgramSet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProgramSet.FilterOrderClass = ""
        Me.dgvProgramSet.FilterOrderSex = ""
        Me.dgvProgramSet.Location = New System.Drawing.Point(0, 0)
        Me.dgvProgramSet.MultiSelect = False
        Me.dgvProgramSet.Name = "dgvProgramSet"
        Me.dgvProgramSet.ReadOnly = True
        Me.dgvProgramSet.RowHeadersVisible = False
        Me.dgvProgramSet.RowIndexPaint = True
        Me.dgvProgramSet.RowTemplate.Height = 21
        Me.dgvProgramSet.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProgramSet.ShowEditingIcon = False
        Me.dgvProgramSet.Size = New System.Drawing.Size(96, 224)
        Me.dgvProgramSet.TabIndex = 19
        '
        'pnlProgramSearch
        '
        Me.pnlProgramSearch.Controls.Add(Me.pnlProgramSearchControl)
        Me.pnlProgramSearch.Controls.Add(Me.lblProgramSearch)
        Me.pnlProgramSearch.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlProgramSearch.Location = New System.Drawing.Point(0, 224)
        Me.pnlProgramSearch.Name = "pnlProgramSearch"
        Me.pnlProgramSearch.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.pnlProgramSearch.Size = New System.Drawing.Size(400, 81)
        Me.pnlProgramSearch.TabIndex = 108
        '
        'pnlProgramSearchControl
        '
        Me.pnlProgramSearchControl.Controls.Add(Me.lblProgramSearch2)
        Me.pnlProgramSearchControl.Controls.Add(Me.txtProgramSearch)
        Me.pnlProgramSearchControl.Controls.Add(Me.btnProgramSearch)
        Me.pnlProgramSearchControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProgramSearchControl.Location = New System.Drawing.Point(0, 37)
        Me.pnlProgramSearchControl.Name = "pnlProgramSearchControl"
        Me.pnlProgramSearchControl.Size = New System.Drawing.Size(400, 39)
        Me.pnlProgramSearchControl.TabIndex = 113
        '
        'lblProgramSearch2
        '
        Me.lblProgramSearch2.AutoSize = True
        Me.lblProgramSearch2.Location = New System.Drawing.Point(10, 13)
        Me.lblProgramSearch2.Name = "lblProgramSearch2"
        Me.lblProgramSearch2.Size = New System.Drawing.Size(68, 12)
        Me.lblProgramSearch2.TabIndex = 20
        Me.lblProgramSearch2.Text = "氏名(ﾌﾘｶﾞﾅ)"
        '
        'txtProgramSearch
        '
        Me.txtProgramSearch.Location = New System.Drawing.Point(84, 10)
        Me.txtProgramSearch.Name = "txtProgramSearch"
        Me.txtProgramSearch.Size = New System.Drawing.Size(219, 19)
        Me.txtProgramSearch.TabIndex = 20
        '
        'btnProgramSearch
        '
        Me.btnProgramSearch.Location = New System.Drawing.Point(309, 10)
        Me.btnProgramSearch.Name = "btnProgramSearch"
        Me.btnProgramSearch.Size = New System.Drawing.Size(80, 19)
        Me.btnProgramSearch.TabIndex = 112
        Me.btnProgramSearch.Text = "検索(&S)"
        Me.btnProgramSearch.UseVisualStyleBackColor = True
        '
        'lblProgramSearch
        '
        Me.lblProgramSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblProgramSearch.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblProgramSearch.Image = My.Resources.Resources.Banner
        Me.lblProgramSearch.Location = New System.Drawing.Point(0, 5)
        Me.lblProgramSearch.Name = "lblProgramSearch"
        Me.lblProgramSearch.Size = New System.Drawing.Size(400, 32)
        Me.lblProgramSearch.TabIndex = 107
        Me.lblProgramSearch.Text = "検　索"
        Me.lblProgramSearch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlProgramEdit
        '
        Me.pnlProgramEdit.Controls.Add(Me.pnlProgramEditControl)
        Me.pnlProgramEdit.Controls.Add(Me.lblProgramEdit)
        Me.pnlProgramEdit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlProgramEdit.Location = New System.Drawing.Point(0, 305)
        Me.pnlProgramEdit.Name = "pnlProgramEdit"
        Me.pnlProgramEdit.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.pnlProgramEdit.Size = New System.Drawing.Size(400, 191)
        Me.pnlProgramEdit.TabIndex = 109
        '
        'pnlProgramEditControl
        '
        Me.pnlProgramEditControl.Controls.Add(Me.btnAddSet)
        Me.pnlProgramEditControl.Controls.Add(Me.btnDummy6)
        Me.pnlProgramEditControl.Controls.Add(Me.btnDeleteMember)
        Me.pnlProgramEditControl.Controls.Add(Me.btnDummy5)
        Me.pnlProgramEditControl.Controls.Add(Me.btnDeleteSet)
        Me.pnlProgramEditControl.Controls.Add(Me.btnDummy3)
        Me.pnlProgramEditControl.Controls.Add(Me.btnAddMember)
        Me.pnlProgramEditControl.Controls.Add(Me.btnDummy4)
        Me.pnlProgramEditControl.Controls.Add(Me.btnInsertSet)
        Me.pnlProgramEditControl.Controls.Add(Me.btnDummy2)
        Me.pnlProgramEditControl.Controls.Add(Me.btnDummy1)
        Me.pnlProgramEditControl.Controls.Add(Me.btnMoveMember)
        Me.pnlProgramEditControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProgramEditControl.Location = New System.Drawing.Point(0, 37)
        Me.pnlProgramEditControl.Name = "pnlProgramEditControl"
        Me.pnlProgramEditControl.Size = New System.Drawing.Size(400, 149)
        Me.pnlProgramEditControl.TabIndex = 114
        '
        'btnAddSet
        '
        Me.btnAddSet.Location = New System.Drawing.Point(12, 12)
        Me.btnAddSet.Name = "btnAddSet"
        Me.btnAddSet.Size = New System.Drawing.Size(114, 27)
        Me.btnAddSet.TabIndex = 100
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub

End Class
