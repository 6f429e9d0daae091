' Builds and edits the program screen, where dgvProgramRace holds one row per レーン for each 組 of
' each プログラムNO and is kept in step with the 記録DB table and with the dgvProgramEvent and
' dgvProgramSet grids. pnlView1_VisibleChanged loads these grids the first time the panel is
' shown. It also builds a scoreboard grid sized to the form. The set buttons add, insert or delete
' a whole 組: they write 記録DB through SQL, patch the bound DataTables in place and call
' AcceptChanges so the rows are marked unchanged, then adjust 組数 in the event table and the rows
' of the set table. The delete paths clear cached views through the ResetView calls so those views
' are rebuilt.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the user cancels and False after the rows are deleted, so the caller can
    ''' tell whether anything changed.
    ''' </summary>
    Private Function DeleteTeam(strTeam As String, intTeamID As Integer) As Boolean
        ' The query checks the whole 記録DB table, not this team, so the extra warning appears once
        ' any record has a 組.
        Dim dtTemp As DataTable = GetTableFromSQL("SELECT * FROM 記録DB WHERE 組 IS NOT NULL")
        Dim strAdd As String = ""
        If dtTemp.Rows.Count <> 0 Then
            strAdd = vbCrLf & vbCrLf & "実行すると、プログラムや種目別ランキング、結果一覧表からも削除されます。" & vbCrLf & "関連する順位の更新にはランキング作成の再実行が必要です。"
        End If
        If MessageBox.Show(strTeam & " を削除しますか？" & strAdd, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
            Return True
        End If

        Dim sqlList As New List(Of String)

        ' Both deletes use the same 記録ID and go to UpdateDatabase together as one list.
        sqlList.Add("DELETE FROM 記録DB WHERE 記録ID = " & intTeamID)
        sqlList.Add("DELETE FROM 団体オーダーDB WHERE 記録ID = " & intTeamID)

        UpdateDatabase(sqlList)

        ' キャッシュ処理
        '　種目別
        ResetView1()
        '　種目ごと
        ResetView2()
        '　クラス別
        ResetView6()
        '　クラスごと
        ResetView9()
        '　結果処理
        ResetView10()

        Return False
    End Function

    Private Sub pnlView1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlView1.VisibleChanged
        ' Loading runs once: a non-null DataSource on dgvProgramRace means the panel was already
        ' filled, so later shows skip the queries.
        If pnlView1.Visible = False Then Exit Sub
        If dgvProgramRace.DataSource IsNot Nothing Then Exit Sub

        scProgramView4.Panel2Collapsed = True

        Dim bsTemp As New BindingSource
        bsTemp.DataSource = GetTableFromSQL(GetSQL_ProgramTeam())
        dgvProgramTeam.DataSource = bsTemp
        ' Joins each 選手 to the 団体 classes whose クラス基準 equals the age followed by '歳', plus the 学年,
        ' sorted by ﾌﾘｶﾞﾅ.
        Dim strSQL As String = "SELECT 選手ID, 氏名, 所属ID, 性別ID, 年齢, 特別資格, G.学年ID, G.学年, C.クラスID, C.クラス"
        strSQL &= " FROM (選手マスタ S"

        strSQL &= " LEFT JOIN (SELECT C.クラスID, M.クラス, クラス基準 FROM ((クラスDB C LEFT JOIN クラス基準DB B ON C.クラス基準ID = B.クラス基準ID)"
        strSQL &= " LEFT JOIN クラスマスタ M ON M.クラスID = C.クラスID) WHERE C.クラスID IS NOT NULL AND M.団体 = TRUE) C ON C.クラス基準 = S.年齢 & '歳')"

        strSQL &= " LEFT JOIN 学年マスタ G ON G.学年ID = S.学年ID"
        strSQL &= " ORDER BY ﾌﾘｶﾞﾅ"

        Dim dtTeam As DataTable = GetTableFromSQL(strSQL)

        ' 行を追加
        dtTeam.Rows.Add(-1, " ", DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value)
        ' The row added above, with 選手ID -1 and a blank 氏名, gives the combo column an empty choice
        ' besides the real players.
        dgvProgramTeam.SetDataGridViewComboBoxColumn("選手ID", "氏名", dtTeam)

        SetDataGridViewColumnProgramTeam()

        Dim dtView As DataTable = GetTableFromSQL(GetSQL_ProgramView())

        bsTemp = New BindingSource
        bsTemp.DataSource = dtView
        dgvProgramRace.DataSource = bsTemp
        ' Tag is set True once the grid is bound; btnInsertSet_Click sets it False around its
        ' set-table insert and back to True.
        dgvProgramRace.Tag = True

        ' One-column table built from DONOT_LIST, used as the choices for the 違反 combo column here
        ' and again for the scoreboard.
        Dim dtTemp As New DataTable
        '列を追加
        dtTemp.Columns.Add("違反", GetType(String))

        '行を追加
        For Each strTemp As String In DONOT_LIST
            dtTemp.Rows.Add(strTemp)
        Next

        Dim comboBoxColumn As New DataGridViewComboBoxColumn()
        '一度選択した値がComboBox以外のセルに表示されないようにする
        comboBoxColumn.DisplayStyleForCurrentCellOnly = True
        'ValueMember、DispalyMember、 DataSource は同時にセットしてください。
        comboBoxColumn.DisplayMember = "違反"
        comboBoxColumn.ValueMember = "違反"
        'DataGridViewComboBoxColumnのDataSourceに
        'DataGridViewComboBox表示するDataTableをセット
        comboBoxColumn.DataSource = dtTemp
        comboBoxColumn.DataPropertyName = "違反"

        dgvProgramRace.Columns.Insert(dgvProgramRace.Columns("違反").Index, comboBoxColumn)
        dgvProgramRace.Columns.Remove("違反")
        comboBoxColumn.Name = "違反"

        SetDataGridViewColumnProgramRace()

        dgvProgramRace.CellMoveVertical = True

        ' The setting value is converted implicitly to the checkbox's Boolean.
        chkProgramLap.Checked = GetValuefromSQL("SELECT ラップタイム25 FROM 設定マスタ")

        ' Column widths come from the 印刷マスタ row of the current view, found by mapping the
        ' toolbar's selected index through VIEW_LIST_INDEX.
        SetColumnWidthFromSettings(dgvProgramRace, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))

        dtView = GetTableFromSQL(GetSQL_ProgramSet())

        bsTemp = New BindingSource
        bsTemp.DataSource = dtView
        dgvProgramSet.DataSource = bsTemp

        SetDataGridViewColumnProgramSet()

        dtView = GetTableFromSQL(GetSQL_ProgramEvent())
        ' Unlike the race and set grids, the event grid is bound straight to the DataTable, which
        ' is why later code reads dgvProgramEvent.DataSource as a DataTable without a
        ' BindingSource cast.
        dgvProgramEvent.DataSource = dtView

        SetDataGridViewColumnProgramEvent()

        dgvProgramEvent.CurrentCell = dgvProgramEvent.Rows(0).Cells("プログラム")

        scProgramView1.SplitterDistance = 400
        scProgramView2.SplitterDistance = 300

        ' The schedule is computed only when the first event still has no 予定時刻.
        If dtView.Rows.Count > 0 AndAlso dtView.Rows(0)("予定時刻") Is DBNull.Value Then
            SetSchedule(dtView)
        End If

        ' Each program row is checked once after loading.
        For i As Integer = 0 To dgvProgramRace.Rows.Count - 1
            CheckProgramError(i)
        Next

        ' スコアボード
        Dim intMaxLane As Integer = GetValuefromSQL("SELECT MAX(レーン) FROM レーンマスタ")
        dgvProgramScoreboard.GridColor = Color.FromArgb(32, 32, 32)
        dgvProgramScoreboard.DefaultCellStyle.ForeColor = Color.Gold
        dgvProgramScoreboard.DefaultCellStyle.BackColor = Color.FromArgb(32, 32, 32)
        dgvProgramScoreboard.DefaultCellStyle.SelectionForeColor = Color.White
        dgvProgramScoreboard.DefaultCellStyle.SelectionBackColor = Color.FromArgb(32, 32, 32)

        ' Row height is the client height left after the menu, status bar, bottom panel and
        ' padding, shared over two rows per lane plus two; for example, 8 lanes give 18 rows, and
        ' 900 px leaves 50 px each.
        Dim intRowHeight As Integer = ClientSize.Height - msMenu.Height - ssStatus.Height - pnlProgramScoreboard3.Height
        intRowHeight -= pnlProgramScoreboard2.Padding.Top
        intRowHeight -= pnlProgramScoreboard2.Padding.Bottom
        dgvProgramScoreboard.RowTemplate.Height = intRowHeight \ (intMaxLane * 2 + 2)

        Dim g As Graphics = dgvProgramScoreboard.CreateGraphics
        ' Tries sizes from 36 down, keeping the first whose "1" is shorter than 90% of the row
        ' height (45 px for a 50 px row); if none fits, the loop ends at size 1.
        For i As Integer = 36 To 1 Step -1
            Dim fntOld As Font = dgvProgramScoreboard.DefaultCellStyle.Font
            dgvProgramScoreboard.DefaultCellStyle.Font = New Font(fntOld.Name, i)
            ' The font in place at size 36 is the grid's original default and is not disposed;
            ' each smaller step disposes the font it replaces.
            If i < 36 Then fntOld.Dispose()
            If g.MeasureString("1", dgvProgramScoreboard.DefaultCellStyle.Font).Height < dgvProgramScoreboard.RowTemplate.Height * 90 / 100 Then
                Exit For
            End If
        Next
        g.Dispose() ' not left to the finalizer (see frmMain.LevelExportEntryView.vb)

        ' Columns are created by name from SCOREBOARD_LIST, which must include 違反 for the combo
        ' swap below to find it.
        For Each strTemp As String In SCOREBOARD_LIST
            Dim clmTemp As New DataGridViewColumn
            clmTemp.Name = strTemp
            clmTemp.CellTemplate = New DataGridViewTextBoxCell
            dgvProgramScoreboard.Columns.Add(clmTemp)
        Next

        comboBoxColumn = New DataGridViewComboBoxColumn()
        '一度選択した値がComboBox以外のセルに表示されないようにする
        comboBoxColumn.DisplayStyleForCurrentCellOnly = True
        'ValueMember、DispalyMember、 DataSource は同時にセットしてください。
        comboBoxColumn.DisplayMember = "違反"
        comboBoxColumn.ValueMember = "違反"
        'DataGridViewComboBoxColumnのDataSourceに
        'DataGridViewComboBox表示するDataTableをセット
        comboBoxColumn.DataSource = dtTemp
        comboBoxColumn.DataPropertyName = "違反"

        ' Same swap as for the race grid, sharing the same choices table, with a flat style for
        ' the dark scoreboard.
        dgvProgramScoreboard.Columns.Insert(dgvProgramScoreboard.Columns("違反").Index, comboBoxColumn)
        dgvProgramScoreboard.Columns.Remove("違反")
        comboBoxColumn.Name = "違反"
        comboBoxColumn.FlatStyle = FlatStyle.Flat

        ' The row count matches the divisor used for the row height, so all the rows fill the
        ' available height.
        For i As Integer = 1 To intMaxLane * 2 + 2
            dgvProgramScoreboard.Rows.Add()
        Next

        SetDataGridViewColumnProgramScoreboard()
        SetDataGridViewColumnProgramScoreboardWidth()

        ResizeScoreboard()

        dgvProgramRace.ContextMenuStrip = cmsMenuProgram
    End Sub

    Private Sub txtProgramSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtProgramSearch.KeyPress
        ' Only Enter starts a search; both search paths need the 氏名 column visible.
        If e.KeyChar <> ControlChars.Cr Then Exit Sub
        If dgvProgramRace.Columns("氏名").Visible = False Then
            MessageBox.Show("検索には氏名列の表示が必要です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        GetSearchTarget()
    End Sub

    Private Sub btnProgramSearch_Click(sender As Object, e As EventArgs) Handles btnProgramSearch.Click
        If dgvProgramRace.Columns("氏名").Visible = False Then
            MessageBox.Show("検索には氏名列の表示が必要です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        GetSearchTarget()
    End Sub

    Private Sub btnAddSet_Click(sender As Object, e As EventArgs) Handles btnAddSet.Click
        ' Adds a new 組 after the last existing one of the program chosen in the dialog.
        If dgvProgramRace.CurrentRow Is Nothing Then Exit Sub

        Dim frmTemp As New dlgAddSet(dgvProgramRace.CurrentRow.Cells("プログラムNO").Value, -1)
        If frmTemp.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim intInsertAt As Integer = 0

        ' Finds the first row of a later program; if none is later, the loop ends with intInsertAt
        ' equal to Rows.Count, so the new rows are appended.
        For intInsertAt = 0 To dgvProgramRace.Rows.Count - 1
            If dgvProgramRace.Rows(intInsertAt).Cells("プログラムNO").Value > frmTemp.cmbNO.SelectedValue Then Exit For
        Next

        Dim intProgram As Integer = frmTemp.cmbNO.SelectedValue
        Dim objSet = GetValuefromSQL("SELECT MAX(組) AS 組 FROM 記録DB WHERE プログラムNO = " & intProgram)
        ' A program with no 組 yet gets 組 1.
        Dim intSet As Integer = IIf(objSet Is DBNull.Value, 0, objSet) + 1
        Dim intLane As Integer = GetValuefromSQL("SELECT MAX(レーン) FROM レーンマスタ")

        Dim dtView As DataTable = CType(dgvProgramRace.DataSource, BindingSource).DataSource

        ' Only one 記録DB row is inserted for the new 組, at lane 1 with -100 IDs and 距離 0; its 記録ID
        ' goes on the lane-1 grid row.
        Dim intRecordID As Integer = InsertAndGetIdentity("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) VALUES (" & -100 & ", " & -100 & ", 0, NULL, NULL, " & intProgram & ", " & intSet & ", 1)")

        ' Every row is inserted at the same index, so later inserts push earlier ones down: with 8
        ' lanes, lane 8 goes in first and lane 1 goes in last, ending on top with the 記録ID.
        For i As Integer = 1 To intLane
            Dim drEntry As DataRow = dtView.NewRow
            If i = intLane Then drEntry("記録ID") = intRecordID
            drEntry("プログラムNO") = intProgram
            drEntry("組") = intSet
            drEntry("レーン") = intLane - i + 1
            ' 利用 is looked up per lane from レーンマスタ.
            drEntry("利用") = GetValuefromSQL("SELECT 利用 FROM レーンマスタ WHERE レーン = " & drEntry("レーン"))
            dtView.Rows.InsertAt(drEntry, intInsertAt)
            drEntry.AcceptChanges()
        Next

        SetDataGridViewRaceBackColor(intInsertAt)

        dtView = dgvProgramEvent.DataSource
        Dim drRow As DataRow = dtView.Select("プログラムNO = " & intProgram)(0)
        drRow("組数") += 1

        dtView = CType(dgvProgramSet.DataSource, BindingSource).DataSource

        Dim drSet As DataRow = dtView.NewRow
        drSet("プログラムNO") = intProgram
        drSet("組") = intSet
        drSet("出場") = 0
        ' The set-table index assumes each 組 fills exactly intLane grid rows; for example, row 24
        ' with 8 lanes gives index 3.
        dtView.Rows.InsertAt(drSet, intInsertAt \ intLane)
    End Sub

    Private Sub btnInsertSet_Click(sender As Object, e As EventArgs) Handles btnInsertSet.Click
        If dgvProgramRace.CurrentRow Is Nothing Then Exit Sub

        ' The dialog is preset with the current row's 組, which becomes the number of the inserted
        ' 組.
        Dim frmTemp As New dlgAddSet(dgvProgramRace.CurrentRow.Cells("プログラムNO").Value, dgvProgramRace.CurrentRow.Cells("組").Value)
        If frmTemp.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim intProgram As Integer = frmTemp.cmbNO.SelectedValue
        Dim intSet As Integer = frmTemp.cmbSet.SelectedValue
        Dim intLane As Integer = GetValuefromSQL("SELECT MAX(レーン) FROM レーンマスタ")

        Dim intInsertAt As Integer = 0

        For intInsertAt = 0 To dgvProgramRace.Rows.Count - 1
            ' Finds the first row of the chosen 組; the new rows go in there.
            If dgvProgramRace.Rows(intInsertAt).Cells("プログラムNO").Value = intProgram AndAlso dgvProgramRace.Rows(intInsertAt).Cells("組").Value = intSet Then Exit For
        Next

        Dim dtView As DataTable = CType(dgvProgramRace.DataSource, BindingSource).DataSource

        Dim sqlList As New List(Of String)

        ' 行を更新
        For i As Integer = intInsertAt To dtView.Rows.Count - 1
            ' Shifts the chosen 組 and every later 組 of the same program up by one and stops at the
            ' next program; the SQL also renumbers child records linked by 親記録ID.
            If dtView.Rows(i)("プログラムNO") <> dgvProgramRace.Rows(intInsertAt).Cells("プログラムNO").Value Then Exit For
            dtView.Rows(i)("組") += 1

            ' Rows without a 記録ID exist only in the grid table, so no SQL is needed for them.
            If dtView.Rows(i)("記録ID").ToString <> "" Then
                sqlList.Add("UPDATE 記録DB SET 組 = " & dtView.Rows(i)("組") & " WHERE 記録ID = " & dtView.Rows(i)("記録ID") & " OR 親記録ID = " & dtView.Rows(i)("記録ID"))
            End If

            dtView.Rows(i).AcceptChanges()
        Next

        If sqlList.Count <> 0 Then UpdateDatabase(sqlList)

        ' The number freed by the shift is now used by the new 組, built the same way as in
        ' btnAddSet_Click.
        Dim intRecordID As Integer = InsertAndGetIdentity("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) VALUES (" & -100 & ", " & -100 & ", 0, NULL, NULL, " & intProgram & ", " & intSet & ", 1)")

        For i As Integer = 1 To intLane
            Dim drEntry As DataRow = dtView.NewRow
            If i = intLane Then drEntry("記録ID") = intRecordID
            drEntry("プログラムNO") = intProgram
            drEntry("組") = intSet
            drEntry("レーン") = intLane - i + 1
            drEntry("利用") = GetValuefromSQL("SELECT 利用 FROM レーンマスタ WHERE レーン = " & drEntry("レーン"))
            dtView.Rows.InsertAt(drEntry, intInsertAt)
            drEntry.AcceptChanges()
        Next

        SetDataGridViewRaceBackColor(intInsertAt)

        dtView = dgvProgramEvent.DataSource
        Dim drRow As DataRow = dtView.Select("プログラムNO = " & intProgram)(0)
        drRow("組数") += 1

        dtView = CType(dgvProgramSet.DataSource, BindingSource).DataSource

        ' Renumbers the set-table rows from the chosen 組 on, then places the new row at the index
        ' of the first row selected.
        Dim drRows As DataRow() = dtView.Select("プログラムNO = " & intProgram & " AND 組 >= " & intSet)

        For i As Integer = 0 To drRows.Length - 1
            drRows(i)("組") = drRows(i)("組") + 1
        Next

        drRow = dtView.NewRow
        drRow("プログラムNO") = intProgram
        drRow("組") = intSet
        drRow("出場") = 0

        dgvProgramRace.Tag = False
        dtView.Rows.InsertAt(drRow, dtView.Rows.IndexOf(drRows(0)))
        dgvProgramRace.Tag = True
    End Sub

    Private Sub btnDeleteSet_Click(sender As Object, e As EventArgs) Handles btnDeleteSet.Click
        If dgvProgramRace.CurrentRow Is Nothing Then Exit Sub

        ' Steps back to the top row of the current 組; for example, index 13 at lane 6 gives row 8,
        ' which relies on lanes being numbered from 1 in consecutive rows.
        Dim drRow As DataGridViewRow = dgvProgramRace.Rows(dgvProgramRace.CurrentRow.Index - dgvProgramRace.CurrentRow.Cells("レーン").Value + 1)
        Dim intProgram As Integer = drRow.Cells("プログラムNO").Value
        Dim intSet As Integer = drRow.Cells("組").Value

        ' 組 0 marks a program with no 組, so there is nothing to delete.
        If intSet = 0 Then
            MessageBox.Show("No." & intProgram & " は組がないため削除できません。", "組の削除", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If MessageBox.Show("No." & intProgram & " - " & drRow.Cells("組").FormattedValue & " を削除しますか？", "組の削除", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) <> DialogResult.OK Then Exit Sub

        Dim sqlList As New List(Of String)

        Dim dtView As DataTable = CType(dgvProgramRace.DataSource, BindingSource).DataSource

        ' 行を更新
        For i As Integer = drRow.Index To dtView.Rows.Count - 1
            If dtView.Rows(i)("プログラムNO") <> intProgram Then Exit For
            ' Rows of the deleted 組 are marked -1 and later 組 move down by one; the UPDATE writes
            ' -1 too, and the DELETE queued after it removes those records.
            If dtView.Rows(i)("組") = intSet Then
                dtView.Rows(i)("組") = -1
            Else
                dtView.Rows(i)("組") -= 1
            End If

            If dtView.Rows(i)("記録ID").ToString <> "" Then
                sqlList.Add("UPDATE 記録DB SET 組 = " & dtView.Rows(i)("組") & " WHERE 記録ID = " & dtView.Rows(i)("記録ID") & " OR 親記録ID = " & dtView.Rows(i)("記録ID"))
            End If

            dtView.Rows(i).AcceptChanges()
        Next

        Dim intInsertAt As Integer = drRow.Index
        ' Delete followed by AcceptChanges removes each marked row from the table at once instead
        ' of leaving it as a pending deletion.
        Dim drSets As DataRow() = dtView.Select("プログラムNO = " & intProgram & " AND 組 = -1")

        For Each drSet As DataRow In drSets
            If drSet("記録ID").ToString <> "" Then
                sqlList.Add("DELETE FROM 記録DB WHERE 記録ID = " & drSet("記録ID") & " OR 親記録ID = " & drSet("記録ID"))
            End If
            drSet.Delete()
            drSet.AcceptChanges()
        Next

        ' Updates come before deletes in the list, so renumbering and removal are sent in one
        ' call.
        If sqlList.Count <> 0 Then UpdateDatabase(sqlList)

        SetDataGridViewRaceBackColor(intInsertAt)

        dtView = dgvProgramEvent.DataSource
        Dim drRow2 As DataRow = dtView.Select("プログラムNO = " & intProgram)(0)
        drRow2("組数") -= 1

        dtView = CType(dgvProgramSet.DataSource, BindingSource).DataSource

        ' Selects the set rows from the deleted 組 onward, decrements each one, and then deletes
        ' the first selected row.
        Dim drRows As DataRow() = dtView.Select("プログラムNO = " & intProgram & " AND 組 >= " & intSet)

        For i As Integer = 0 To drRows.Length - 1
            drRows(i)("組") -= 1
        Next

        drRows(0).Delete()

        ' キャッシュ処理----------------------------
        '　種目ごと
        ResetView0()
        '　結果処理
        ResetView10()
    End Sub

    Private Sub btnUpMember_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnDownMember_Click(sender As Object, e As EventArgs)

    End Sub
End Class
