Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvSchedule.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSchedule.FilterOrderClass = ""
        Me.dgvSchedule.FilterOrderSex = ""
        Me.dgvSchedule.Location = New System.Drawing.Point(0, 0)
        Me.dgvSchedule.MultiSelect = False
        Me.dgvSchedule.Name = "dgvSchedule"
        Me.dgvSchedule.ReadOnly = True
        Me.dgvSchedule.RowHeadersVisible = False
        Me.dgvSchedule.RowIndexPaint = True
        Me.dgvSchedule.RowTemplate.Height = 21
        Me.dgvSchedule.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSchedule.ShowEditingIcon = False
        Me.dgvSchedule.Size = New System.Drawing.Size(250, 496)
        Me.dgvSchedule.TabIndex = 19
        Me.dgvScheduleView.AllowUserToAddRows = False
        Me.dgvScheduleView.AllowUserToDeleteRows = False
        Me.dgvScheduleView.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvScheduleView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvScheduleView.CellMoveVertical = False
        Me.dgvScheduleView.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvScheduleView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvScheduleView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(234, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvScheduleView.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvScheduleView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvScheduleView.FilterOrderClass = ""
        Me.dgvScheduleView.FilterOrderSex = ""
        Me.dgvScheduleView.Location = New System.Drawing.Point(0, 0)
        Me.dgvScheduleView.MultiSelect = False
        Me.dgvScheduleView.Name = "dgvScheduleView"
        Me.dgvScheduleView.RowHeadersVisible = False
        Me.dgvScheduleView.RowIndexPaint = True
        Me.dgvScheduleView.RowTemplate.Height = 21
        Me.dgvScheduleView.ShowEditingIcon = False
        Me.dgvScheduleView.Size = New System.Drawing.Size(1130, 496)
        Me.dgvScheduleView.TabIndex = 19
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1384, 612)
        Me.Controls.Add(Me.pnlView1)
        Me.Controls.Add(Me.pnlView10)
        Me.Controls.Add(Me.pnlView2)
        Me.Controls.Add(Me.pnlView0)
        Me.Controls.Add(Me.pnlView9)
        Me.Controls.Add(Me.pnlView8)
        Me.Controls.Add(Me.pnlView7)
        Me.Controls.Add(Me.pnlView6)
        Me.Controls.Add(Me.pnlView5)
        Me.Controls.Add(Me.pnlView4)
        Me.Controls.Add(Me.pnlView3)
        Me.Controls.Add(Me.ssStatus)
        Me.Controls.Add(Me.pnlMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1400, 650)
        Me.Name = "frmMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.msMenu.ResumeLayout(False)
        Me.msMenu.PerformLayout()
        Me.pnlView0.ResumeLayout(False)
        Me.scOrder.Panel1.ResumeLayout(False)
        Me.scOrder.Panel2.ResumeLayout(False)
        CType(Me.scOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scOrder.ResumeLayout(False)
        Me.scOrderView1.Panel1.ResumeLayout(False)
        Me.scOrderView1.Panel2.ResumeLayout(False)
        CType(Me.scOrderView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scOrderView1.ResumeLayout(False)
        CType(Me.dgvOrderGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOrderFilterClassTeam.ResumeLayout(False)
        Me.pnlOrderFilterClassIndividual.ResumeLayout(False)
        Me.pnlOrderFilterSex.ResumeLayout(False)
        Me.pnlOrderFilterName.ResumeLayout(False)
        Me.pnlOrderFilterName.PerformLayout()
        Me.scOrderView2.Panel1.ResumeLayout(False)
        Me.scOrderView2.Panel2.ResumeLayout(False)
        CType(Me.scOrderView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scOrderView2.ResumeLayout(False)
        CType(Me.dgvOrderIndividual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvOrderTeam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvOrderStandard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlView1.ResumeLayout(False)
        Me.scProgramView1.Panel1.ResumeLayout(False)
        Me.scProgramView1.Panel2.ResumeLayout(False)
        CType(Me.scProgramView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scProgramView1.ResumeLayout(False)
        Me.scProgramView2.Panel1.ResumeLayout(False)
        Me.scProgramView2.Panel2.ResumeLayout(False)
        CType(Me.scProgramView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scProgramView2.ResumeLayout(False)
        CType(Me.dgvProgramEvent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvProgramSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProgramSearch.ResumeLayout(False)
        Me.pnlProgramSearchControl.ResumeLayout(False)
        Me.pnlProgramSearchControl.PerformLayout()
        Me.pnlProgramEdit.ResumeLayout(False)
        Me.pnlProgramEditControl.ResumeLayout(False)
        Me.scProgramView3.Panel1.ResumeLayout(False)
        Me.scProgramView3.Panel2.ResumeLayout(False)
        CType(Me.scProgramView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scProgramView3.ResumeLayout(False)
        CType(Me.dgvProgramRace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scProgramView4.Panel1.ResumeLayout(False)
        Me.scProgramView4.Panel1.PerformLayout()
        Me.scProgramView4.Panel2.ResumeLayout(False)
        CType(Me.scProgramView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scProgramView4.ResumeLayout(False)
        CType(Me.dgvProgramLap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvProgramTeam, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProgramScoreboard.ResumeLayout(False)
        Me.pnlProgramScoreboard2.ResumeLayout(False)
        CType(Me.dgvProgramScoreboard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProgramScoreboard1.ResumeLayout(False)
        Me.pnlProgramScoreboard4.ResumeLayout(False)
        Me.pnlProgramScoreboard4.PerformLayout()
        CType(Me.pbProgramScoreboard2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbProgramScoreboard1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProgramScoreboard3.ResumeLayout(False)
        CType(Me.dgvProgramFullScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlView2.ResumeLayout(False)
        Me.scRankingView1.Panel1.ResumeLayout(False)
        Me.scRankingView1.Panel2.ResumeLayout(False)
        CType(Me.scRankingView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scRankingView1.ResumeLayout(False)
        CType(Me.dgvRankingEvent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRankingView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlView3.ResumeLayout(False)
        Me.scResult.Panel1.ResumeLayout(False)
        Me.scResult.Panel2.ResumeLayout(False)
        CType(Me.scResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scResult.ResumeLayout(False)
        Me.scResultView1.Panel1.ResumeLayout(False)
        Me.scResultView1.Panel2.ResumeLayout(False)
        CType(Me.scResultView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scResultView1.ResumeLayout(False)
        CType(Me.dgvResultGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResultFilterClassTeam.ResumeLayout(False)
        Me.pnlResultFilterClassIndividual.ResumeLayout(False)
        Me.pnlResultFilterSex.ResumeLayout(False)
        Me.pnlResultFilterName.ResumeLayout(False)
        Me.pnlResultFilterName.PerformLayout()
        Me.scResultView3.Panel1.ResumeLayout(False)
        Me.scResultView3.Panel2.ResumeLayout(False)
        CType(Me.scResultView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scResultView3.ResumeLayout(False)
        Me.scResultView2.Panel1.ResumeLayout(False)
        Me.scResultView2.Panel2.ResumeLayout(False)
        CType(Me.scResultView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scResultView2.ResumeLayout(False)
        CType(Me.dgvResultIndividual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvResultTeam, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scResultView4.Panel1.ResumeLayout(False)
        Me.scResultView4.Panel2.ResumeLayout(False)
        Me.scResultView4.Panel2.PerformLayout()
        CType(Me.scResultView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scResultView4.ResumeLayout(False)
        CType(Me.dgvResultRace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvResultLap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvResultStandard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlView4.ResumeLayout(False)
        CType(Me.dgvTeamView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlView5.ResumeLayout(False)
        Me.scLevel.Panel1.ResumeLayout(False)
        Me.scLevel.Panel2.ResumeLayout(False)
        CType(Me.scLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scLevel.ResumeLayout(False)
        CType(Me.dgvLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevelView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlView6.ResumeLayout(False)
        Me.scEntry.Panel1.ResumeLayout(False)
        Me.scEntry.Panel2.ResumeLayout(False)
        CType(Me.scEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEntry.ResumeLayout(False)
        Me.scEntryView1.Panel1.ResumeLayout(False)
        Me.scEntryView1.Panel2.ResumeLayout(False)
        CType(Me.scEntryView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEntryView1.ResumeLayout(False)
        CType(Me.dgvEntryGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEntryFilterClass.ResumeLayout(False)
        Me.pnlEntryFilterSex.ResumeLayout(False)
        Me.pnlEntryFilterName.ResumeLayout(False)
        Me.pnlEntryFilterName.PerformLayout()
        CType(Me.dgvEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlView7.ResumeLayout(False)
        Me.scStandard.Panel1.ResumeLayout(False)
        Me.scStandard.Panel2.ResumeLayout(False)
        CType(Me.scStandard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scStandard.ResumeLayout(False)
        CType(Me.dgvStandardIndividual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvStandardTeam, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlView8.ResumeLayout(False)
        CType(Me.dgvRecord, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlView9.ResumeLayout(False)
        Me.scWin.Panel1.ResumeLayout(False)
        Me.scWin.Panel2.ResumeLayout(False)
        CType(Me.scWin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scWin.ResumeLayout(False)
        Me.scWinView.Panel1.ResumeLayout(False)
        Me.scWinView.Panel2.ResumeLayout(False)
        CType(Me.scWinView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scWinView.ResumeLayout(False)
        CType(Me.dgvWinStyle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlWinFilterGroup.ResumeLayout(False)
        Me.pnlWinFilterClass.ResumeLayout(False)
        Me.pnlWinFilterSex.ResumeLayout(False)
        CType(Me.dgvWinMVP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvWinNew, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvWinView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsMenuProgram.ResumeLayout(False)
        Me.cmsMenuOrder.ResumeLayout(False)
        Me.cmsMenuRecord.ResumeLayout(False)
        Me.cmsMenuWin.ResumeLayout(False)
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlMenu.PerformLayout()
        Me.pnlMenuFile.ResumeLayout(False)
        Me.pnlMenuData.ResumeLayout(False)
        Me.pnlMenuExe.ResumeLayout(False)
        Me.pnlMenuView.ResumeLayout(False)
        Me.pnlMenuView.PerformLayout()
        Me.pnlMenuHelp.ResumeLayout(False)
        Me.pnlMenuSetup.ResumeLayout(False)
        Me.tlpMenu.ResumeLayout(False)
        Me.pnlView10.ResumeLayout(False)
        Me.scSchedule.Panel1.ResumeLayout(False)
        Me.scSchedule.Panel2.ResumeLayout(False)
        CType(Me.scSchedule, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scSchedule.ResumeLayout(False)
        CType(Me.dgvSchedule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvScheduleView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
