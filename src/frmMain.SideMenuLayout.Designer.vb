Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim dataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        '
        'tsmiProgramStartList
        '
        Me.tsmiProgramStartList.Size = New System.Drawing.Size(151, 22)
        Me.tsmiProgramStartList.Text = "スタートリスト(&S)"
        '
        'cmsMenuOrder
        '
        Me.cmsMenuOrder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOrderDelete})
        Me.cmsMenuOrder.Name = "cmsMenu"
        Me.cmsMenuOrder.Size = New System.Drawing.Size(114, 26)
        '
        'tsmiOrderDelete
        '
        Me.tsmiOrderDelete.Name = "tsmiOrderDelete"
        Me.tsmiOrderDelete.Size = New System.Drawing.Size(113, 22)
        Me.tsmiOrderDelete.Text = "削除(&R)"
        '
        'cmsMenuRecord
        '
        Me.cmsMenuRecord.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiRecordValid, Me.tsmiRecordInvalid})
        Me.cmsMenuRecord.Name = "cmsMenu"
        Me.cmsMenuRecord.Size = New System.Drawing.Size(143, 48)
        '
        'tsmiRecordValid
        '
        Me.tsmiRecordValid.Name = "tsmiRecordValid"
        Me.tsmiRecordValid.Size = New System.Drawing.Size(142, 22)
        Me.tsmiRecordValid.Text = "すべて有効(&V)"
        '
        'tsmiRecordInvalid
        '
        Me.tsmiRecordInvalid.Name = "tsmiRecordInvalid"
        Me.tsmiRecordInvalid.Size = New System.Drawing.Size(142, 22)
        Me.tsmiRecordInvalid.Text = "すべて除外(&I)"
        '
        'cmsMenuWin
        '
        Me.cmsMenuWin.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiWinValid, Me.tsmiWinInvalid})
        Me.cmsMenuWin.Name = "cmsMenu"
        Me.cmsMenuWin.Size = New System.Drawing.Size(163, 48)
        '
        'tsmiWinValid
        '
        Me.tsmiWinValid.Name = "tsmiWinValid"
        Me.tsmiWinValid.Size = New System.Drawing.Size(162, 22)
        Me.tsmiWinValid.Text = "すべて認定(&V)"
        '
        'tsmiWinInvalid
        '
        Me.tsmiWinInvalid.Name = "tsmiWinInvalid"
        Me.tsmiWinInvalid.Size = New System.Drawing.Size(162, 22)
        Me.tsmiWinInvalid.Text = "すべて認定不可(&I)"
        '
        'pnlMenu
        '
        Me.pnlMenu.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlMenu.Controls.Add(Me.pnlMenuFile)
        Me.pnlMenu.Controls.Add(Me.pnlMenuData)
        Me.pnlMenu.Controls.Add(Me.pnlMenuExe)
        Me.pnlMenu.Controls.Add(Me.pnlMenuView)
        Me.pnlMenu.Controls.Add(Me.pnlMenuHelp)
        Me.pnlMenu.Controls.Add(Me.pnlMenuSetup)
        Me.pnlMenu.Controls.Add(Me.msMenu)
        Me.pnlMenu.Controls.Add(Me.tlpMenu)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(1384, 94)
        Me.pnlMenu.TabIndex = 24
        '
        'pnlMenuFile
        '
        Me.pnlMenuFile.Controls.Add(Me.btnExit)
        Me.pnlMenuFile.Controls.Add(Me.btnRestore)
        Me.pnlMenuFile.Controls.Add(Me.btnPrintAward)
        Me.pnlMenuFile.Controls.Add(Me.btnPrint)
        Me.pnlMenuFile.Controls.Add(Me.btnOpen)
        Me.pnlMenuFile.Controls.Add(Me.btnNew)
        Me.pnlMenuFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuFile.Location = New System.Drawing.Point(0, 24)
        Me.pnlMenuFile.Name = "pnlMenuFile"
        Me.pnlMenuFile.Size = New System.Drawing.Size(590, 70)
        Me.pnlMenuFile.TabIndex = 29
        Me.pnlMenuFile.Visible = False
        '
        'btnExit
        '
        Me.btnExit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExit.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExit.Image = My.Resources.Resources.iconExit
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.Location = New System.Drawing.Point(400, 0)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnExit.Size = New System.Drawing.Size(80, 70)
        Me.btnExit.TabIndex = 18
        Me.btnExit.TabStop = False
        Me.btnExit.Text = "終了"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'btnRestore
        '
        Me.btnRestore.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnRestore.BackColor = System.Drawing.Color.Transparent
        Me.btnRestore.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRestore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRestore.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRestore.Image = My.Resources.Resources.iconRestore
        Me.btnRestore.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRestore.Location = New System.Drawing.Point(320, 0)
        Me.btnRestore.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnRestore.Size = New System.Drawing.Size(80, 70)
        Me.btnRestore.TabIndex = 17
        Me.btnRestore.TabStop = False
        Me.btnRestore.Text = "復元"
        Me.btnRestore.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRestore.UseVisualStyleBackColor = False
        '
        'btnPrintAward
        '
        Me.btnPrintAward.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPrintAward.BackColor = System.Drawing.Color.Transparent
        Me.btnPrintAward.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPrintAward.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrintAward.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPrintAward.Image = My.Resources.Resources.iconPrintAward
        Me.btnPrintAward.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPrintAward.Location = New System.Drawing.Point(240, 0)
        Me.btnPrintAward.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPrintAward.Name = "btnPrintAward"
        Me.btnPrintAward.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnPrintAward.Size = New System.Drawing.Size(80, 70)
        Me.btnPrintAward.TabIndex = 16
        Me.btnPrintAward.TabStop = False
        Me.btnPrintAward.Text = "賞状印刷"
        Me.btnPrintAward.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPrintAward.UseVisualStyleBackColor = False
        '
        'btnPrint
        '
        Me.btnPrint.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPrint.BackColor = System.Drawing.Color.Transparent
        Me.btnPrint.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPrint.Image = My.Resources.Resources.iconPrint
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPrint.Location = New System.Drawing.Point(160, 0)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnPrint.Size = New System.Drawing.Size(80, 70)
        Me.btnPrint.TabIndex = 14
        Me.btnPrint.TabStop = False
        Me.btnPrint.Text = "印刷"
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'btnOpen
        '
        Me.btnOpen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOpen.BackColor = System.Drawing.Color.Transparent
        Me.btnOpen.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOpen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOpen.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOpen.Image = My.Resources.Resources.iconOpen
        Me.btnOpen.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOpen.Location = New System.Drawing.Point(80, 0)
        Me.btnOpen.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnOpen.Size = New System.Drawing.Size(80, 70)
        Me.btnOpen.TabIndex = 15
        Me.btnOpen.TabStop = False
        Me.btnOpen.Text = "開く"
        Me.btnOpen.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOpen.UseVisualStyleBackColor = False
        '
        'btnNew
        '
        Me.btnNew.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnNew.BackColor = System.Drawing.Color.Transparent
        Me.btnNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNew.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnNew.Image = My.Resources.Resources.iconNew
        Me.btnNew.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNew.Location = New System.Drawing.Point(0, 0)
        Me.btnNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnNew.Size = New System.Drawing.Size(80, 70)
        Me.btnNew.TabIndex = 12
        Me.btnNew.TabStop = False
        Me.btnNew.Text = "新規作成"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNew.UseVisualStyleBackColor = False
        '
        'pnlMenuData
        '
        Me.pnlMenuData.Controls.Add(Me.btnEntryFile)
        Me.pnlMenuData.Controls.Add(Me.btnExport)
        Me.pnlMenuData.Controls.Add(Me.btnImport)
        Me.pnlMenuData.Controls.Add(Me.btnPaste)
        Me.pnlMenuData.Controls.Add(Me.btnCopy)
        Me.pnlMenuData.Controls.Add(Me.btnCut)
        Me.pnlMenuData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuData.Location = New System.Drawing.Point(0, 24)
        Me.pnlMenuData.Name = "pnlMenuData"
        Me.pnlMenuData.Size = New System.Drawing.Size(590, 70)
        Me.pnlMenuData.TabIndex = 25
        Me.pnlMenuData.Visible = False
        '
        'btnEntryFile
        '
        Me.btnEntryFile.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnEntryFile.BackColor = System.Drawing.Color.Transparent
        Me.btnEntryFile.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEntryFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEntryFile.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEntryFile.Image = My.Resources.Resources.iconEntryFile
        Me.btnEntryFile.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEntryFile.Location = New System.Drawing.Point(400, 0)
        Me.btnEntryFile.Margin = New System.Windows.Forms.Padding(0)
        Me.btnEntryFile.Name = "btnEntryFile"
        Me.btnEntryFile.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnEntryFile.Size = New System.Drawing.Size(80, 70)
        Me.btnEntryFile.TabIndex = 24
        Me.btnEntryFile.TabStop = False
        Me.btnEntryFile.Text = "エントリー作成"
        Me.btnEntryFile.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEntryFile.UseVisualStyleBackColor = False
        '
        'btnExport
        '
        Me.btnExport.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnExport.BackColor = System.Drawing.Color.Transparent
        Me.btnExport.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExport.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExport.Image = My.Resources.Resources.iconExport
        Me.btnExport.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExport.Location = New System.Drawing.Point(320, 0)
        Me.btnExport.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnExport.Size = New System.Drawing.Size(80, 70)
        Me.btnExport.TabIndex = 23
        Me.btnExport.TabStop = False
        Me.btnExport.Text = "エクスポート"
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExport.UseVisualStyleBackColor = False
        '
        'btnImport
        '
        Me.btnImport.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnImport.BackColor = System.Drawing.Color.Transparent
        Me.btnImport.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImport.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnImport.Image = My.Resources.Resources.iconImport
        Me.btnImport.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnImport.Location = New System.Drawing.Point(240, 0)
        Me.btnImport.Margin = New System.Windows.Forms.Padding(0)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnImport.Size = New System.Drawing.Size(80, 70)
        Me.btnImport.TabIndex = 22
        Me.btnImport.TabStop = False
        Me.btnImport.Text = "インポート"
        Me.btnImport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnImport.UseVisualStyleBackColor = False
        '
        'btnPaste
        '
        Me.btnPaste.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPaste.BackColor = System.Drawing.Color.Transparent
        Me.btnPaste.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPaste.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPaste.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPaste.Image = My.Resources.Resources.iconPaste
        Me.btnPaste.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPaste.Location = New System.Drawing.Point(160, 0)
        Me.btnPaste.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnPaste.Size = New System.Drawing.Size(80, 70)
        Me.btnPaste.TabIndex = 20
        Me.btnPaste.TabStop = False
        Me.btnPaste.Text = "貼り付け"
        Me.btnPaste.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPaste.UseVisualStyleBackColor = False
        '
        'btnCopy
        '
        Me.btnCopy.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCopy.BackColor = System.Drawing.Color.Transparent
        Me.btnCopy.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCopy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCopy.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCopy.Image = My.Resources.Resources.iconCopy
        Me.btnCopy.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCopy.Location = New System.Drawing.Point(80, 0)
        Me.btnCopy.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnCopy.Size = New System.Drawing.Size(80, 70)
        Me.btnCopy.TabIndex = 21
        Me.btnCopy.TabStop = False
        Me.btnCopy.Text = "コピー"
        Me.btnCopy.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCopy.UseVisualStyleBackColor = False
        '
        'btnCut
        '
        Me.btnCut.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCut.BackColor = System.Drawing.Color.Transparent
        Me.btnCut.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCut.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCut.Image = My.Resources.Resources.iconCut
        Me.btnCut.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCut.Location = New System.Drawing.Point(0, 0)
        Me.btnCut.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnCut.Size = New System.Drawing.Size(80, 70)
        Me.btnCut.TabIndex = 19
        Me.btnCut.TabStop = False
        Me.btnCut.Text = "切り取り"
        Me.btnCut.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCut.UseVisualStyleBackColor = False
        '
        'pnlMenuExe
        '
        Me.pnlMenuExe.Controls.Add(Me.btnFullScreen)
        Me.pnlMenuExe.Controls.Add(Me.btnScoreboard)
        Me.pnlMenuExe.Controls.Add(Me.btnExeDeleteAllData)
        Me.pnlMenuExe.Controls.Add(Me.btnExeCopyEntryTime)
        Me.pnlMenuExe.Controls.Add(Me.btnExeRanking)
        Me.pnlMenuExe.Controls.Add(Me.btnExeProgramOrder)
        Me.pnlMenuExe.Controls.Add(Me.btnExeProgram)
        Me.pnlMenuExe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuExe.Location = New System.Drawing.Point(0, 24)
        Me.pnlMenuExe.Name = "pnlMenuExe"
        Me.pnlMenuExe.Size = New System.Drawing.Size(590, 70)
        Me.pnlMenuExe.TabIndex = 23
        Me.pnlMenuExe.Visible = False
        '
        'btnFullScreen
        '
        Me.btnFullScreen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnFullScreen.BackColor = System.Drawing.Color.Transparent
        Me.btnFullScreen.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFullScreen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFullScreen.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnFullScreen.Image = My.Resources.Resources.iconFullScreen
        Me.btnFullScreen.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFullScreen.Location = New System.Drawing.Point(480, 0)
        Me.btnFullScreen.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFullScreen.Name = "btnFullScreen"
        Me.btnFullScreen.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnFullScreen.Size = New System.Drawing.Size(80, 70)
        Me.btnFullScreen.TabIndex = 31
        Me.btnFullScreen.TabStop = False
        Me.btnFullScreen.Text = "フルスクリーン"
        Me.btnFullScreen.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFullScreen.UseVisualStyleBackColor = False
        Me.btnFullScreen.Visible = False
        '
        'btnScoreboard
        '
        Me.btnScoreboard.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnScoreboard.BackColor = System.Drawing.Color.Transparent
        Me.btnScoreboard.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnScoreboard.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScoreboard.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnScoreboard.Image = My.Resources.Resources.iconScoreboard
        Me.btnScoreboard.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnScoreboard.Location = New System.Drawing.Point(400, 0)
        Me.btnScoreboard.Margin = New System.Windows.Forms.Padding(0)
        Me.btnScoreboard.Name = "btnScoreboard"
        Me.btnScoreboard.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnScoreboard.Size = New System.Drawing.Size(80, 70)
        Me.btnScoreboard.TabIndex = 30
        Me.btnScoreboard.TabStop = False
        Me.btnScoreboard.Text = "電光掲示板"
        Me.btnScoreboard.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnScoreboard.UseVisualStyleBackColor = False
        Me.btnScoreboard.Visible = False
        '
        'btnExeDeleteAllData
        '
        Me.btnExeDeleteAllData.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnExeDeleteAllData.BackColor = System.Drawing.Color.Transparent
        Me.btnExeDeleteAllData.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExeDeleteAllData.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExeDeleteAllData.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExeDeleteAllData.Image = My.Resources.Resources.iconDeleteAllData
        Me.btnExeDeleteAllData.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExeDeleteAllData.Location = New System.Drawing.Point(320, 0)
        Me.btnExeDeleteAllData.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExeDeleteAllData.Name = "btnExeDeleteAllData"
        Me.btnExeDeleteAllData.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnExeDeleteAllData.Size = New System.Drawing.Size(80, 70)
        Me.btnExeDeleteAllData.TabIndex = 29
        Me.btnExeDeleteAllData.TabStop = False
        Me.btnExeDeleteAllData.Text = "初期化"
        Me.btnExeDeleteAllData.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExeDeleteAllData.UseVisualStyleBackColor = False
        '
        'btnExeCopyEntryTime
        '
        Me.btnExeCopyEntryTime.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnExeCopyEntryTime.BackColor = System.Drawing.Color.Transparent
        Me.btnExeCopyEntryTime.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExeCopyEntryTime.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExeCopyEntryTime.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExeCopyEntryTime.Image = My.Resources.Resources.iconCopyEntryTime
        Me.btnExeCopyEntryTime.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExeCopyEntryTime.Location = New System.Drawing.Point(240, 0)
        Me.btnExeCopyEntryTime.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExeCopyEntryTime.Name = "btnExeCopyEntryTime"
        Me.btnExeCopyEntryTime.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnExeCopyEntryTime.Size = New System.Drawing.Size(80, 70)
        Me.btnExeCopyEntryTime.TabIndex = 28
        Me.btnExeCopyEntryTime.TabStop = False
        Me.btnExeCopyEntryTime.Text = "エントリーコピー"
        Me.btnExeCopyEntryTime.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExeCopyEntryTime.UseVisualStyleBackColor = False
        '
        'btnExeRanking
        '
        Me.btnExeRanking.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnExeRanking.BackColor = System.Drawing.Color.Transparent
        Me.btnExeRanking.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExeRanking.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExeRanking.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExeRanking.Image = My.Resources.Resources.iconExeRanking
        Me.btnExeRanking.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExeRanking.Location = New System.Drawing.Point(160, 0)
        Me.btnExeRanking.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExeRanking.Name = "btnExeRanking"
        Me.btnExeRanking.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnExeRanking.Size = New System.Drawing.Size(80, 70)
        Me.btnExeRanking.TabIndex = 26
        Me.btnExeRanking.TabStop = False
        Me.btnExeRanking.Text = "ランキング作成"
        Me.btnExeRanking.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExeRanking.UseVisualStyleBackColor = False
        '
        'btnExeProgramOrder
        '
        Me.btnExeProgramOrder.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnExeProgramOrder.BackColor = System.Drawing.Color.Transparent
        Me.btnExeProgramOrder.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExeProgramOrder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExeProgramOrder.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExeProgramOrder.Image = My.Resources.Resources.iconExeProgramOrder
        Me.btnExeProgramOrder.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExeProgramOrder.Location = New System.Drawing.Point(80, 0)
        Me.btnExeProgramOrder.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExeProgramOrder.Name = "btnExeProgramOrder"
        Me.btnExeProgramOrder.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnExeProgramOrder.Size = New System.Drawing.Size(80, 70)
        Me.btnExeProgramOrder.TabIndex = 27
        Me.btnExeProgramOrder.TabStop = False
        Me.btnExeProgramOrder.Text = "プログラム整理"
        Me.btnExeProgramOrder.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExeProgramOrder.UseVisualStyleBackColor = False
        '
        'btnExeProgram
        '
        Me.btnExeProgram.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnExeProgram.BackColor = System.Drawing.Color.Transparent
        Me.btnExeProgram.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExeProgram.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExeProgram.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExeProgram.Image = My.Resources.Resources.iconExeProgram
        Me.btnExeProgram.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExeProgram.Location = New System.Drawing.Point(0, 0)
        Me.btnExeProgram.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExeProgram.Name = "btnExeProgram"
        Me.btnExeProgram.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnExeProgram.Size = New System.Drawing.Size(80, 70)
        Me.btnExeProgram.TabIndex = 25
        Me.btnExeProgram.TabStop = False
        Me.btnExeProgram.Text = "プログラム作成"
        Me.btnExeProgram.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExeProgram.UseVisualStyleBackColor = False
        '
        'pnlMenuView
        '
        Me.pnlMenuView.AutoScroll = True
        Me.pnlMenuView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMenuView.Controls.Add(Me.tlpMenuView)
        Me.pnlMenuView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuView.Location = New System.Drawing.Point(0, 24)
        Me.pnlMenuView.Name = "pnlMenuView"
        Me.pnlMenuView.Size = New System.Drawing.Size(590, 70)
        Me.pnlMenuView.TabIndex = 30
        Me.pnlMenuView.Visible = False
        '
        'tlpMenuView
        '
        Me.tlpMenuView.AutoSize = True
        Me.tlpMenuView.BackColor = System.Drawing.Color.White
        Me.tlpMenuView.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpMenuView.ColumnCount = 5
        Me.tlpMenuView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMenuView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMenuView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMenuView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMenuView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMenuView.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpMenuView.Location = New System.Drawing.Point(0, 0)
        Me.tlpMenuView.Name = "tlpMenuView"
        Me.tlpMenuView.RowCount = 1
        Me.tlpMenuView.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMenuView.Size = New System.Drawing.Size(586, 2)
        Me.tlpMenuView.TabIndex = 0
        '
        'pnlMenuHelp
        '
        Me.pnlMenuHelp.Controls.Add(Me.btnAbout)
        Me.pnlMenuHelp.Controls.Add(Me.btnHelp)
        Me.pnlMenuHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuHelp.Location = New System.Drawing.Point(0, 24)
        Me.pnlMenuHelp.Name = "pnlMenuHelp"
        Me.pnlMenuHelp.Size = New System.Drawing.Size(590, 70)
        Me.pnlMenuHelp.TabIndex = 27
        Me.pnlMenuHelp.Visible = False
        '
        'btnAbout
        '
        Me.btnAbout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnAbout.BackColor = System.Drawing.Color.Transparent
        Me.btnAbout.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAbout.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAbout.Image = My.Resources.Resources.iconAbout
        Me.btnAbout.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbout.Location = New System.Drawing.Point(80, 0)
        Me.btnAbout.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnAbout.Size = New System.Drawing.Size(80, 70)
        Me.btnAbout.TabIndex = 27
        Me.btnAbout.TabStop = False
        Me.btnAbout.Text = "バージョン情報"
        Me.btnAbout.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbout.UseVisualStyleBackColor = False
        '
        'btnHelp
        '
        Me.btnHelp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnHelp.BackColor = System.Drawing.Color.Transparent
        Me.btnHelp.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnHelp.Image = My.Resources.Resources.iconHelp
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnHelp.Location = New System.Drawing.Point(0, 0)
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(0)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnHelp.Size = New System.Drawing.Size(80, 70)
        Me.btnHelp.TabIndex = 26
        Me.btnHelp.TabStop = False
        Me.btnHelp.Text = "ヘルプ"
        Me.btnHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnHelp.UseVisualStyleBackColor = False
        '
        'pnlMenuSetup
        '
        Me.pnlMenuSetup.Controls.Add(Me.btnPassword)
        Me.pnlMenuSetup.Controls.Add(Me.btnLicenseKey)
        Me.pnlMenuSetup.Controls.Add(Me.btnSetupRace)
        Me.pnlMenuSetup.Controls.Add(Me.btnSetup)
        Me.pnlMenuSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuSetup.Location = New System.Drawing.Point(0, 24)
        Me.pnlMenuSetup.Name = "pnlMenuSetup"
        Me.pnlMenuSetup.Size = New System.Drawing.Size(590, 70)
        Me.pnlMenuSetup.TabIndex = 26
        Me.pnlMenuSetup.Visible = False
        '
        'btnPassword
        '
        Me.btnPassword.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPassword.BackColor = System.Drawing.Color.Transparent
        Me.btnPassword.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPassword.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPassword.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPassword.Image = My.Resources.Resources.iconPassword
        Me.btnPassword.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPassword.Location = New System.Drawing.Point(240, 0)
        Me.btnPassword.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPassword.Name = "btnPassword"
        Me.btnPassword.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnPassword.Size = New System.Drawing.Size(80, 70)
        Me.btnPassword.TabIndex = 26
        Me.btnPassword.TabStop = False
        Me.btnPassword.Text = "パスワードロック"
        Me.btnPassword.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPassword.UseVisualStyleBackColor = False
        '
        'btnLicenseKey
        '
        Me.btnLicenseKey.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnLicenseKey.BackColor = System.Drawing.Color.Transparent
        Me.btnLicenseKey.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnLicenseKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLicenseKey.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnLicenseKey.Image = My.Resources.Resources.iconLicenseKey
        Me.btnLicenseKey.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLicenseKey.Location = New System.Drawing.Point(160, 0)
        Me.btnLicenseKey.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLicenseKey.Name = "btnLicenseKey"
        Me.btnLicenseKey.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnLicenseKey.Size = New System.Drawing.Size(80, 70)
        Me.btnLicenseKey.TabIndex = 24
        Me.btnLicenseKey.TabStop = False
        Me.btnLicenseKey.Text = "ライセンスキー"
        Me.btnLicenseKey.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLicenseKey.UseVisualStyleBackColor = False
        '
        'btnSetupRace
        '
        Me.btnSetupRace.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSetupRace.BackColor = System.Drawing.Color.Transparent
        Me.btnSetupRace.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSetupRace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetupRace.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSetupRace.Image = My.Resources.Resources.iconSetupRace
        Me.btnSetupRace.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSetupRace.Location = New System.Drawing.Point(80, 0)
        Me.btnSetupRace.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSetupRace.Name = "btnSetupRace"
        Me.btnSetupRace.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnSetupRace.Size = New System.Drawing.Size(80, 70)
        Me.btnSetupRace.TabIndex = 25
        Me.btnSetupRace.TabStop = False
        Me.btnSetupRace.Text = "大会設定"
        Me.btnSetupRace.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSetupRace.UseVisualStyleBackColor = False
        '
        'btnSetup
        '
        Me.btnSetup.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSetup.BackColor = System.Drawing.Color.Transparent
        Me.btnSetup.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSetup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetup.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSetup.Image = My.Resources.Resources.iconSetup
        Me.btnSetup.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSetup.Location = New System.Drawing.Point(0, 0)
        Me.btnSetup.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnSetup.Size = New System.Drawing.Size(80, 70)
        Me.btnSetup.TabIndex = 23
        Me.btnSetup.TabStop = False
        Me.btnSetup.Text = "設定"
        Me.btnSetup.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSetup.UseVisualStyleBackColor = False
        '
        'tlpMenu
        '
        Me.tlpMenu.ColumnCount = 11
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.tlpMenu.Controls.Add(Me.lblMenu10, 10, 1)
        Me.tlpMenu.Controls.Add(Me.lblMenu09, 9, 1)
        Me.tlpMenu.Controls.Add(Me.lblMenu08, 8, 1)
        Me.tlpMenu.Controls.Add(Me.lblMenu07, 7, 1)
        Me.tlpMenu.Controls.Add(Me.lblMenu06, 6, 1)
        Me.tlpMenu.Controls.Add(Me.lblMenu05, 5, 1)
        Me.tlpMenu.Controls.Add(Me.lblMenu04, 4, 1)
        Me.tlpMenu.Controls.Add(Me.lblMenu03, 3, 1)
        Me.tlpMenu.Controls.Add(Me.lblMenu02, 2, 1)
        Me.tlpMenu.Controls.Add(Me.lblMenu01, 1, 1)
        Me.tlpMenu.Controls.Add(Me.btnMenu00, 0, 0)
        Me.tlpMenu.Controls.Add(Me.btnMenu09, 9, 0)
        Me.tlpMenu.Controls.Add(Me.btnMenu08, 8, 0)
        Me.tlpMenu.Controls.Add(Me.btnMenu01, 1, 0)
        Me.tlpMenu.Controls.Add(Me.btnMenu07, 7, 0)
        Me.tlpMenu.Controls.Add(Me.btnMenu02, 2, 0)
        Me.tlpMenu.Controls.Add(Me.btnMenu06, 6, 0)
        Me.tlpMenu.Controls.Add(Me.btnMenu03, 3, 0)
        Me.tlpMenu.Controls.Add(Me.btnMenu05, 5, 0)
        Me.tlpMenu.Controls.Add(Me.btnMenu04, 4, 0)
        Me.tlpMenu.Controls.Add(Me.lblMenu00, 0, 1)
        Me.tlpMenu.Controls.Add(Me.btnMenu10, 10, 0)
        Me.tlpMenu.Dock = System.Windows.Forms.DockStyle.Right
        Me.tlpMenu.Location = New System.Drawing.Point(590, 0)
        Me.tlpMenu.Name = "tlpMenu"
        Me.tlpMenu.RowCount = 2
        Me.tlpMenu.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpMenu.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMenu.Size = New System.Drawing.Size(794, 94)
        Me.tlpMenu.TabIndex = 22
        '
        'lblMenu10
        '
        Me.lblMenu10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu10.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu10.Location = New System.Drawing.Point(723, 70)
        Me.lblMenu10.Name = "lblMenu10"
        Me.lblMenu10.Size = New System.Drawing.Size(68, 24)
        Me.lblMenu10.TabIndex = 32
        Me.lblMenu10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMenu09
        '
        Me.lblMenu09.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu09.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu09.Location = New System.Drawing.Point(651, 70)
        Me.lblMenu09.Name = "lblMenu09"
        Me.lblMenu09.Size = New System.Drawing.Size(66, 24)
        Me.lblMenu09.TabIndex = 30
        Me.lblMenu09.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMenu08
        '
        Me.lblMenu08.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu08.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu08.Location = New System.Drawing.Point(579, 70)
        Me.lblMenu08.Name = "lblMenu08"
        Me.lblMenu08.Size = New System.Drawing.Size(66, 24)
        Me.lblMenu08.TabIndex = 29
        Me.lblMenu08.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMenu07
        '
        Me.lblMenu07.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu07.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu07.Location = New System.Drawing.Point(507, 70)
        Me.lblMenu07.Name = "lblMenu07"
        Me.lblMenu07.Size = New System.Drawing.Size(66, 24)
        Me.lblMenu07.TabIndex = 28
        Me.lblMenu07.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMenu06
        '
        Me.lblMenu06.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu06.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu06.Location = New System.Drawing.Point(435, 70)
        Me.lblMenu06.Name = "lblMenu06"
        Me.lblMenu06.Size = New System.Drawing.Size(66, 24)
        Me.lblMenu06.TabIndex = 27
        Me.lblMenu06.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMenu05
        '
        Me.lblMenu05.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu05.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu05.Location = New System.Drawing.Point(363, 70)
        Me.lblMenu05.Name = "lblMenu05"
        Me.lblMenu05.Size = New System.Drawing.Size(66, 24)
        Me.lblMenu05.TabIndex = 26
        Me.lblMenu05.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMenu04
        '
        Me.lblMenu04.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu04.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu04.Location = New System.Drawing.Point(291, 70)
        Me.lblMenu04.Name = "lblMenu04"
        Me.lblMenu04.Size = New System.Drawing.Size(66, 24)
        Me.lblMenu04.TabIndex = 25
        Me.lblMenu04.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMenu03
        '
        Me.lblMenu03.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu03.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu03.Location = New System.Drawing.Point(219, 70)
        Me.lblMenu03.Name = "lblMenu03"
        Me.lblMenu03.Size = New System.Drawing.Size(66, 24)
        Me.lblMenu03.TabIndex = 24
        Me.lblMenu03.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMenu02
        '
        Me.lblMenu02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu02.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu02.Location = New System.Drawing.Point(147, 70)
        Me.lblMenu02.Name = "lblMenu02"
        Me.lblMenu02.Size = New System.Drawing.Size(66, 24)
        Me.lblMenu02.TabIndex = 23
        Me.lblMenu02.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMenu01
        '
        Me.lblMenu01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu01.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu01.Location = New System.Drawing.Point(75, 70)
        Me.lblMenu01.Name = "lblMenu01"
        Me.lblMenu01.Size = New System.Drawing.Size(66, 24)
        Me.lblMenu01.TabIndex = 22
        Me.lblMenu01.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnMenu00
        '
        Me.btnMenu00.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu00.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu00.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu00.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMenu00.Image = My.Resources.Resources.Menu00
        Me.btnMenu00.Location = New System.Drawing.Point(1, 0)
        Me.btnMenu00.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu00.Name = "btnMenu00"
        Me.btnMenu00.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu00.TabIndex = 11
        Me.btnMenu00.TabStop = False
        Me.btnMenu00.UseVisualStyleBackColor = False
        '
        'btnMenu09
        '
        Me.btnMenu09.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu09.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu09.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu09.Image = My.Resources.Resources.Menu06
        Me.btnMenu09.Location = New System.Drawing.Point(649, 0)
        Me.btnMenu09.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu09.Name = "btnMenu09"
        Me.btnMenu09.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu09.TabIndex = 20
        Me.btnMenu09.TabStop = False
        Me.btnMenu09.UseVisualStyleBackColor = False
        '
        'btnMenu08
        '
        Me.btnMenu08.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu08.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu08.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu08.Image = My.Resources.Resources.Menu09
        Me.btnMenu08.Location = New System.Drawing.Point(577, 0)
        Me.btnMenu08.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu08.Name = "btnMenu08"
        Me.btnMenu08.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu08.TabIndex = 19
        Me.btnMenu08.TabStop = False
        Me.btnMenu08.UseVisualStyleBackColor = False
        '
        'btnMenu01
        '
        Me.btnMenu01.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu01.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu01.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu01.Image = My.Resources.Resources.Menu01
        Me.btnMenu01.Location = New System.Drawing.Point(73, 0)
        Me.btnMenu01.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu01.Name = "btnMenu01"
        Me.btnMenu01.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu01.TabIndex = 12
        Me.btnMenu01.TabStop = False
        Me.btnMenu01.UseVisualStyleBackColor = False
        '
        'btnMenu07
        '
        Me.btnMenu07.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu07.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu07.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu07.Image = My.Resources.Resources.Menu08
        Me.btnMenu07.Location = New System.Drawing.Point(505, 0)
        Me.btnMenu07.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu07.Name = "btnMenu07"
        Me.btnMenu07.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu07.TabIndex = 18
        Me.btnMenu07.TabStop = False
        Me.btnMenu07.UseVisualStyleBackColor = False
        '
        'btnMenu02
        '
        Me.btnMenu02.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu02.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu02.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu02.Image = My.Resources.Resources.Menu02
        Me.btnMenu02.Location = New System.Drawing.Point(145, 0)
        Me.btnMenu02.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu02.Name = "btnMenu02"
        Me.btnMenu02.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu02.TabIndex = 13
        Me.btnMenu02.TabStop = False
        Me.btnMenu02.UseVisualStyleBackColor = False
        '
        'btnMenu06
        '
        Me.btnMenu06.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu06.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu06.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu06.Image = My.Resources.Resources.Menu05
        Me.btnMenu06.Location = New System.Drawing.Point(433, 0)
        Me.btnMenu06.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu06.Name = "btnMenu06"
        Me.btnMenu06.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu06.TabIndex = 17
        Me.btnMenu06.TabStop = False
        Me.btnMenu06.UseVisualStyleBackColor = False
        '
        'btnMenu03
        '
        Me.btnMenu03.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu03.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu03.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu03.Image = My.Resources.Resources.Menu03
        Me.btnMenu03.Location = New System.Drawing.Point(217, 0)
        Me.btnMenu03.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu03.Name = "btnMenu03"
        Me.btnMenu03.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu03.TabIndex = 14
        Me.btnMenu03.TabStop = False
        Me.btnMenu03.UseVisualStyleBackColor = False
        '
        'btnMenu05
        '
        Me.btnMenu05.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu05.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu05.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu05.Image = My.Resources.Resources.Menu07
        Me.btnMenu05.Location = New System.Drawing.Point(361, 0)
        Me.btnMenu05.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu05.Name = "btnMenu05"
        Me.btnMenu05.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu05.TabIndex = 16
        Me.btnMenu05.TabStop = False
        Me.btnMenu05.UseVisualStyleBackColor = False
        '
        'btnMenu04
        '
        Me.btnMenu04.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu04.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu04.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu04.Image = My.Resources.Resources.Menu04
        Me.btnMenu04.Location = New System.Drawing.Point(289, 0)
        Me.btnMenu04.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu04.Name = "btnMenu04"
        Me.btnMenu04.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu04.TabIndex = 15
        Me.btnMenu04.TabStop = False
        Me.btnMenu04.UseVisualStyleBackColor = False
        '
        'lblMenu00
        '
        Me.lblMenu00.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenu00.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenu00.Location = New System.Drawing.Point(3, 70)
        Me.lblMenu00.Name = "lblMenu00"
        Me.lblMenu00.Size = New System.Drawing.Size(66, 24)
        Me.lblMenu00.TabIndex = 21
        Me.lblMenu00.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnMenu10
        '
        Me.btnMenu10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMenu10.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu10.Image = My.Resources.Resources.Menu10
        Me.btnMenu10.Location = New System.Drawing.Point(722, 0)
        Me.btnMenu10.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu10.Name = "btnMenu10"
        Me.btnMenu10.Size = New System.Drawing.Size(70, 70)
        Me.btnMenu10.TabIndex = 31
        Me.btnMenu10.TabStop = False
        Me.btnMenu10.UseVisualStyleBackColor = False
        '
        'pnlView10
        '
        Me.pnlView10.Controls.Add(Me.scSchedule)
        Me.pnlView10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView10.Location = New System.Drawing.Point(0, 94)
        Me.pnlView10.Name = "pnlView10"
        Me.pnlView10.Size = New System.Drawing.Size(1384, 496)
        Me.pnlView10.TabIndex = 25
        Me.pnlView10.Visible = False
        '
        'scSchedule
        '
        Me.scSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scSchedule.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scSchedule.Location = New System.Drawing.Point(0, 0)
        Me.scSchedule.Name = "scSchedule"
        '
        'scSchedule.Panel1
        '
        Me.scSchedule.Panel1.Controls.Add(Me.dgvSchedule)
        '
        'scSchedule.Panel2
        '
        Me.scSchedule.Panel2.Controls.Add(Me.dgvScheduleView)
        Me.scSchedule.Size = New System.Drawing.Size(1384, 496)
        Me.scSchedule.SplitterDistance = 250
        Me.scSchedule.TabIndex = 2
        '
        'dgvSchedule
        '
        Me.dgvSchedule.AllowUserToAddRows = False
        Me.dgvSchedule.AllowUserToDeleteRows = False
        Me.dgvSchedule.AllowUserToResizeColumns = False
        Me.dgvSchedule.AllowUserToResizeRows = False
        dataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvSchedule.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle13
        Me.dgvSchedule.CellMoveVertical = False
        Me.dgvSchedule.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        dataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        dataGridViewCellStyle14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        dataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        dataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        dataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        dataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvSchedule.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle14
        Me.dgvSchedule.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    End Sub

End Class
