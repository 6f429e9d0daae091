' Sets up the columns of the result grids (individual, team, affiliation, race and lap) and
' filters the individual and team grids by the chosen affiliation, name, sex and class. The column
' methods set headers, alignment, widths and number formats, and hide every column they don't
' name. In the individual and team grids each column's Tag says whether SetmiViewResult offers a
' visibility checkbox for it, so those two column methods must run before SetmiViewResult, which
' lists checkboxes in the DisplayIndex order they leave behind. SetFilterResult builds row filters
' from the current affiliation row and the filter controls, applies them to the grids'
' BindingSources, then runs CheckResultError on each shown row against the standards table bound
' to dgvResultStandard.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "競技結果：表全体"

    ''' <summary>
    ''' Columns whose names pass IsInteger are event columns keyed by 種目ID; Table must hold a row
    ''' for each such ID, because dr(0) is read without checking the result length.
    ''' </summary>
    Private Sub SetDataGridViewColumnResultIndividual(Table As DataTable)
        For Each c As DataGridViewColumn In dgvResultIndividual.Columns
            If IsInteger(c.Name) Then
                Dim dr As DataRow() = Table.Select("種目ID = " & c.Name)
                c.HeaderText = dr(0)("種目").ToString
                ' The event's distance is kept as text on the header cell, while the visible
                ' header shows the event name.
                c.HeaderCell.Tag = dr(0)("距離").ToString
                c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                c.Width = 80
                ' Commas between digit placeholders switch on digit grouping, so 1234.5 is shown
                ' as 1,234.50 with two decimals.
                c.DefaultCellStyle.Format = "#,#0,00.00"
                ' Tag True means SetmiViewResult makes a show/hide checkbox for this column; False
                ' leaves it with none.
                c.Tag = True
            Else
                Select Case c.Name
                    ' The name column is tagged False, so the view menu never offers to hide it.
                    Case "氏名"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        c.Width = 160
                        c.Tag = False
                    Case "ﾌﾘｶﾞﾅ"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        c.Width = 160
                        c.Tag = True
                    Case "性別"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.Width = 60
                        c.SortMode = DataGridViewColumnSortMode.Automatic
                        c.Tag = True
                    Case "生年月日"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.Width = 100
                        c.SortMode = DataGridViewColumnSortMode.Automatic
                        c.Tag = True
                    Case "年齢", "学年", "クラス"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.Width = 60
                        c.SortMode = DataGridViewColumnSortMode.NotSortable
                        c.Tag = True
                    Case "特別資格"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.Width = 60
                        c.SortMode = DataGridViewColumnSortMode.NotSortable
                        ' Setting DisplayIndex to the last position for both 特別資格 and 備考 means
                        ' whichever of the two is reached later in the column collection ends up
                        ' rightmost.
                        c.DisplayIndex = dgvResultIndividual.Columns.Count - 1
                        c.Tag = True
                    Case "備考"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        c.Width = 240
                        c.SortMode = DataGridViewColumnSortMode.NotSortable
                        c.DisplayIndex = dgvResultIndividual.Columns.Count - 1
                        c.Tag = True
                    ' Unnamed columns such as the ID columns stay in the grid hidden rather than
                    ' removed, because SetFilterResult and CheckResultError still read 性別ID, クラスID
                    ' and similar cells.
                    Case Else
                        c.Visible = False
                        c.Tag = False
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Numeric column names here are relay leg numbers; each gets a swimmer header and no sorting.
    ''' </summary>
    Private Sub SetDataGridViewColumnResultTeam()
        For Each c As DataGridViewColumn In dgvResultTeam.Columns
            If IsInteger(c.Name) Then
                ' A column named 2 gets the header 第2泳者.
                c.HeaderText = $"第{c.Name}泳者"
                c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                c.Width = 160
                c.SortMode = DataGridViewColumnSortMode.NotSortable
                c.Tag = True
            Else
                Select Case c.Name
                    Case "競技"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        c.Width = 240
                        c.SortMode = DataGridViewColumnSortMode.Automatic
                        c.Tag = False
                    Case "記録"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.Width = 80
                        c.DefaultCellStyle.Format = "#,#0,00.00"
                        c.Tag = True
                    Case "特別資格"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        c.Width = 60
                        c.SortMode = DataGridViewColumnSortMode.NotSortable
                        c.Tag = True
                    Case "備考"
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        c.Width = 240
                        c.SortMode = DataGridViewColumnSortMode.NotSortable
                        c.DisplayIndex = dgvResultTeam.Columns.Count - 1
                        c.Tag = True
                    Case Else
                        c.Visible = False
                        c.Tag = False
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Affiliation list that drives the filter; its current row supplies 所属ID to SetFilterResult.
    ''' Tags are not set here because this grid gets no view checkboxes.
    ''' </summary>
    Private Sub SetDataGridViewColumnResultGroup()
        For Each c As DataGridViewColumn In dgvResultGroup.Columns
            Select Case c.Name
                Case "所属"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    ' Fill lets the affiliation name take all width left over after the fixed
                    ' 40-pixel count column.
                    c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case "人数"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.ReadOnly = True
                    c.Width = 40
                Case Else
                    c.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Race list for a selected record: program number, race name (filling the width), time and
    ''' violation.
    ''' </summary>
    Private Sub SetDataGridViewColumnResultRace()
        For Each c As DataGridViewColumn In dgvResultRace.Columns
            Select Case c.Name
                Case "プログラムNO"
                    c.HeaderText = "No."
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.Width = 40
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "レース"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case "記録"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.Width = 80
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.DefaultCellStyle.Format = "#,#0,00.00"
                Case "違反"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.Width = 60
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    c.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Lap grid where distance and lap time are read-only and only the 記録 column may be edited.
    ''' </summary>
    Private Sub SetDataGridViewColumnResultLap()
        For Each c As DataGridViewColumn In dgvResultLap.Columns
            Select Case c.Name
                Case "距離"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.ReadOnly = True
                    c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case "ラップタイム"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.ReadOnly = True
                    c.DefaultCellStyle.Format = "#,#0,00.00"
                    c.Width = 80
                Case "記録"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.ReadOnly = False
                    c.DefaultCellStyle.Format = "#,#0,00.00"
                    c.Width = 80
                Case Else
                    c.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the row filters of the individual and team grids and then re-marks standard-record
    ''' errors on the rows left visible.
    ''' </summary>
    Private Sub SetFilterResult()

        ' Without a bound affiliation grid there is nothing to filter by, so both result grids
        ' keep their current filters.
        If dgvResultGroup.DataSource Is Nothing Then Exit Sub

        ' With no current affiliation row, or a null 所属ID, the filter stays 所属ID = -1, so only
        ' rows whose 所属ID is -1 remain.
        Dim FilterStringGroup As String = "所属ID = -1"
        If dgvResultGroup.CurrentRow IsNot Nothing Then
            If dgvResultGroup.CurrentRow.Cells("所属ID").Value IsNot DBNull.Value Then
                FilterStringGroup = "所属ID = " & dgvResultGroup.CurrentRow.Cells("所属ID").Value
            End If
        End If

        ' Single quotes are doubled so the text sits inside a quoted LIKE literal; an empty box
        ' gives LIKE '%%', and the name matches on either 氏名 or ﾌﾘｶﾞﾅ.
        Dim FilterStringName As String = " AND (氏名 LIKE '%" & txtResultFilterName.Text.Replace("'", "''") & "%' OR ﾌﾘｶﾞﾅ LIKE '%" & txtResultFilterName.Text.Replace("'", "''") & "%')"

        Dim FilterStringSex As String = ""
        ' A selected value of -1 leaves sex unfiltered.
        If cmbResultFilterSex.SelectedValue <> -1 Then
            FilterStringSex = " AND 性別ID = " & cmbResultFilterSex.SelectedValue.ToString
        End If

        '個人用
        Dim FilterStringClass As String = ""
        If cmbResultFilterClassIndividual.SelectedValue <> -1 Then
            ' AND binds tighter than OR, so with value 3 the filter is (no special qualification
            ' and クラスID 3) or (special qualification ID 3): swimmers holding a special
            ' qualification are matched by that instead of their class.
            FilterStringClass = " AND (特別資格ID IS NULL AND クラスID = " & cmbResultFilterClassIndividual.SelectedValue.ToString & " OR "
            FilterStringClass += "特別資格ID IS NOT NULL AND 特別資格ID = " & cmbResultFilterClassIndividual.SelectedValue.ToString & ")"
        End If

        '個人記録表示
        Dim bs As BindingSource = dgvResultIndividual.DataSource
        ' Name and the individual class filter go only to the individual grid; the affiliation and
        ' sex parts are shared with the team grid.
        If bs IsNot Nothing Then bs.Filter = FilterStringGroup + FilterStringName + FilterStringSex + FilterStringClass

        ' Rows now reflects the filtered view, so errors are recomputed for exactly the rows on
        ' screen; the new-row placeholder is skipped.
        For i As Integer = 0 To dgvResultIndividual.Rows.Count - 1
            If dgvResultIndividual.Rows(i).IsNewRow Then Continue For
            CheckResultError(dgvResultIndividual, i)
        Next

        '団体用
        FilterStringClass = ""
        ' Team rows are filtered on クラスID alone, with no special-qualification branch and no name
        ' filter.
        If cmbResultFilterClassTeam.SelectedValue <> -1 Then
            FilterStringClass = " AND クラスID = " & cmbResultFilterClassTeam.SelectedValue.ToString
        End If

        '団体記録表示
        bs = dgvResultTeam.DataSource
        If bs IsNot Nothing Then bs.Filter = FilterStringGroup + FilterStringSex + FilterStringClass

        For i As Integer = 0 To dgvResultTeam.Rows.Count - 1
            If dgvResultTeam.Rows(i).IsNewRow Then Continue For
            CheckResultError(dgvResultTeam, i)
        Next

    End Sub

    ''' <summary>
    ''' Fills tlpMenuView with one checkbox per taggable column of the individual and team grids,
    ''' then a show-all checkbox.
    ''' </summary>
    Private Sub SetmiViewResult()

        Dim chk As CheckBox

        ' For each screen position i, the inner loop finds the column with that DisplayIndex, so
        ' checkboxes appear in the order columns are displayed, not the collection order.
        For i As Integer = 0 To dgvResultIndividual.Columns.Count - 1
            For Each c As DataGridViewColumn In dgvResultIndividual.Columns
                If i = c.DisplayIndex Then
                    ' Continue For here continues the inner column loop, skipping columns tagged
                    ' False.
                    If Not c.Tag Then Continue For
                    ' The checkbox Tag carries grid name and column name separated by a comma, and
                    ' Checked starts from the column's current visibility.
                    chk = New CheckBox() With {
                        .Text = c.HeaderText,
                        .Tag = $"{dgvResultIndividual.Name},{c.Name}",
                        .Checked = c.Visible,
                        .Dock = DockStyle.Left,
                        .AutoSize = True,
                        .AutoEllipsis = True
                    }
                    ' Toggling a checkbox is handled by chkView_CheckedChanged, which receives the
                    ' grid/column pair through the Tag above.
                    AddHandler chk.CheckedChanged, AddressOf chkView_CheckedChanged
                    tlpMenuView.Controls.Add(chk)
                End If
            Next
        Next

        For i As Integer = 0 To dgvResultTeam.Columns.Count - 1
            For Each c As DataGridViewColumn In dgvResultTeam.Columns
                If i = c.DisplayIndex Then
                    If Not c.Tag Then Continue For
                    chk = New CheckBox() With {
                        .Text = c.HeaderText,
                        .Tag = $"{dgvResultTeam.Name},{c.Name}",
                        .Checked = c.Visible,
                        .Dock = DockStyle.Left,
                        .AutoSize = True,
                        .AutoEllipsis = True
                    }
                    AddHandler chk.CheckedChanged, AddressOf chkView_CheckedChanged
                    tlpMenuView.Controls.Add(chk)
                End If
            Next
        Next

        ' The final show-all checkbox has Tag True and is wired to Click instead of
        ' CheckedChanged.
        chk = New CheckBox() With {
            .Text = "すべて表示",
            .Tag = True,
            .Dock = DockStyle.Left,
            .AutoSize = True,
            .AutoEllipsis = True
        }
        AddHandler chk.Click, AddressOf chkViewAll_Click
        tlpMenuView.Controls.Add(chk)
    End Sub

    ''' <summary>
    ''' Marks cells whose time is slower than the matching standard record; lower times are better,
    ''' so a record equal to the standard passes.
    ''' </summary>
    Private Sub CheckResultError(dgv As DataGridView, RowIndex As Integer)

        ' dgvResultStandard must be bound directly to a DataTable for this assignment to succeed.
        Dim DT As DataTable = dgvResultStandard.DataSource

        If dgv Is dgvResultIndividual Then
            For Each c As DataGridViewColumn In dgv.Columns
                If Not IsInteger(c.Name) Then Continue For
                Dim cell As DataGridViewCell = dgv.Rows(RowIndex).Cells(c.Name)
                ' Clearing first removes a stale mark left from an earlier record or filter before
                ' the check decides again.
                cell.ErrorText = ""      '一度すべてクリアする
                ' An empty record gets no mark and no standard lookup.
                If cell.Value Is DBNull.Value Then Continue For   'nullの時点で終了
                'エラーチェック
                Dim ClassSQL As String = "IS NULL"
                ' ClassSQL starts as IS NULL, matching standards without a class, and becomes =
                ' クラスID when the row has one.
                If dgv.Rows(RowIndex).Cells("クラスID").Value IsNot DBNull.Value Then
                    'クラスID
                    ClassSQL = "= " & dgv.Rows(RowIndex).Cells("クラスID").Value.ToString
                End If
                ' A special qualification other than OP replaces the row's class: its name is
                ' looked up in クラスマスタ among non-team classes, and that クラスID is used instead.
                If dgv.Rows(RowIndex).Cells("特別資格").Value IsNot DBNull.Value AndAlso dgv.Rows(RowIndex).Cells("特別資格").Value <> "OP" Then
                    '特別資格ID
                    ClassSQL = "= " & GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE 団体 = FALSE AND クラス = '" & dgv.Rows(RowIndex).Cells("特別資格").Value.ToString.Replace("'", "''") & "'")
                End If
                ' The standard is found by event (this column's name), sex and class; if no
                ' standard matches, no mark is set.
                Dim dr() As DataRow = DT.Select("種目ID = " & c.Name & " AND 性別ID = " & dgv.Rows(RowIndex).Cells("性別ID").Value & " AND クラスID " & ClassSQL)
                ' Example: standard 65.00 and record 66.20 gives 65.00 < 66.20, so the cell is
                ' marked; a record of 64.80 is not.
                If dr.Length > 0 AndAlso dr(0)("記録") < dgv.Rows(RowIndex).Cells(c.Name).Value Then cell.ErrorText = "標準記録に達していません。"
            Next
        Else
            ' Team rows hold a single time in 記録, and the event comes from the row's 種目ID cell
            ' rather than the column name.
            Dim cell As DataGridViewCell = dgv.Rows(RowIndex).Cells("記録")
            cell.ErrorText = ""      '一度すべてクリアする
            'エラーチェック
            Dim ClassSQL As String = "IS NULL"
            If dgv.Rows(RowIndex).Cells("クラスID").Value IsNot DBNull.Value Then
                'クラスID
                ClassSQL = "= " & dgv.Rows(RowIndex).Cells("クラスID").Value.ToString
            End If
            Dim dr() As DataRow = DT.Select("種目ID = " & dgv.Rows(RowIndex).Cells("種目ID").Value & " AND 性別ID = " & dgv.Rows(RowIndex).Cells("性別ID").Value & " AND クラスID " & ClassSQL)
            ' The null check comes after the lookup here, so an empty time clears the mark and
            ' sets nothing; special qualifications play no part for teams.
            If dr.Length > 0 AndAlso cell.Value IsNot DBNull.Value AndAlso dr(0)("記録") < cell.Value Then cell.ErrorText = "標準記録に達していません。"
        End If

    End Sub

#End Region

End Class
