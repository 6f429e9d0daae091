' Drives the View menu panel, whose check boxes show or hide grid columns, and loads the order
' screen's grids from the open database. Column widths are saved to 印刷マスタ as a comma list with 0
' for hidden columns by SetColumnWidthToSettings. SetColumnWidthFromSettings applies that list
' back by column index, keyed by the screen ID that VIEW_LIST_INDEX gives for the selected view.
' OpenFile switches PROVIDER to the chosen file, resets all views, reselects the first view and
' replays the open menu through SetMenu. Most handlers return at once while msMenu is disabled.
Imports System.Data.OleDb
Imports Spire.Pdf

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Rebuilds the menu check boxes each time the View panel becomes visible. The layout stays
    ''' hidden while it is cleared and refilled. The SetmiView routine is picked by the screen ID of
    ''' the selected view (0 to 10); any other ID leaves the panel empty.
    ''' </summary>
    Private Sub pnlMenuView_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pnlMenuView.VisibleChanged
        If pnlMenuView.Visible = True Then
            tlpMenuView.Visible = False
            tlpMenuView.Controls.Clear()
            ' With no views loaded or none selected, tlpMenuView stays hidden and empty, because
            ' it was hidden and cleared just above.
            If tscbSelectView.Items.Count = 0 OrElse tscbSelectView.SelectedIndex = -1 Then Exit Sub
            If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 0 Then SetmiViewOrder() _
            Else If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 1 Then SetmiViewProgram() _
            Else If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 2 Then SetmiViewRanking() _
            Else If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 3 Then SetmiViewResult() _
            Else If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 4 Then SetmiViewTeam() _
            Else If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 5 Then SetmiViewLevel() _
            Else If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 6 Then SetmiViewEntry() _
            Else If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 7 Then SetmiViewStandard() _
            Else If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 8 Then SetmiViewRecord() _
            Else If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 9 Then SetmiViewWin() _
            Else If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 10 Then SetmiViewSchedule()
            ' The last control is treated as the show-all/hide-all box, so the SetmiView routines
            ' must add it last. If every other box is checked, its caption becomes hide all
            ' (すべて非表示); otherwise it keeps the caption it was built with.
            If tlpMenuView.Controls.Count <> 0 Then
                Dim chkViewAll As CheckBox = tlpMenuView.Controls(tlpMenuView.Controls.Count - 1)
                Dim blnAllChecked As Boolean = True
                For i As Integer = 0 To tlpMenuView.Controls.Count - 1
                    ' Every control in the panel is cast to CheckBox, so the panel must hold only
                    ' check boxes.
                    Dim chkMenu As CheckBox = tlpMenuView.Controls(i)
                    If chkMenu Is chkViewAll Then Continue For
                    If chkMenu.Checked = False Then
                        blnAllChecked = False
                        Exit For
                    End If
                Next
                If blnAllChecked = True Then chkViewAll.Text = "すべて非表示"
            End If
            tlpMenuView.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles the columns that one menu box stands for. Its Tag holds "gridName,key": the grid is
    ''' looked up by name, and the key is either a column name or, for the two win grids, a number
    ''' that expands to several columns.
    ''' </summary>
    Private Sub chkView_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If msMenu.Enabled = False Then Exit Sub
        Dim chkMenu As CheckBox = sender
        Dim dgvView As DataGridViewEX = FindControl(Me, chkMenu.Tag.ToString.Split(",")(0))
        If dgvView Is dgvWinView Then
            ' The key is parsed and padded to two digits, so key 3 toggles columns 03-1選手 and
            ' 03-2記録2 together.
            dgvView.Columns(Integer.Parse(chkMenu.Tag.ToString.Split(",")(1)).ToString("00") & "-1選手").Visible = chkMenu.Checked
            dgvView.Columns(Integer.Parse(chkMenu.Tag.ToString.Split(",")(1)).ToString("00") & "-2記録2").Visible = chkMenu.Checked
        ElseIf dgvView Is dgvWinMVP AndAlso IsInteger(chkMenu.Tag.ToString.Split(",")(1)) = True Then
            ' An integer key n toggles the four columns 資格級-n, 順位-n, 記録-n and 種目-n. A non-integer
            ' key for this grid falls to the plain column-name case below.
            dgvView.Columns("資格級-" & chkMenu.Tag.ToString.Split(",")(1)).Visible = chkMenu.Checked
            dgvView.Columns("順位-" & chkMenu.Tag.ToString.Split(",")(1)).Visible = chkMenu.Checked
            dgvView.Columns("記録-" & chkMenu.Tag.ToString.Split(",")(1)).Visible = chkMenu.Checked
            dgvView.Columns("種目-" & chkMenu.Tag.ToString.Split(",")(1)).Visible = chkMenu.Checked
        Else
            dgvView.Columns(chkMenu.Tag.ToString.Split(",")(1)).Visible = chkMenu.Checked
        End If
        ' chkViewAll_Click sets the show-all box's Tag to False while it flips boxes, so this
        ' handler only changes visibility then and skips saving. The click handler saves once
        ' after its loop.
        Dim chkViewAll As CheckBox = tlpMenuView.Controls(tlpMenuView.Controls.Count - 1)
        If chkViewAll.Tag = False Then Exit Sub
        SetColumnWidthToSettings(dgvView)
    End Sub

    ''' <summary>
    ''' Brings every box to one target state. The caption すべて表示 (show all) means the target is
    ''' checked; otherwise the target is unchecked. A progress bar advances once per control, and
    ''' DoEvents keeps the window repainting during the loop.
    ''' </summary>
    Private Sub chkViewAll_Click(ByVal sender As Object, ByVal e As EventArgs)
        If msMenu.Enabled = False Then Exit Sub
        Dim dgv As DataGridViewEX = Nothing
        Dim chkAll As CheckBox = sender
        ResettsProgressBar("画面更新中...", tlpMenuView.Controls.Count)
        For i As Integer = 0 To tlpMenuView.Controls.Count - 1
            Dim chkMenu As CheckBox
            If tlpMenuView.Controls(i).GetType Is GetType(CheckBox) Then
                chkMenu = tlpMenuView.Controls(i)
                ' A box is flipped only when its state differs from the target. For example, with
                ' caption すべて表示 only the unchecked boxes flip, and their columns appear through
                ' chkView_CheckedChanged.
                If chkMenu IsNot chkAll And chkMenu.Checked <> (chkAll.Text = "すべて表示") Then
                    ' Tag is False only around the single flip, so the CheckedChanged it raises
                    ' updates visibility without writing widths for each box.
                    chkAll.Tag = False
                    chkMenu.Checked = Not chkMenu.Checked
                    dgv = FindControl(Me, chkMenu.Tag.ToString.Split(",")(0))
                    chkAll.Tag = True
                End If
            End If
            tsProgressBar.Value += 1
            Application.DoEvents()
        Next
        ResettsProgressBar("", 1)
        ' The caption is inverted by testing for 非, which appears only in the hide-all text.
        If chkAll.Text.Contains("非") Then
            chkAll.Text = "すべて表示"
        Else
            chkAll.Text = "すべて非表示"
        End If
        ' After a bulk change, the widths of the current view's savable grids are written once.
        ' Views whose grids SetColumnWidthToSettings does not handle have no branch here.
        If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 0 Then
            SetColumnWidthToSettings(dgvOrderIndividual)
            SetColumnWidthToSettings(dgvOrderTeam)
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 1 Then
            SetColumnWidthToSettings(dgvProgramRace)
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 2 Then
            SetColumnWidthToSettings(dgvRankingView)
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 3 Then
            SetColumnWidthToSettings(dgvResultIndividual)
            SetColumnWidthToSettings(dgvResultTeam)
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 4 Then
            SetColumnWidthToSettings(dgvTeamView)
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 5 Then
            SetColumnWidthToSettings(dgvLevelView)
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 6 Then
            SetColumnWidthToSettings(dgvEntry)
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 7 Then
            SetColumnWidthToSettings(dgvStandardIndividual)
            SetColumnWidthToSettings(dgvStandardTeam)
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 8 Then
            SetColumnWidthToSettings(dgvRecord)
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 9 Then
            ' For view 9, the category in dgvWinStyle's current row decides which grid is saved:
            ' 大会新記録 saves dgvWinNew, 優秀選手 saves dgvWinMVP, and anything else saves dgvWinView. A
            ' current row must exist.
            If dgvWinStyle.CurrentRow.Cells("カテゴリ").Value = "大会新記録" Then
                SetColumnWidthToSettings(dgvWinNew)
            ElseIf dgvWinStyle.CurrentRow.Cells("カテゴリ").Value = "優秀選手" Then
                SetColumnWidthToSettings(dgvWinMVP)
            Else
                SetColumnWidthToSettings(dgvWinView)
            End If
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 10 Then
            SetColumnWidthToSettings(dgvScheduleView)
        End If
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbout.Click
        If msMenu.Enabled = False Then Exit Sub
        ' Dispose is called after the dialog closes, because a form shown with ShowDialog is not
        ' disposed when it closes.
        Dim dlgAbout As New dlgAbout()
        dlgAbout.ShowDialog()
        dlgAbout.Dispose()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        If msMenu.Enabled = False Then Exit Sub
        LoadHelp()
    End Sub

    ''' <summary>
    ''' Returns the grid that has focus among the selected view's grids, checking them in a fixed
    ''' order. Focused is true only for the grid itself, so while an editing control has focus it
    ''' returns Nothing, as it does when nothing in the view is focused.
    ''' </summary>
    Private Function GetDataGridView() As DataGridView
        If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 0 Then
            If dgvOrderGroup.Focused = True Then Return dgvOrderGroup
            If dgvOrderIndividual.Focused = True Then Return dgvOrderIndividual
            If dgvOrderTeam.Focused = True Then Return dgvOrderTeam
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 1 Then
            If dgvProgramEvent.Focused = True Then Return dgvProgramEvent
            If dgvProgramSet.Focused = True Then Return dgvProgramSet
            If dgvProgramRace.Focused = True Then Return dgvProgramRace
            If dgvProgramLap.Focused = True Then Return dgvProgramLap
            If dgvProgramTeam.Focused = True Then Return dgvProgramTeam
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 2 Then
            If dgvRankingEvent.Focused = True Then Return dgvRankingEvent
            If dgvRankingView.Focused = True Then Return dgvRankingView
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 3 Then
            If dgvResultGroup.Focused = True Then Return dgvResultGroup
            If dgvResultIndividual.Focused = True Then Return dgvResultIndividual
            If dgvResultTeam.Focused = True Then Return dgvResultTeam
            If dgvResultRace.Focused = True Then Return dgvResultRace
            If dgvResultLap.Focused = True Then Return dgvResultLap
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 4 Then
            If dgvTeamView.Focused = True Then Return dgvTeamView
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 5 Then
            If dgvLevel.Focused = True Then Return dgvLevel
            If dgvLevelView.Focused = True Then Return dgvLevelView
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 6 Then
            If dgvEntryGroup.Focused = True Then Return dgvEntryGroup
            If dgvEntry.Focused = True Then Return dgvEntry
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 7 Then
            If dgvStandardIndividual.Focused = True Then Return dgvStandardIndividual
            If dgvStandardTeam.Focused = True Then Return dgvStandardTeam
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 8 Then
            If dgvRecord.Focused = True Then Return dgvRecord
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 9 Then
            If dgvWinNew.Focused = True Then Return dgvWinNew
            If dgvWinStyle.Focused = True Then Return dgvWinStyle
            If dgvWinMVP.Focused = True Then Return dgvWinMVP
        ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 10 Then
            If dgvSchedule.Focused = True Then Return dgvSchedule
            If dgvScheduleView.Focused = True Then Return dgvScheduleView
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Re-raises the click of the menu item whose panel is open, checked in order file, data, exe,
    ''' setup, view, help. Only the first visible panel is replayed, and nothing happens when none
    ''' is open.
    ''' </summary>
    Private Sub SetMenu()
        If pnlMenuFile.Visible Then
            miFile.PerformClick()
        ElseIf pnlMenuData.Visible Then
            miData.PerformClick()
        ElseIf pnlMenuExe.Visible Then
            miExe.PerformClick()
        ElseIf pnlMenuSetup.Visible Then
            miSetup.PerformClick()
        ElseIf pnlMenuView.Visible Then
            miView.PerformClick()
        ElseIf pnlMenuHelp.Visible Then
            miHelp.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' データベースを開く
    ''' </summary>
    ''' <param name="strFile">データベースのパス</param>
    ''' <remarks></remarks>
    Private Sub OpenFile(ByVal strFile As String)
        ' The previous connection string is kept so that a cancelled password prompt can restore
        ' it and leave the earlier database in use.
        Dim strCurrentProvider As String = PROVIDER
        ' The new file's connection string is set before the password query, so that query reads
        ' the file being opened.
        PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:database Password=YOUR_DB_PASSWORD;Data Source=" & strFile
        Dim strPassword As String = GetValuefromSQL("SELECT パスワード FROM 大会マスタ").ToString
        ' An empty stored password skips the prompt. Cancelling the prompt returns before any view
        ' is reset, so the current screens are left untouched.
        If strPassword <> "" Then
            Dim dlgPassword As New dlgPassword(strPassword)
            If dlgPassword.ShowDialog = DialogResult.Cancel Then
                dlgPassword.Dispose()
                PROVIDER = strCurrentProvider
                Exit Sub
            End If
            dlgPassword.Dispose()
        End If
        ' All eleven views, 0 to 10, are reset before the first view is selected again for the new
        ' file.
        ResetView0()
        ResetView1()
        ResetView2()
        ResetView3()
        ResetView4()
        ResetView5()
        ResetView6()
        ResetView7()
        ResetView8()
        ResetView9()
        ResetView10()
        Me.Text = Application.ProductName & " - " & strFileCompName
        intEntryLimit = GetValuefromSQL("SELECT 制限 FROM 大会マスタ")
        ' The view list is filled only on the first open; later opens reuse the existing items.
        If tscbSelectView.Items.Count = 0 Then
            For Each VIEW As String In VIEW_LIST
                tscbSelectView.Items.Add(VIEW)
            Next
        End If
        ' Setting -1 first makes the change to 0 a real index change, which raises
        ' SelectedIndexChanged even when 0 was already selected.
        tscbSelectView.SelectedIndex = -1
        tscbSelectView.SelectedIndex = 0
        SetMenu()
    End Sub

    ''' <summary>
    ''' ProgressBarを更新する
    ''' </summary>
    ''' <param name="strInfo">状態</param>
    ''' <param name="Count">最大数</param>
    ''' <remarks></remarks>
    Private Sub ResettsProgressBar(ByVal strInfo As String, ByVal Count As Integer)
        ' An empty message hides the bar; callers finish a run with ResettsProgressBar("", 1).
        ' Value is reset after Maximum is set, so it stays within range, and ssStatus.Refresh
        ' repaints the strip at once, even inside a busy loop.
        tsProgressBar.Visible = strInfo <> ""
        tsProgressBar.Minimum = 0
        tsProgressBar.Maximum = Count
        tsProgressBar.Value = 0
        tsStatusLabel.Text = strInfo
        ssStatus.Refresh()
    End Sub

    ''' <summary>
    ''' DataGridViewの数値名の列の幅をすべて設定する
    ''' </summary>
    ''' <param name="dgv">DataGridView</param>
    ''' <param name="intWidth">幅</param>
    ''' <remarks></remarks>
    Private Sub SetColumnWidth(ByVal dgv As DataGridViewEX, ByVal intWidth As Integer)
        ' Only columns whose names parse as integers are resized. Through
        ' dgvOrder_ColumnWidthChanged, dragging one numbered column resizes all of them to the
        ' same width.
        For Each column As DataGridViewColumn In dgv.Columns
            If IsInteger(column.Name) = False Then
                Continue For
            End If
            column.Width = intWidth
        Next
    End Sub

    ''' <summary>
    ''' DataGridViewの列の幅のリストを印刷マスタに登録する
    ''' </summary>
    ''' <param name="dgv">DataGridView</param>
    ''' <remarks></remarks>
    Private Sub SetColumnWidthToSettings(ByVal dgv As DataGridViewEX)
        ' One entry per column, in column-index order: the width if visible, 0 if hidden. For
        ' example, columns of width 80, 120 (hidden) and 60 give "80,0,60", which
        ' SetColumnWidthFromSettings turns back into widths 80 and 60 with the middle column
        ' hidden.
        Dim lstColumnWidth As New List(Of Integer)
        For Each column As DataGridViewColumn In dgv.Columns
            If column.Visible = True Then
                lstColumnWidth.Add(column.Width)
            Else
                lstColumnWidth.Add(0)
            End If
        Next
        Dim strColumnWidth As String = String.Join(",", lstColumnWidth)
        Dim strSQL As String = ""
        ' Each view row in 印刷マスタ holds up to two grids. The main or individual grid goes to 列幅1
        ' and the second or team grid to 列幅2.
        If dgv Is dgvOrderIndividual Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvOrderTeam Then
            strSQL = "UPDATE 印刷マスタ SET 列幅2 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvProgramRace Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvRankingView Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvResultIndividual Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvResultTeam Then
            strSQL = "UPDATE 印刷マスタ SET 列幅2 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvTeamView Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvEntry Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvLevelView Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvStandardIndividual Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvStandardTeam Then
            strSQL = "UPDATE 印刷マスタ SET 列幅2 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvRecord Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvWinNew Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvWinView Then
            strSQL = "UPDATE 印刷マスタ SET 列幅2 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        ElseIf dgv Is dgvWinMVP Then
            strSQL = "UPDATE 印刷マスタ SET 列幅2 = '" & strColumnWidth & "' WHERE 画面ID = 8"
        ElseIf dgv Is dgvScheduleView Then
            strSQL = "UPDATE 印刷マスタ SET 列幅1 = '" & strColumnWidth & "' WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)
        End If
        UpdateDatabase(strSQL)
    End Sub

    ''' <summary>
    ''' DataGridViewの列の幅をすべて設定する
    ''' </summary>
    ''' <param name="dgv">DataGridView</param>
    ''' <param name="width">幅</param>
    ''' <remarks></remarks>
    Private Sub SetColumnWidthFromSettings(ByVal dgv As DataGridView, ByVal width As Object)
        ' An empty setting, including a NULL field (DBNull.ToString gives an empty string), leaves
        ' the grid's current layout as it is.
        If width.ToString = "" Then Exit Sub
        Dim listColumnWidth() As String = width.ToString.Split(",")
        ' Entry i applies to column i, so the column order must match the order used when saving.
        ' Widths past the last column (saved in a meet with more programs, whose settings a new meet
        ' copied) are left out.
        For i As Integer = 0 To Math.Min(listColumnWidth.Length, dgv.Columns.Count) - 1
            ' A stored 0 hides the column and keeps its width, mirroring the 0 that
            ' SetColumnWidthToSettings writes for hidden columns. Nonzero entries set the width
            ' and leave visibility unchanged.
            If CDbl(listColumnWidth(i)) = 0 Then
                dgv.Columns(i).Visible = False
            Else
                dgv.Columns(i).Width = CInt(listColumnWidth(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the order screen on its first show only. Once dgvOrderIndividual has a DataSource,
    ''' later shows return at once and keep the bound data.
    ''' </summary>
    Private Sub pnlView0_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pnlView0.VisibleChanged
        If pnlView0.Visible = False Then Exit Sub
        If dgvOrderIndividual.DataSource IsNot Nothing Then Exit Sub
        Dim tbl As DataTable = GetTableFromSQL("SELECT * FROM 標準記録DB")
        dgvOrderStandard.DataSource = tbl
        tbl = GetTableFromSQL(GetSQL_Sex)
        ' Each filter combo gets a blank row with ID -1 inserted at index 0, so its first and
        ' initially selected entry is empty.
        Dim row As DataRow = tbl.NewRow
        row("性別ID") = -1
        row("性別") = ""
        tbl.Rows.InsertAt(row, 0)
        cmbOrderFilterSex.ValueMember = "性別ID"
        cmbOrderFilterSex.DisplayMember = "性別"
        cmbOrderFilterSex.DataSource = tbl

        ' False feeds the individual class filter and True feeds the team class filter.
        tbl = GetTableFromSQL(GetSQL_Class(False))
        row = tbl.NewRow
        row("クラスID") = -1
        row("クラス") = ""
        tbl.Rows.InsertAt(row, 0)
        cmbOrderFilterClassIndividual.ValueMember = "クラスID"
        cmbOrderFilterClassIndividual.DisplayMember = "クラス"
        cmbOrderFilterClassIndividual.DataSource = tbl

        tbl = GetTableFromSQL(GetSQL_Class(True))
        row = tbl.NewRow
        row("クラスID") = -1
        row("クラス") = ""
        tbl.Rows.InsertAt(row, 0)
        cmbOrderFilterClassTeam.ValueMember = "クラスID"
        cmbOrderFilterClassTeam.DisplayMember = "クラス"
        cmbOrderFilterClassTeam.DataSource = tbl

        tbl = GetTableFromSQL(GetSQL_OrderIndividual)
        Dim bs As New BindingSource()
        bs.DataSource = tbl
        dgvOrderIndividual.DataSource = bs
        dgvOrderIndividual.SetDataGridViewComboBoxColumn("性別ID", "性別", "SELECT * FROM 性別マスタ WHERE 性別ID IN (1, 2) ORDER BY 性別ID", False)
        dgvOrderIndividual.SetDataGridViewComboBoxColumn("クラスID", "クラス", "SELECT * FROM クラスマスタ WHERE 団体 = FALSE ORDER BY クラスID", True)
        dgvOrderIndividual.SetDataGridViewComboBoxColumn("学年ID", "学年", "SELECT * FROM 学年マスタ ORDER BY 学年ID", True)
        dgvOrderIndividual.SetDataGridViewCustomColumn(New DataGridViewDateTimePickerColumn(), "生年月日")
        ' The 特別資格 text column is replaced by a combo column. Two fixed rows are inserted at the
        ' top: OP goes in first, then the empty entry goes above it, so the list reads empty, OP,
        ' then the loaded entries. Value and display are both the text, so the cell stores the
        ' text itself.
        tbl = GetTableFromSQL(GetSQL_ClassEspecial)
        row = tbl.NewRow
        row("特別資格ID") = -1
        row("特別資格") = "OP"
        tbl.Rows.InsertAt(row, 0)
        row = tbl.NewRow
        row("特別資格ID") = 0
        row("特別資格") = ""
        tbl.Rows.InsertAt(row, 0)
        Dim dgvCmbo As New DataGridViewComboBoxColumn()
        dgvCmbo.DisplayStyleForCurrentCellOnly = True
        dgvCmbo.DisplayMember = "特別資格"
        dgvCmbo.ValueMember = "特別資格"
        dgvCmbo.DataSource = tbl
        dgvCmbo.DataPropertyName = "特別資格"
        ' The new column is inserted at the old column's index so it takes the same position. It
        ' is named only after the old one is removed, so Remove("特別資格") can only match the old
        ' column.
        dgvOrderIndividual.Columns.Insert(dgvOrderIndividual.Columns("特別資格").Index, dgvCmbo)
        dgvOrderIndividual.Columns.Remove("特別資格")
        dgvCmbo.Name = "特別資格"
        tbl = GetTableFromSQL(GetSQL_Style(0))
        SetDataGridViewColumnOrderIndividual(tbl)
        ' Freezing クラス also freezes every column to its left, so those columns stay in view during
        ' horizontal scrolling.
        dgvOrderIndividual.Columns("クラス").Frozen = True

        Dim tblTemp As DataTable = GetTableFromSQL(GetSQL_StyleTeamCount)
        ' The 順序 value N sets how many numbered player columns the team grid gets. A NULL value
        ' collapses the lower pane and leaves dgvOrderTeam unbound.
        scOrderView2.Panel2Collapsed = tblTemp.Rows(0)("順序") Is DBNull.Value
        If scOrderView2.Panel2Collapsed = False Then
            tbl = GetTableFromSQL(GetSQL_OrderTeam)
            ' The data columns 1..N are renamed 1ID..NID so that combo columns named 1..N can bind
            ' to them by DataPropertyName. The combos store 選手ID and show 氏名; for example, N=4
            ' gives data columns 1ID-4ID behind display columns 1-4.
            For i As Integer = 1 To Integer.Parse(tblTemp.Rows(0)("順序"))
                tbl.Columns(i.ToString).ColumnName = i.ToString & "ID"
            Next
            bs = New BindingSource()
            bs.DataSource = tbl
            dgvOrderTeam.DataSource = bs
            ' The team grid's 特別資格 list contains only the two fixed entries, empty and OP, in that
            ' order.
            tbl = New DataTable
            tbl.Columns.Add("特別資格ID", GetType(Integer))
            tbl.Columns.Add("特別資格", GetType(String))
            row = tbl.NewRow
            row("特別資格ID") = -1
            row("特別資格") = "OP"
            tbl.Rows.InsertAt(row, 0)
            row = tbl.NewRow
            row("特別資格ID") = 0
            row("特別資格") = ""
            tbl.Rows.InsertAt(row, 0)
            dgvCmbo = New DataGridViewComboBoxColumn()
            dgvCmbo.DisplayStyleForCurrentCellOnly = True
            dgvCmbo.DisplayMember = "特別資格"
            dgvCmbo.ValueMember = "特別資格"
            dgvCmbo.DataSource = tbl
            dgvCmbo.DataPropertyName = "特別資格"
            dgvOrderTeam.Columns.Insert(dgvOrderTeam.Columns("特別資格").Index, dgvCmbo)
            dgvOrderTeam.Columns.Remove("特別資格")
            dgvCmbo.Name = "特別資格"
            dgvOrderTeam.SetDataGridViewComboBoxColumn("競技ID", "競技", GetSQL_TeamEvent(), False)
            tbl = GetTableFromSQL("SELECT * FROM 選手マスタ ORDER BY ﾌﾘｶﾞﾅ")
            For i As Integer = 1 To Integer.Parse(tblTemp.Rows(0)("順序"))
                dgvCmbo = New DataGridViewComboBoxColumn
                dgvCmbo.DisplayStyleForCurrentCellOnly = True
                dgvCmbo.DisplayMember = "氏名"
                dgvCmbo.ValueMember = "選手ID"
                dgvCmbo.DataSource = tbl
                dgvCmbo.DataPropertyName = i.ToString & "ID"
                dgvCmbo.Name = i.ToString
                dgvOrderTeam.Columns.Add(dgvCmbo)
            Next
            SetDataGridViewColumnOrderTeam()
            dgvOrderTeam.Columns("エントリー").Frozen = True
        End If

        ' Widths are restored only after every column has been added, because entries are matched
        ' by index. An unbound team grid has no columns, so nothing is applied to it.
        SetColumnWidthFromSettings(dgvOrderIndividual, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))
        SetColumnWidthFromSettings(dgvOrderTeam, GetValuefromSQL("SELECT 列幅2 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))

#Region "グループ"
        ' The group grid is bound after the width restore, so dgvOrder_ColumnWidthChanged, which
        ' waits for this binding, does not save widths while the other grids are being built. At
        ' least one group row is required, because the first row's 所属 cell becomes current.
        tbl = GetTableFromSQL(GetSQL_Group)
        dgvOrderGroup.DataSource = tbl
        SetDataGridViewColumnOrderGroup()
        dgvOrderGroup.CurrentCell = dgvOrderGroup.Rows(0).Cells("所属")
        dgvOrderGroup.CellMoveVertical = True
        dgvOrderTeam.CurrentCell = Nothing
        dgvOrderGroup.Tag = True
#End Region
#Region "メニュー"
        ' All three order grids share one context menu.
        dgvOrderGroup.ContextMenuStrip = cmsMenuOrder
        dgvOrderIndividual.ContextMenuStrip = cmsMenuOrder
        dgvOrderTeam.ContextMenuStrip = cmsMenuOrder
#End Region
    End Sub

    Private Sub txtOrderFilterName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtOrderFilterName.TextChanged
        SetFilterOrder()
    End Sub

    Private Sub cmbOrderFilter_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbOrderFilterClassIndividual.SelectedValueChanged, cmbOrderFilterSex.SelectedValueChanged, cmbOrderFilterClassTeam.SelectedValueChanged
        SetFilterOrder()
        ' SetFilterOrder runs before these properties are updated from the combos' text.
        dgvOrderIndividual.FilterOrderSex = cmbOrderFilterSex.Text
        dgvOrderIndividual.FilterOrderClass = cmbOrderFilterClassIndividual.Text
    End Sub

    ''' <summary>
    ''' Width changes are ignored until the group grid is bound at the end of
    ''' pnlView0_VisibleChanged. After that, resizing a numbered column spreads its width to all
    ''' numbered columns before the layout is saved.
    ''' </summary>
    Private Sub dgvOrder_ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles dgvOrderIndividual.ColumnWidthChanged, dgvOrderTeam.ColumnWidthChanged
        If dgvOrderGroup.DataSource Is Nothing Then Exit Sub
        Dim dgv As DataGridView = sender
        If IsInteger(e.Column.Name) = True Then SetColumnWidth(dgv, e.Column.Width)
        SetColumnWidthToSettings(dgv)
    End Sub

End Class
