' Runs the second and third pages of the dlgNew wizard, which uses panels pnlNewRace1 to
' pnlNewRace4. Each page has an individual grid and a team grid, split by the 団体 flag. Page two
' assigns a class to each クラス基準 row, with the grid filtered by a category combo. Its Next button
' warns about classes from page one that have no assignment, rewrites クラスDB and then builds page
' three. Page three lists the 開催種目DB rows with one Boolean column per class, and row validation
' keeps those columns in step with a comma-separated クラス string. The shared _Enabled flag makes
' both pages read-only and turns their check and save steps into no-ops, so Next then only
' switches panels.
Imports System.Windows.Forms
Partial Public Class dlgNew
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Filters the individual criterion grid's BindingSource to the chosen category and relabels
    ''' the クラス基準 header with that category's name. The early exit covers the unbound or empty combo
    ''' that exists while SetNewRace2 is still binding it.
    ''' </summary>
    Private Sub cmbClass2Individual_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClass2Individual.SelectedValueChanged
        If cmbClass2Individual.DataSource Is Nothing OrElse cmbClass2Individual.SelectedValue Is Nothing Then Exit Sub

        If dgvClass2Individual.DataSource IsNot Nothing Then
            Dim bs As BindingSource = CType(dgvClass2Individual.DataSource, BindingSource)
            bs.Filter = "クラスカテゴリID = " & cmbClass2Individual.SelectedValue.ToString
            dgvClass2Individual.Columns("クラス基準").HeaderText = cmbClass2Individual.Text
        End If
    End Sub

    ''' <summary>
    ''' Same as the individual handler, applied to the team grid and the team category combo.
    ''' </summary>
    Private Sub cmbClass2Team_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClass2Team.SelectedValueChanged
        If cmbClass2Team.DataSource Is Nothing OrElse cmbClass2Team.SelectedValue Is Nothing Then Exit Sub

        If dgvClass2Team.DataSource IsNot Nothing Then
            Dim bs As BindingSource = CType(dgvClass2Team.DataSource, BindingSource)
            bs.Filter = "クラスカテゴリID = " & cmbClass2Team.SelectedValue.ToString
            dgvClass2Team.Columns("クラス基準").HeaderText = cmbClass2Team.Text
        End If
    End Sub

    ''' <summary>
    ''' Goes back one page without checking or saving anything on page two.
    ''' </summary>
    Private Sub btnPrev2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev2.Click
        pnlNewRace2.Visible = False
        pnlNewRace1.Visible = True
    End Sub

    ''' <summary>
    ''' The order matters: the user may cancel in CheckData2, and SaveData2 must succeed before the
    ''' panel switches. SetNewRace3 runs last because it orders its class columns from the クラスDB
    ''' rows that SaveData2 has just written.
    ''' </summary>
    Private Sub btnNext2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext2.Click
        If CheckData2() = False Then Exit Sub
        If SaveData2() = False Then Exit Sub
        pnlNewRace2.Visible = False
        pnlNewRace3.Visible = True
        SetNewRace3()
    End Sub

    ''' <summary>
    ''' Rebuilds page two from the database each time it is shown: it fills both criterion grids,
    ''' binds the category combos and then selects a default category, which applies the grid filter
    ''' through the SelectedValueChanged handlers.
    ''' </summary>
    Private Sub SetNewRace2()
        ' Unbinding and clearing the columns first makes the grid generate fresh columns from the
        ' new table, instead of keeping those left from an earlier visit to the page.
        dgvClass2Individual.DataSource = Nothing
        dgvClass2Individual.Columns.Clear()
        dgvClass2Team.DataSource = Nothing
        dgvClass2Team.Columns.Clear()

        Dim sqlstr As String
        ' The left joins keep every criterion row even when no class is assigned, and those rows
        ' return null クラスID and クラス. The 団体 filter on the category table limits this grid to
        ' individual criteria.
        sqlstr = "SELECT B.クラス基準ID, B.クラス基準, B.クラスカテゴリID, C.クラスID, M.クラス "
        sqlstr &= "FROM (((クラス基準DB B LEFT JOIN クラスDB C ON B.クラス基準ID = C.クラス基準ID) LEFT JOIN クラスマスタ M ON C.クラスID = M.クラスID) "
        sqlstr &= "LEFT JOIN クラスカテゴリマスタ CC ON CC.クラスカテゴリID = B.クラスカテゴリID) WHERE CC.団体 = FALSE "
        sqlstr &= "ORDER BY B.クラス基準ID"
        Dim dt As DataTable = GetTableFromSQL(sqlstr)
        ' The grids are wrapped in a BindingSource because the category handlers filter it and
        ' SaveData2 casts DataSource back to BindingSource.
        Dim bs As New BindingSource
        bs.DataSource = dt
        dgvClass2Individual.DataSource = bs

        ' Makes クラスID pick its value from the individual classes while showing the class name.
        ' SetDataGridViewColumnClass2 then shows or hides columns by name.
        dgvClass2Individual.SetDataGridViewComboBoxColumn("クラスID", "クラス", "SELECT * FROM クラスマスタ WHERE 団体 = FALSE ORDER BY クラスID", False)
        SetDataGridViewColumnClass2(dgvClass2Individual)

        sqlstr = "SELECT B.クラス基準ID, B.クラス基準, B.クラスカテゴリID, C.クラスID, M.クラス "
        sqlstr &= "FROM (((クラス基準DB B LEFT JOIN クラスDB C ON B.クラス基準ID = C.クラス基準ID) LEFT JOIN クラスマスタ M ON C.クラスID = M.クラスID) "
        sqlstr &= "LEFT JOIN クラスカテゴリマスタ CC ON CC.クラスカテゴリID = B.クラスカテゴリID) WHERE CC.団体 = TRUE "
        sqlstr &= "ORDER BY B.クラス基準ID"
        dt = GetTableFromSQL(sqlstr)
        bs = New BindingSource
        bs.DataSource = dt
        dgvClass2Team.DataSource = bs

        dgvClass2Team.SetDataGridViewComboBoxColumn("クラスID", "クラス", "SELECT * FROM クラスマスタ WHERE 団体 = TRUE ORDER BY クラスID", False)
        SetDataGridViewColumnClass2(dgvClass2Team)

        dt = GetTableFromSQL("SELECT * FROM クラスカテゴリマスタ WHERE 団体 = FALSE ORDER BY クラスカテゴリID")
        ' ValueMember is set before DataSource so that SelectedValue returns the category ID as
        ' soon as the list binds.
        cmbClass2Individual.ValueMember = "クラスカテゴリID"
        cmbClass2Individual.DisplayMember = "クラスカテゴリ"
        cmbClass2Individual.DataSource = dt

        dt = GetTableFromSQL("SELECT * FROM クラスカテゴリマスタ WHERE 団体 = TRUE ORDER BY クラスカテゴリID")
        cmbClass2Team.ValueMember = "クラスカテゴリID"
        cmbClass2Team.DisplayMember = "クラスカテゴリ"
        cmbClass2Team.DataSource = dt

        'クラスカテゴリのデフォルト選択値としてクラスの設定されているカテゴリを探す
        Dim LastVal1 As Integer = cmbClass2Individual.SelectedValue
        ' The query has no ORDER BY, so the default is the category of whichever assigned row
        ' comes back first. With no assigned rows, LastVal1 keeps the combo's current selection,
        ' or 0 if the combo had no items, since Nothing converts to 0.
        dt = GetTableFromSQL("SELECT B.クラスカテゴリID FROM ((クラスDB C INNER JOIN クラス基準DB B ON B.クラス基準ID = C.クラス基準ID) INNER JOIN クラスカテゴリマスタ M ON M.クラスカテゴリID = B.クラスカテゴリID) WHERE C.クラスID IS NOT NULL AND 団体 = FALSE")
        If dt.Rows.Count <> 0 Then LastVal1 = dt.Rows(0)("クラスカテゴリID")

        ' Setting -1 first moves the selection away, so the next assignment is a real change even
        ' when LastVal1 equals the current value. That makes SelectedValueChanged run and apply
        ' the filter and header.
        cmbClass2Individual.SelectedValue = -1
        cmbClass2Individual.SelectedValue = LastVal1

        Dim LastVal2 As Integer = cmbClass2Team.SelectedValue
        dt = GetTableFromSQL("SELECT B.クラスカテゴリID FROM ((クラスDB C INNER JOIN クラス基準DB B ON B.クラス基準ID = C.クラス基準ID) INNER JOIN クラスカテゴリマスタ M ON M.クラスカテゴリID = B.クラスカテゴリID) WHERE C.クラスID IS NOT NULL AND 団体 = TRUE")
        If dt.Rows.Count <> 0 Then LastVal2 = dt.Rows(0)("クラスカテゴリID")

        ' Same forced reselection for the team combo.
        cmbClass2Team.SelectedValue = -1
        cmbClass2Team.SelectedValue = LastVal2

        '初期選択を解除
        dgvClass2Individual.CurrentCell = Nothing
        dgvClass2Team.CurrentCell = Nothing

        ' When _Enabled is off, the combos are disabled as well, so the grids stay on the default
        ' category chosen above.
        cmbClass2Individual.Enabled = _Enabled
        cmbClass2Team.Enabled = _Enabled
        dgvClass2Individual.ReadOnly = Not _Enabled
        dgvClass2Team.ReadOnly = Not _Enabled

    End Sub

    ''' <summary>
    ''' Shows only the クラス基準 label and the クラス choice in the page-two grids; the ID and category
    ''' columns are hidden.
    ''' </summary>
    Private Sub SetDataGridViewColumnClass2(ByVal dgv As DataGridView)
        For Each Column As DataGridViewColumn In dgv.Columns
            Select Case Column.Name
                Case "クラス基準"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.Width = 100
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    ' The criterion text is fixed, so the only editable cell in a row is its
                    ' class.
                    Column.ReadOnly = True
                Case "クラス"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    Column.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' For each class in the page-one grid, searches the matching page-two grid for a row that
    ''' shows the same class. A missing class raises an OK/Cancel prompt, and Cancel returns False
    ''' so the wizard stays on page two. For example, if page one lists A and B and only A is
    ''' assigned, there is one prompt, for B.
    ''' </summary>
    Private Function CheckData2() As Boolean
        If _Enabled = False Then Return True
        Dim dtClass1 As DataTable

        Dim strMsg As String
        ' The page-one grids are bound straight to a DataTable, not to a BindingSource, and this
        ' cast depends on that.
        dtClass1 = CType(dgvClass1Individual.DataSource, DataTable)
        For Each row1 As DataRow In dtClass1.Rows
            Dim boolFind As Boolean = False
            For r2 As Integer = 0 To dgvClass2Individual.Rows.Count - 1
                ' FormattedValue is the text the combo cell shows, so classes are matched by name
                ' against page one's クラス column, not by ID.
                If dgvClass2Individual.Rows(r2).Cells("クラス").FormattedValue = row1("クラス") Then
                    boolFind = True
                    Exit For
                End If
            Next

            If boolFind = False Then
                strMsg = "個人競技において、クラス " & row1("クラス") & " が設定されていません。" & vbCrLf & "このまま処理を続けてよろしいですか？"
                If MessageBox.Show(strMsg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
            End If
        Next

        ' The same search for team classes, using the team grids of both pages.
        dtClass1 = CType(dgvClass1Team.DataSource, DataTable)
        For Each row1 As DataRow In dtClass1.Rows
            Dim boolFind As Boolean = False
            For r2 As Integer = 0 To dgvClass2Team.Rows.Count - 1
                If dgvClass2Team.Rows(r2).Cells("クラス").FormattedValue = row1("クラス") Then
                    boolFind = True
                    Exit For
                End If
            Next

            If boolFind = False Then
                strMsg = "団体競技において、クラス " & row1("クラス") & " が設定されていません。" & vbCrLf & "このまま処理を続けてよろしいですか？"
                If MessageBox.Show(strMsg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Replaces the whole contents of クラスDB: one DELETE, then one INSERT for each grid row that has
    ''' a class chosen. All statements go to UpdateDatabase as one list, and its Boolean result
    ''' decides whether Next moves on.
    ''' </summary>
    Private Function SaveData2() As Boolean
        If _Enabled = False Then Return True
        Dim strSQLList As New List(Of String)

        ' The DELETE comes first so that the inserts leave exactly the grid's assignments; without
        ' it, saving again would add to the rows already stored.
        strSQLList.Add("DELETE FROM クラスDB")
        For Each row2 As DataGridViewRow In dgvClass2Individual.Rows
            If row2.Cells("クラスID").Value IsNot DBNull.Value Then
                ' The IDs are concatenated unquoted as numbers; for example, criterion 3 with
                ' class 7 gives VALUES (3, 7).
                strSQLList.Add("INSERT INTO クラスDB (クラス基準ID, クラスID) VALUES (" & row2.Cells("クラス基準ID").Value.ToString & ", " & row2.Cells("クラスID").Value.ToString & ")")
            End If
        Next
        Dim dt As DataTable = CType(CType(Me.dgvClass2Individual.DataSource, BindingSource).DataSource, DataTable)
        ' Marks the in-memory edits as accepted once the statements have been built from them.
        dt.AcceptChanges()
        For Each row2 As DataGridViewRow In dgvClass2Team.Rows
            If row2.Cells("クラスID").Value IsNot DBNull.Value Then
                strSQLList.Add("INSERT INTO クラスDB (クラス基準ID, クラスID) VALUES (" & row2.Cells("クラス基準ID").Value.ToString & ", " & row2.Cells("クラスID").Value.ToString & ")")
            End If
        Next
        dt = CType(CType(Me.dgvClass2Team.DataSource, BindingSource).DataSource, DataTable)
        dt.AcceptChanges()

        Return UpdateDatabase(strSQLList)
    End Function


    ''' <summary>
    ''' The two race grids occupy the same area, and the radio button decides which one is on top.
    ''' </summary>
    Private Sub rbRace1Individual_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRace1Individual.CheckedChanged
        If rbRace1Individual.Checked Then
            dgvRace1Individual.BringToFront()
        Else
            dgvRace1Team.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Gives a new row the first entry of each of the 種目, 性別 and レース lists and ticks every class
    ''' column. Each list must have at least one row, because Rows(0) is read.
    ''' </summary>
    Private Sub dgvRace1_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvRace1Individual.DefaultValuesNeeded, dgvRace1Team.DefaultValuesNeeded
        Dim dgv As DataGridView = CType(sender, DataGridView)

        ' The cast chain relies on the combo column's DataSource being a BindingSource over a
        ' DataTable.
        e.Row.Cells("種目").Value = CType(CType(CType(dgv.Columns("種目"), DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource, DataTable).Rows(0)("種目ID").ToString
        e.Row.Cells("性別").Value = CType(CType(CType(dgv.Columns("性別"), DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource, DataTable).Rows(0)("性別ID").ToString
        e.Row.Cells("レース").Value = CType(CType(CType(dgv.Columns("レース"), DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource, DataTable).Rows(0)("レースID").ToString
        For c As Integer = 0 To dgv.Columns.Count - 1
            ' Columns whose names parse as integers are the per-class checkbox columns that
            ' SetNewRace3 names after クラスID.
            If IsInteger(dgv.Columns(c).Name) Then
                e.Row.Cells(dgv.Columns(c).Name).Value = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks only dirty rows of a bound grid. It tests 種目, 性別 and レース in that order and reports
    ''' only the first one missing. Cancelling keeps the user on the row, and the message points to
    ''' Esc to discard the edit.
    ''' </summary>
    Private Sub dgvRace1_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvRace1Individual.RowValidating, dgvRace1Team.RowValidating
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If dgv.DataSource Is Nothing Then Exit Sub
        If dgv.IsCurrentRowDirty = False Then Exit Sub
        If dgv.CurrentRow.Cells("種目").Value Is Nothing OrElse dgv.CurrentRow.Cells("種目").Value Is DBNull.Value Then
            MessageBox.Show("種目が設定されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf dgv.CurrentRow.Cells("性別").Value Is Nothing OrElse dgv.CurrentRow.Cells("性別").Value Is DBNull.Value Then
            MessageBox.Show("性別が設定されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf dgv.CurrentRow.Cells("レース").Value Is Nothing OrElse dgv.CurrentRow.Cells("レース").Value Is DBNull.Value Then
            MessageBox.Show("レースが設定されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If

        If e.Cancel Then Exit Sub

        ' Boolean.ToString gives True or False, which becomes the 団体 literal, so the team grid
        ' counts team classes. A class must be ticked only when classes of that kind exist;
        ' otherwise クラス is left as it was.
        If GetValuefromSQL("SELECT COUNT(クラスID) FROM クラスマスタ WHERE 団体 = " & (dgv Is dgvRace1Team).ToString) <> 0 Then
            Dim strClass As String = ""
            For c As Integer = 0 To dgv.Columns.Count - 1
                Dim bIsInteger As Boolean = IsInteger(dgv.Columns(c).Name)

                If bIsInteger Then
                    ' New Boolean columns hold DBNull until they are ticked, so both DBNull and
                    ' False are skipped.
                    If dgv.CurrentRow.Cells(c).Value Is DBNull.Value OrElse Not dgv.CurrentRow.Cells(c).Value Then Continue For
                    If strClass <> "" Then strClass &= ","
                    ' IDs are joined in column order; for example, ticking the columns named 3 and
                    ' 5 gives "3,5".
                    strClass &= dgv.Columns(c).Name
                End If
            Next
            ' This hidden string is what SetNewRace3 splits to restore the ticks the next time the
            ' page is built.
            dgv.CurrentRow.Cells("クラス").Value = strClass
            If strClass = "" Then
                MessageBox.Show("開催クラスが設定されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End If

        If e.Cancel Then
            Exit Sub
        End If
    End Sub

    Private Sub dgvRace1_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvRace1Individual.UserDeletingRow, dgvRace1Team.UserDeletingRow
        ' Cancel keeps the row in the grid.
        If MessageBox.Show("削除しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Cancel Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' After the setup dialog is accepted, both 種目 combo lists are reloaded so the grids offer the
    ''' current event list.
    ''' </summary>
    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click
        Dim dlgS As New dlgSetup(True, cmbRaceName.Text)
        If dlgS.ShowDialog = Windows.Forms.DialogResult.OK Then
            dgvRace1Individual.SetDataGridViewComboBoxColumn("種目ID", "種目", "SELECT 種目ID, 種目 FROM 種目マスタ E LEFT JOIN 泳法マスタ S ON E.泳法ID = S.泳法ID WHERE 団体 = FALSE ORDER BY 種目ID", False)
            dgvRace1Team.SetDataGridViewComboBoxColumn("種目ID", "種目", "SELECT 種目ID, 種目 FROM 種目マスタ E LEFT JOIN 泳法マスタ S ON E.泳法ID = S.泳法ID WHERE 団体 = TRUE ORDER BY 種目ID", False)
        End If
    End Sub

    Private Sub btnPrev3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev3.Click
        pnlNewRace3.Visible = False
        pnlNewRace2.Visible = True
    End Sub

    ''' <summary>
    ''' Same sequence as page two: check, save, then build page four.
    ''' </summary>
    Private Sub btnNext3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext3.Click
        If CheckData3() = False Then Exit Sub
        If SaveData3() = False Then Exit Sub
        pnlNewRace3.Visible = False
        pnlNewRace4.Visible = True
        SetNewRace4()
    End Sub

    ''' <summary>
    ''' Builds page three: it loads the held events of each kind, adds one Boolean column per class,
    ''' binds the combo columns, applies the column layout and then restores the ticks from each
    ''' row's クラス string.
    ''' </summary>
    Private Sub SetNewRace3()
        dgvRace1Individual.DataSource = Nothing
        dgvRace1Individual.Columns.Clear()
        dgvRace1Team.DataSource = Nothing
        dgvRace1Team.Columns.Clear()

        Dim sqlstr As String

        ' No name table is joined for 性別 and レース. Their IDs are shown through the combo lists
        ' built from listSex and listRace further down.
        sqlstr = "SELECT S1.開催種目ID, S1.種目ID, S2.種目, S1.性別ID, '' AS 性別, S1.レースID, '' AS レース, S1.クラス "
        sqlstr &= "FROM ((開催種目DB S1 LEFT JOIN 種目マスタ S2 ON S1.種目ID = S2.種目ID) LEFT JOIN 泳法マスタ S3 ON S2.泳法ID = S3.泳法ID) "
        sqlstr &= "WHERE S3.団体 = FALSE ORDER BY S1.開催種目ID"
        Dim dt As DataTable = GetTableFromSQL(sqlstr)

        sqlstr = "SELECT C.クラスID, C.クラス "
        sqlstr &= "FROM クラスマスタ C "
        ' Orders the classes by the smallest criterion ID each is assigned to in クラスDB, and
        ' unassigned classes come after them. For example, class 4 assigned at criterion 2 sorts
        ' with key 2, while unassigned class 1 sorts with key 10000.
        sqlstr &= "LEFT JOIN (SELECT C.クラスID, C.クラス, B.クラス基準ID FROM (SELECT MIN(C.クラス基準ID) AS クラス基準ID, C.クラスID FROM クラスDB C "
        sqlstr &= "LEFT JOIN クラスマスタ M ON M.クラスID = C.クラスID WHERE C.クラスID IS NOT NULL AND M.団体 = FALSE GROUP BY C.クラスID) B "
        sqlstr &= "LEFT JOIN クラスマスタ C ON C.クラスID = B.クラスID) B ON B.クラスID = C.クラスID "
        sqlstr &= "WHERE C.団体 = FALSE ORDER BY IIF(B.クラス基準ID IS NULL, 9999 + C.クラスID, B.クラス基準ID)"

        Dim tableClass As DataTable = GetTableFromSQL(sqlstr)

        For Each row As DataRow In tableClass.Rows
            ' The column name is the ID string, so IsInteger identifies these columns elsewhere.
            ' The caption keeps the class name for the header.
            dt.Columns.Add(CStr(row("クラスID")), GetType(System.Boolean))
            dt.Columns.Item(row("クラスID").ToString).Caption = CStr(row("クラス"))
        Next

        ' Bound directly to the DataTable, which SetDataGridViewColumnRace1 relies on when it
        ' reads captions.
        dgvRace1Individual.DataSource = dt

        sqlstr = "SELECT S1.開催種目ID, S1.種目ID, S2.種目, S1.性別ID, '' AS 性別, S1.レースID, '' AS レース, S1.クラス "
        sqlstr &= "FROM ((開催種目DB S1 LEFT JOIN 種目マスタ S2 ON S1.種目ID = S2.種目ID) LEFT JOIN 泳法マスタ S3 ON S2.泳法ID = S3.泳法ID) "
        sqlstr &= "WHERE S3.団体 = TRUE ORDER BY S1.開催種目ID"
        dt = GetTableFromSQL(sqlstr)

        sqlstr = "SELECT C.クラスID, C.クラス "
        sqlstr &= "FROM クラスマスタ C "
        sqlstr &= "LEFT JOIN (SELECT C.クラスID, C.クラス, B.クラス基準ID FROM (SELECT MIN(C.クラス基準ID) AS クラス基準ID, C.クラスID FROM クラスDB C "
        sqlstr &= "LEFT JOIN クラスマスタ M ON M.クラスID = C.クラスID WHERE C.クラスID IS NOT NULL AND M.団体 = TRUE GROUP BY C.クラスID) B "
        sqlstr &= "LEFT JOIN クラスマスタ C ON C.クラスID = B.クラスID) B ON B.クラスID = C.クラスID "
        sqlstr &= "WHERE C.団体 = TRUE ORDER BY IIF(B.クラス基準ID IS NULL, 9999 + C.クラスID, B.クラス基準ID)"

        tableClass = GetTableFromSQL(sqlstr)

        For Each row As DataRow In tableClass.Rows
            dt.Columns.Add(CStr(row("クラスID")), GetType(System.Boolean))
            dt.Columns.Item(row("クラスID").ToString).Caption = CStr(row("クラス"))
        Next

        dgvRace1Team.DataSource = dt

        dgvRace1Individual.SetDataGridViewComboBoxColumn("種目ID", "種目", "SELECT 種目ID, 種目 FROM 種目マスタ E LEFT JOIN 泳法マスタ S ON E.泳法ID = S.泳法ID WHERE 団体 = FALSE ORDER BY 種目ID", False)
        dgvRace1Team.SetDataGridViewComboBoxColumn("種目ID", "種目", "SELECT 種目ID, 種目 FROM 種目マスタ E LEFT JOIN 泳法マスタ S ON E.泳法ID = S.泳法ID WHERE 団体 = TRUE ORDER BY 種目ID", False)

        ' IDs are 1-based list positions; for example, the second entry of listSex becomes 性別ID 2,
        ' so stored IDs depend on the list order.
        dt = New DataTable
        dt.Columns.Add("性別ID", GetType(Integer))
        dt.Columns.Add("性別", GetType(String))
        For i As Integer = 0 To listSex.Count - 1
            dt.Rows.Add(i + 1, listSex.Item(i))
        Next
        dgvRace1Individual.SetDataGridViewComboBoxColumn("性別ID", "性別", dt)
        ' The team grid gets a copy so that the two grids do not share one table.
        dgvRace1Team.SetDataGridViewComboBoxColumn("性別ID", "性別", dt.Copy)

        dt = New DataTable
        dt.Columns.Add("レースID", GetType(Integer))
        dt.Columns.Add("レース", GetType(String))
        For i As Integer = 0 To listRace.Count - 1
            dt.Rows.Add(i + 1, listRace.Item(i))
        Next
        dgvRace1Individual.SetDataGridViewComboBoxColumn("レースID", "レース", dt)
        dgvRace1Team.SetDataGridViewComboBoxColumn("レースID", "レース", dt.Copy)

        SetDataGridViewColumnRace1(dgvRace1Individual)
        SetDataGridViewColumnRace1(dgvRace1Team)

        ' Every ID in a row's クラス string must match an existing class column, because Cells(strC)
        ' looks the column up by name.
        For Each row As DataGridViewRow In dgvRace1Individual.Rows
            If row.IsNewRow Then
                '何もしない
            ElseIf row.Cells("クラス").Value = "" Then
                '何もしない
            Else
                Dim strClassArray As String() = row.Cells("クラス").Value.ToString.Split(",")
                For Each strC As String In strClassArray
                    row.Cells(strC).Value = True
                Next
            End If
        Next
        For Each row As DataGridViewRow In dgvRace1Team.Rows
            If row.IsNewRow Then
                '何もしない
            ElseIf row.Cells("クラス").Value = "" Then
                '何もしない
            Else
                Dim strClassArray As String() = row.Cells("クラス").Value.ToString.Split(",")
                For Each strC As String In strClassArray
                    row.Cells(strC).Value = True
                Next
            End If
        Next

        ' Leaves no cell selected when the page opens.
        dgvRace1Individual.CurrentCell = Nothing
        dgvRace1Team.CurrentCell = Nothing

        dgvRace1Individual.ReadOnly = Not _Enabled
        dgvRace1Team.ReadOnly = Not _Enabled
    End Sub

    ''' <summary>
    ''' Lays out the page-three grids: narrow centred checkbox columns headed by class name, fixed
    ''' widths for 種目, 性別 and レース, and every other column hidden.
    ''' </summary>
    Private Sub SetDataGridViewColumnRace1(ByVal dgv As DataGridView)
        For Each Column As DataGridViewColumn In dgv.Columns
            If IsInteger(Column.Name) Then
                ' The header comes from the Caption set in SetNewRace3; this works only while
                ' DataSource is that DataTable.
                Column.HeaderText = CType(dgv.DataSource, DataTable).Columns.Item(Column.Name).Caption
                Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Column.Width = 40
                Column.SortMode = DataGridViewColumnSortMode.NotSortable
            Else
                Select Case Column.Name
                    Case "種目"
                        Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Column.Width = 160
                        Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Case "性別"
                        Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Column.Width = 100
                        Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Case "レース"
                        Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Column.Width = 180
                        Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Case Else
                        ' This hides the ID columns and the raw クラス string, which stays reachable
                        ' in code for RowValidating and SetNewRace3.
                        Column.Visible = False
                End Select
            End If
        Next
    End Sub
End Class
