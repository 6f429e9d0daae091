' Runs the order tab's group, individual and team grids. When a team row is validated, its edits
' are written to 記録DB and 団体オーダーDB, the row is marked unchanged, the other views are rebuilt and
' the row is checked for order errors. Right-clicks select the clicked cell. One context menu,
' relabelled for the grid it opens on, sends deletes to the matching helper. The rest of the file
' styles each grid's columns and filters the individual and team grids by the selected group and
' the filter controls.
Option Explicit On

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "オーダー"
#Region "オーダーチェック"
    ''' <summary>
    ''' Saves the current team row when focus leaves it. The current cell's 記録ID finds the row's
    ''' DataRow in the table behind the BindingSource. Swimmer slots above the team size are cleared
    ''' first. An Added row then becomes an INSERT and a Modified row an UPDATE, each followed by
    ''' writing the order rows.
    ''' </summary>
    Private Sub dgvOrderTeam_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOrderTeam.RowValidated

        ' No group data is bound yet, so there is nothing to save.
        If dgvOrderGroup.DataSource Is Nothing Then
            Return
        End If
        If dgvOrderTeam.CurrentRow.IsNewRow Then Return
        If dgvOrderTeam.CurrentRow.Cells("記録ID").Value Is Nothing Then Return

        Dim tblDataSource As DataTable = CType(CType(dgvOrderTeam.DataSource, BindingSource).DataSource, DataTable)

        ' The filter is built straight from the cell value, and only the first matching DataRow is
        ' used after this.
        Dim TeamRows As DataRow() = tblDataSource.Select("記録ID = " & dgvOrderTeam.CurrentRow.Cells("記録ID").Value)

        If TeamRows.Length = 0 Then Return
        ' An unchanged row is already saved. The AcceptChanges call at the end of this method is
        ' what puts a saved row back into this state.
        If TeamRows(0).RowState = DataRowState.Unchanged Then Return

        ' Columns whose name, with "ID" removed, IsInteger accepts are treated as swimmer slots,
        ' and the number is the slot's order. Slots above 人数 are blanked. With 人数 = 4, a column
        ' named 5ID gives 5 > 4 and is set to DBNull, while 4ID is kept.
        For Each cl As DataColumn In tblDataSource.Columns
            If Not IsInteger(cl.ColumnName.Replace("ID", "")) Then
                Continue For
            End If

            If TeamRows(0)("人数") >= Integer.Parse(cl.ColumnName.Replace("ID", "")) Then
                Continue For
            End If

            ' Only slots that still hold a value are written to, so empty slots are left as they
            ' are.
            If TeamRows(0)(cl.ColumnName) Is DBNull.Value Then
                Continue For
            End If

            TeamRows(0)(cl.ColumnName) = DBNull.Value
        Next

        Dim intDistance As Integer

        ' New record: the distance is looked up through the competition, event and distance master
        ' joins, using the row's 競技ID.
        If TeamRows(0).RowState = DataRowState.Added Then
            intDistance = CInt(GetValuefromSQL("SELECT 距離 FROM ((競技DB E LEFT JOIN 種目マスタ S ON E.種目ID = S.種目ID) LEFT JOIN 距離マスタ D ON S.距離ID = D.距離ID) WHERE 競技ID = " & TeamRows(0)("競技ID")))

            ' Apostrophes are doubled so the text stays inside the SQL literal, e.g. O'Neil
            ' becomes 'O''Neil'. A DBNull remark becomes SQL NULL.
            Dim bikou As String = "NULL"
            If Not TeamRows(0)("備考") Is DBNull.Value Then
                bikou = "'" & TeamRows(0)("備考").ToString().Replace("'", "''") & "'"
            End If

            ' The team record stores the row's 所属ID in the 選手ID column.
            Dim q As String = "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 特別資格, 備考) VALUES (" & TeamRows(0)("所属ID").ToString() & ", "

            ' An empty 特別資格 string is written as NULL; any other value is quoted and escaped like
            ' the remark.
            q &= TeamRows(0)("競技ID").ToString & ", " & intDistance & ", " & TeamRows(0)("エントリー").ToString & ", " & IIf(TeamRows(0)("特別資格").ToString() = "", "NULL", "'" & TeamRows(0)("特別資格").ToString().Replace("'", "''") & "'") & ", " & bikou & ")"

            ' The new identity replaces 記録ID in the row, so the order rows below and any later
            ' UPDATE point at the inserted record.
            TeamRows(0)("記録ID") = InsertAndGetIdentity(q)

            ' The 競技 column gets the text the grid displays for the event cell.
            TeamRows(0)("競技") = dgvOrderTeam.CurrentRow.Cells("競技").FormattedValue.ToString

            ' One 団体オーダーDB row is built for each filled slot. Slots 1 and 2 holding 12 and 15 give
            ' (記録ID, 1, 12) and (記録ID, 2, 15). All rows go to UpdateDatabase in one list.
            Dim sql As New List(Of String)
            For j As Integer = 0 To tblDataSource.Columns.Count - 1
                If Not IsInteger(tblDataSource.Columns(j).ColumnName.Replace("ID", "")) Then
                    Continue For
                End If

                If TeamRows(0)(j) Is DBNull.Value Then
                    Continue For
                End If

                q = "INSERT INTO 団体オーダーDB (記録ID, 順序, 選手ID) VALUES (" & TeamRows(0)("記録ID").ToString & ", "
                q &= tblDataSource.Columns(j).ColumnName.Replace("ID", "") & ", " & TeamRows(0)(j).ToString & ")"

                sql.Add(q)
            Next

            UpdateDatabase(sql)

        ElseIf TeamRows(0).RowState = DataRowState.Modified Then
            ' Edited record: the 記録DB row is updated, then all of its order rows are deleted and
            ' the filled slots are inserted again. This way, slots cleared above also disappear
            ' from the database.
            Dim sql As New List(Of String)

            ' Here the distance is read as Single, whereas the insert path uses CInt.
            Dim kyori As Single = CSng(GetValuefromSQL("SELECT 距離 FROM ((競技DB E LEFT JOIN 種目マスタ S ON E.種目ID = S.種目ID) LEFT JOIN 距離マスタ D ON S.距離ID = D.距離ID) WHERE 競技ID = " & TeamRows(0)("競技ID")))

            Dim bikou As String = "NULL"
            If Not TeamRows(0)("備考") Is DBNull.Value Then
                bikou = "'" & TeamRows(0)("備考").ToString().Replace("'", "''") & "'"
            End If

            Dim q As String = "UPDATE 記録DB SET 選手ID = " & TeamRows(0)("所属ID").ToString() & ", 競技ID = " & TeamRows(0)("競技ID").ToString()
            q &= ", 距離 = " & kyori & ", エントリー = " & TeamRows(0)("エントリー").ToString & ", 特別資格 = " & IIf(TeamRows(0)("特別資格").ToString() = "", "NULL", "'" & TeamRows(0)("特別資格").ToString().Replace("'", "''") & "'") & ", 備考 = " & bikou
            q &= " WHERE 記録ID = " & TeamRows(0)("記録ID").ToString
            sql.Add(q)

            TeamRows(0)("競技") = dgvOrderTeam.CurrentRow.Cells("競技").FormattedValue.ToString

            ' The DELETE is added to the list before the inserts, so it runs ahead of them in the
            ' batch.
            sql.Add("DELETE FROM 団体オーダーDB WHERE 記録ID = " & TeamRows(0)("記録ID").ToString)

            For j As Integer = 0 To tblDataSource.Columns.Count - 1
                If Not IsInteger(tblDataSource.Columns(j).ColumnName.Replace("ID", "")) Then
                    Continue For
                End If

                If TeamRows(0)(j) Is DBNull.Value Then
                    Continue For
                End If

                q = "INSERT INTO 団体オーダーDB (記録ID, 順序, 選手ID) VALUES (" & TeamRows(0)("記録ID").ToString & ", "
                q &= tblDataSource.Columns(j).ColumnName.Replace("ID", "") & ", " & TeamRows(0)(j).ToString & ")"

                sql.Add(q)
            Next

            UpdateDatabase(sql)

        End If

        ' Marks the row as saved, so validating it again without edits returns at the RowState
        ' check.
        TeamRows(0).AcceptChanges()

        ' The views are rebuilt only after the database writes above.
        ResetView1()

        ResetView2()

        ResetView3()

        ResetView4()

        ResetView6()

        ResetView9()

        ResetView10()

        ' Re-checks the saved row for order errors.
        CheckOrderError(dgvOrderTeam, dgvOrderTeam.CurrentRow.Index)

    End Sub

    Private Sub dgvOrderTeam_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles dgvOrderTeam.UserDeletingRow
        ' DeleteTeam returning True cancels the grid's own row removal. The context-menu delete
        ' uses the same convention.
        e.Cancel = DeleteTeam(CStr(e.Row.Cells("競技").FormattedValue), CInt(e.Row.Cells("記録ID").Value))

    End Sub

#End Region
#Region "グループ"
    ''' <summary>
    ''' A right-click on a data cell clears the selection and selects only that cell. Left clicks
    ''' and header clicks (index -1) are ignored.
    ''' </summary>
    Private Sub dgvOrderGroup_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvOrderGroup.CellMouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then
            Return
        End If

        If e.ColumnIndex = -1 OrElse e.RowIndex = -1 Then
            Return
        End If
        Me.dgvOrderGroup.ClearSelection()
        Me.dgvOrderGroup.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
    End Sub

#End Region
#Region "個人"
    ''' <summary>
    ''' Same right-click selection behaviour as the group grid.
    ''' </summary>
    Private Sub dgvOrderIndividual_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvOrderIndividual.CellMouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then
            Return
        End If

        If e.ColumnIndex = -1 OrElse e.RowIndex = -1 Then
            Return
        End If
        Me.dgvOrderIndividual.ClearSelection()
        Me.dgvOrderIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
    End Sub
#End Region
#Region "団体"
    ''' <summary>
    ''' Same right-click selection behaviour as the group grid.
    ''' </summary>
    Private Sub dgvOrderTeam_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvOrderTeam.CellMouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then
            Return
        End If

        If e.ColumnIndex = -1 OrElse e.RowIndex = -1 Then
            Return
        End If
        Me.dgvOrderTeam.ClearSelection()
        Me.dgvOrderTeam.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
    End Sub
#End Region

#Region "表示関連"
    ''' <summary>
    ''' One menu serves all three grids, so the delete item's caption is set for the grid the menu
    ''' opened on. The menu is cancelled when the current row is the new-row placeholder.
    ''' </summary>
    Private Sub cmsMenuOrder_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsMenuOrder.Opening
        If cmsMenuOrder.SourceControl.Name = "dgvOrderGroup" Then
            If dgvOrderGroup.CurrentRow.IsNewRow Then
                e.Cancel = True
            Else
                tsmiOrderDelete.Text = "所属の削除(&R)"
            End If
        ElseIf cmsMenuOrder.SourceControl.Name = "dgvOrderIndividual" Then
            If dgvOrderIndividual.CurrentRow.IsNewRow Then
                e.Cancel = True
            Else
                tsmiOrderDelete.Text = "選手の削除(&R)"
            End If
        ElseIf cmsMenuOrder.SourceControl.Name = "dgvOrderTeam" Then
            If dgvOrderTeam.CurrentRow.IsNewRow Then
                e.Cancel = True
            Else
                tsmiOrderDelete.Text = "競技の削除(&R)"
            End If
        End If
    End Sub

    ''' <summary>
    ''' The source grid is picked by its control name string, so renaming a grid breaks this. Each
    ''' helper returns True to stop, and otherwise the row is removed from the grid.
    ''' </summary>
    Private Sub tsmiOrderDelete_Click(sender As Object, e As EventArgs) Handles tsmiOrderDelete.Click
        If cmsMenuOrder.SourceControl.Name = "dgvOrderGroup" Then
            If DeleteGroup(CStr(Me.dgvOrderGroup.CurrentRow.Cells("所属").Value), CInt(dgvOrderGroup.CurrentRow.Cells("所属ID").Value)) Then Exit Sub
            dgvOrderGroup.Rows.Remove(dgvOrderGroup.CurrentRow)
        ElseIf cmsMenuOrder.SourceControl.Name = "dgvOrderIndividual" Then
            If DeleteIndividual(CStr(dgvOrderIndividual.CurrentRow.Cells("氏名").Value), CInt(dgvOrderIndividual.CurrentRow.Cells("選手ID").Value)) Then Exit Sub
            dgvOrderIndividual.Rows.Remove(Me.dgvOrderIndividual.CurrentRow)
        ElseIf cmsMenuOrder.SourceControl.Name = "dgvOrderTeam" Then

            If DeleteTeam(CStr(Me.dgvOrderTeam.CurrentRow.Cells("競技").FormattedValue), CInt(Me.dgvOrderTeam.CurrentRow.Cells("記録ID").Value)) Then Exit Sub
            dgvOrderTeam.Rows.Remove(Me.dgvOrderTeam.CurrentRow)
        End If
    End Sub

    ''' <summary>
    ''' Unbinds all four order grids and drops their columns, so the next binding starts with a
    ''' fresh column set.
    ''' </summary>
    Private Sub ResetView0()
        Me.dgvOrderStandard.DataSource = Nothing
        Me.dgvOrderStandard.Columns.Clear()
        Me.dgvOrderGroup.DataSource = Nothing
        Me.dgvOrderGroup.Columns.Clear()
        Me.dgvOrderIndividual.DataSource = Nothing
        Me.dgvOrderIndividual.Columns.Clear()
        Me.dgvOrderTeam.DataSource = Nothing
        Me.dgvOrderTeam.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Integer-named columns are event columns, and their headers come from Table. Table must hold
    ''' a row for every such 種目ID, or r(0) throws. Named columns get fixed widths and alignment, and
    ''' every other column is hidden.
    ''' </summary>
    Private Sub SetDataGridViewColumnOrderIndividual(Table As DataTable)

        For Each cl As DataGridViewColumn In dgvOrderIndividual.Columns
            If IsInteger(cl.Name) Then
                Dim r() As DataRow = Table.Select("種目ID = " & cl.Name)
                cl.HeaderText = r(0)("種目").ToString()
                ' The distance text is kept on the header cell's Tag.
                cl.HeaderCell.Tag = r(0)("距離").ToString()
                cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                cl.Width = 80
                cl.DefaultCellStyle.Format = "#,#0,00.00"
                cl.Tag = True
                cl.ToolTipText = My.Resources.Column_OrderIndividual_Record
                Continue For
            End If

            Select Case cl.Name
                Case "氏名"
                    cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cl.Width = 160
                    cl.Tag = False
                    cl.ToolTipText = My.Resources.Column_OrderIndividual_Name
                Case "ﾌﾘｶﾞﾅ"
                    cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cl.Width = 160
                    cl.Tag = True
                    cl.ToolTipText = My.Resources.Column_OrderIndividual_Phonetic
                Case "性別"
                    cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.Width = 60
                    cl.SortMode = DataGridViewColumnSortMode.Automatic
                    cl.Tag = True
                    cl.ToolTipText = My.Resources.Column_OrderIndividual_Sex
                Case "生年月日"
                    cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.Width = 100
                    cl.SortMode = DataGridViewColumnSortMode.Automatic
                    cl.Tag = True
                    cl.ToolTipText = My.Resources.Column_OrderIndividual_Birthday
                Case "年齢", "クラス"
                    cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.Width = 60
                    cl.SortMode = DataGridViewColumnSortMode.NotSortable
                    cl.ReadOnly = True
                    cl.Tag = True
                Case "学年"
                    cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.Width = 60
                    cl.SortMode = DataGridViewColumnSortMode.NotSortable
                    cl.Tag = True
                Case "特別資格"
                    cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.Width = 60
                    cl.SortMode = DataGridViewColumnSortMode.NotSortable

                    ' Moves the column to the last display position. 備考 gets the same treatment,
                    ' so whichever of the two the loop reaches later ends up last.
                    cl.DisplayIndex = dgvOrderIndividual.Columns.Count - 1
                    cl.Tag = True
                    cl.ToolTipText = My.Resources.Column_OrderIndividual_Special
                Case "備考"
                    cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cl.Width = 240
                    cl.SortMode = DataGridViewColumnSortMode.NotSortable

                    cl.DisplayIndex = dgvOrderIndividual.Columns.Count - 1
                    cl.Tag = True
                ' Columns not listed above, such as ID columns, are hidden.
                Case Else
                    cl.Visible = False
                    cl.Tag = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Integer-named columns are swimmer slots, and column 3 gets the header 第3泳者. Event, entry
    ''' time, special qualification and remark columns are styled, and every other column is hidden.
    ''' </summary>
    Private Sub SetDataGridViewColumnOrderTeam()
        For Each cl As DataGridViewColumn In dgvOrderTeam.Columns
            If IsInteger(cl.Name) Then
                cl.HeaderText = "第" & cl.Name & "泳者"
                cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                cl.Width = 160
                cl.SortMode = DataGridViewColumnSortMode.NotSortable
                cl.Tag = True
                cl.ToolTipText = My.Resources.Column_OrderTeam_Swimmer
            Else
                Select Case cl.Name
                    Case "競技"
                        cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        cl.Width = 240
                        cl.SortMode = DataGridViewColumnSortMode.Automatic
                        cl.Tag = False
                        cl.ToolTipText = My.Resources.Column_OrderTeam_Event
                    Case "エントリー"
                        cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        cl.Width = 80
                        cl.DefaultCellStyle.Format = "#,#0,00.00"
                        cl.Tag = True
                        cl.ToolTipText = My.Resources.Column_OrderTeam_Record
                    Case "特別資格"
                        cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        cl.Width = 60
                        cl.SortMode = DataGridViewColumnSortMode.NotSortable
                        cl.Tag = True
                        cl.ToolTipText = My.Resources.Column_OrderTeam_Special
                    Case "備考"
                        cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        cl.Width = 240
                        cl.SortMode = DataGridViewColumnSortMode.NotSortable

                        ' Places the remark column at the far right.
                        cl.DisplayIndex = dgvOrderTeam.Columns.Count - 1
                        cl.Tag = True
                    Case Else
                        cl.Visible = False
                        cl.Tag = False
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' The group name column fills the spare width. The read-only member count stays narrow, and
    ''' everything else is hidden.
    ''' </summary>
    Private Sub SetDataGridViewColumnOrderGroup()
        For Each cl As DataGridViewColumn In dgvOrderGroup.Columns
            Select Case cl.Name
                Case "所属"
                    cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cl.SortMode = DataGridViewColumnSortMode.NotSortable
                    cl.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    cl.ToolTipText = My.Resources.Column_OrderGroup_Group
                Case "人数"
                    cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cl.ReadOnly = True
                    cl.Width = 40
                Case Else
                    cl.Visible = False
            End Select
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Builds BindingSource filters from the selected group and the filter controls. With no group
    ''' selected, the filter is 所属ID = -1, which matches only rows whose 所属ID is -1.
    ''' </summary>
    Private Sub SetFilterOrder()
        If Me.dgvOrderGroup.DataSource Is Nothing Then Return
        Dim s As String = "所属ID = -1"
        If Not Me.dgvOrderGroup.CurrentRow Is Nothing AndAlso Convert.ToString(Me.dgvOrderGroup.CurrentRow.Cells("所属ID").Value) <> "" Then
            s = "所属ID = " & dgvOrderGroup.CurrentRow.Cells("所属ID").Value
        End If
        Dim filterName As String = txtOrderFilterName.Text.Replace("'", "''")
        ' The name text, with apostrophes doubled, is matched anywhere in either 氏名 or ﾌﾘｶﾞﾅ. An
        ' empty box gives '%%', which matches any non-null text.
        Dim s1 As String = " AND (氏名 LIKE '%" & filterName & "%' OR ﾌﾘｶﾞﾅ LIKE '%" & filterName & "%')"
        Dim s2 As String = ""
        ' A selection of -1 means no sex filter.
        If Me.cmbOrderFilterSex.SelectedValue <> -1 Then
            s2 = " AND 性別ID = " & Me.cmbOrderFilterSex.SelectedValue.ToString()
        End If

        Dim s3 As String = ""
        If Me.cmbOrderFilterClassIndividual.SelectedValue <> -1 Then
            ' Rows without 特別資格ID match on クラスID, and rows with one match on 特別資格ID. Selecting 3
            ' gives (特別資格ID IS NULL AND クラスID = 3 OR 特別資格ID IS NOT NULL AND 特別資格ID = 3). AND binds
            ' tighter than OR, so each pair is grouped.
            s3 = " AND (特別資格ID IS NULL AND クラスID = " & Me.cmbOrderFilterClassIndividual.SelectedValue.ToString() & " OR "
            s3 &= "特別資格ID IS NOT NULL AND 特別資格ID = " & Me.cmbOrderFilterClassIndividual.SelectedValue.ToString() & ")"
        End If

        Dim se1 As BindingSource = CType(dgvOrderIndividual.DataSource, BindingSource)
        If se1 IsNot Nothing Then
            se1.Filter = s & s1 & s2 & s3
        End If

        ' Error checks run again on every row left visible after filtering, skipping the new-row
        ' placeholder.
        For i As Integer = 0 To dgvOrderIndividual.Rows.Count - 1
            If dgvOrderIndividual.Rows(i).IsNewRow() Then Continue For
            CheckOrderError(dgvOrderIndividual, i)
        Next

        ' The team filter reuses the group and sex parts but not the name part, and it matches the
        ' team class only on クラスID.
        s3 = ""
        If Me.cmbOrderFilterClassTeam.SelectedValue <> -1 Then
            s3 = " AND クラスID = " & cmbOrderFilterClassTeam.SelectedValue.ToString
        End If

        Dim se2 As BindingSource = CType(dgvOrderTeam.DataSource, BindingSource)
        If se2 IsNot Nothing Then
            se2.Filter = s & s2 & s3
        End If

        For i As Integer = 0 To dgvOrderTeam.Rows.Count - 1
            If dgvOrderTeam.Rows(i).IsNewRow() Then Continue For
            CheckOrderError(dgvOrderTeam, i)
        Next

    End Sub
#End Region
End Class
