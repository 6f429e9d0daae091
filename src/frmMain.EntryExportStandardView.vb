' Exports the entry grid to an Excel file on the desktop and drives the standard-record view,
' which has an individual grid and a team grid. The export builds CREATE TABLE and INSERT command
' strings, one table per row of dgvEntryGroup, and passes them with the path to FileExport. Only
' when that returns True is the workbook opened through Excel interop to copy the grid's column
' widths and save it. The standard view is loaded lazily when its panel becomes visible, and
' ResetView7 clears the grids so the next showing reloads them. Both grids share one load flag,
' dgvStandardIndividual.Tag. Edits are parsed and validated per cell, and when a row is validated
' its stored records are rewritten.
Imports System.ComponentModel
Imports System.Runtime.InteropServices.Marshal
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub FileExportEntry()

        ' An empty grid stops the export before the user is asked anything.
        If dgvEntry.Rows.Count = 0 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The file name joins strFileCompName and the current view's text, e.g. "A - B.xls".
        Dim strFile As String = strFileCompName & " - " & tscbSelectView.Text & ".xls"
        If MessageBox.Show("以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbCrLf & vbCrLf & strFile, "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim strPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFile
        ' An existing file is deleted only after the user confirms. If the delete fails, the error
        ' is shown and the export stops before the UI is disabled.
        If IO.File.Exists(strPath) Then
            If MessageBox.Show(strFile & " は既に存在します。" & vbCrLf & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Try
                IO.File.Delete(strPath)
            Catch ex As Exception
                MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        ' These stay disabled for the whole export. They are re-enabled at the end, or in the
        ' Catch before the exception is rethrown.
        msMenu.Enabled = False
        pnlView0.Enabled = False
        ResettsProgressBar("エクスポート中...", 2)

        Dim exportCommands As New List(Of String)

        ' Each group row becomes one table named after its 所属 cell. The rows come from the whole
        ' DataTable behind the entry grid's BindingSource, filtered here by 所属ID.
        For Each dgvrEntryGroup As DataGridViewRow In dgvEntryGroup.Rows
            Dim CurrentTable As DataTable = DirectCast(dgvEntry.DataSource, BindingSource).DataSource
            ' The filter is built by concatenation, so 所属ID must be a value that parses as a
            ' literal, such as a number.
            Dim CurrentRows As DataRow() = CurrentTable.Select("所属ID = " & dgvrEntryGroup.Cells("所属ID").Value.ToString)

            Dim strCreateTableValue As String = ""
            ' Walking display indices 0 to n-1 and searching for the column at each puts the
            ' output columns in on-screen order rather than collection order. Hidden columns are
            ' skipped.
            For i As Integer = 0 To dgvEntry.Columns.Count - 1
                For Each dgvc As DataGridViewColumn In dgvEntry.Columns
                    If i = dgvc.DisplayIndex Then
                        If Not dgvc.Visible Then Continue For
                        If strCreateTableValue <> "" Then strCreateTableValue &= ", "
                        ' Periods in headers become full-width periods, and every column is typed
                        ' String. Headers "No." and "氏名" give "[No．] String, [氏名] String".
                        strCreateTableValue &= "[" & dgvc.HeaderText.Replace(".", "．") & "] String"
                    End If
                Next
            Next
            exportCommands.Add("CREATE TABLE [" & dgvrEntryGroup.Cells("所属").Value.ToString & "] (" & strCreateTableValue & ")")
            ' Removing the type words turns the same text into the INSERT column list, e.g.
            ' "[No．], [氏名]".
            strCreateTableValue = strCreateTableValue.Replace(" String", "")

            For Each Row As DataRow In CurrentRows
                Dim strInsertTableField As String = ""
                For i As Integer = 0 To dgvEntry.Columns.Count - 1
                    For Each dgvc As DataGridViewColumn In dgvEntry.Columns
                        If i = dgvc.DisplayIndex Then
                            If Not dgvc.Visible Then Continue For
                            If strInsertTableField <> "" Then strInsertTableField &= ", "
                            ' The value is read by the grid column's Index, which assumes that
                            ' index matches the column's position in the DataRow. Appending ""
                            ' makes the value text before quotes are doubled, so O'Neil becomes
                            ' 'O''Neil'.
                            strInsertTableField &= "'" & CStr(Row.Item(dgvc.Index) & "").Replace("'", "''") & "'"
                        End If
                    Next
                Next
                exportCommands.Add("INSERT INTO [" & dgvrEntryGroup.Cells("所属").Value.ToString & "] (" & strCreateTableValue & ") VALUES (" & strInsertTableField & ")")
            Next
        Next

        ' The bar is stepped once after all commands are built, and DoEvents lets the form repaint
        ' before the export runs.
        tsProgressBar.Value += 1
        Application.DoEvents()

        If FileExport(exportCommands, strPath) Then
            ' Each COM object gets its own variable so that every one can be released in Finally.
            ' A chained member access would leave intermediate references unreleased.
            Dim xlApplication As Excel.Application = Nothing
            Dim xlWorkbooks As Excel.Workbooks = Nothing
            Dim xlWorkbook As Excel.Workbook = Nothing
            Dim xlWorksheets As Excel.Sheets = Nothing
            Dim xlWorksheet As Excel.Worksheet = Nothing
            Dim xlColumns As Excel.Range = Nothing
            Dim xlColumn As Object = Nothing

            Try
                xlApplication = New Excel.Application()
                xlWorkbooks = xlApplication.Workbooks
                xlWorkbook = xlWorkbooks.Open(strPath)
                xlWorksheets = xlWorkbook.Worksheets

                ' Every sheet gets the same widths, because all tables were built from the same
                ' visible column layout.
                For Each xlWorksheet In xlWorksheets
                    Dim Column As Integer = 1
                    xlColumns = xlWorksheet.Columns

                    ' GetColumnFromDisplayIndex yields the same visible order used for the CREATE
                    ' TABLE list, so the k-th Excel column matches the k-th visible grid column.
                    For i As Integer = 0 To dgvEntry.Columns.Count - 1
                        Dim ColumnFrom As DataGridViewColumn = dgvEntry.GetColumnFromDisplayIndex(i)
                        If Not ColumnFrom.Visible Then Continue For

                        xlColumn = xlColumns(Column)
                        ' The pixel width is divided by 6, so a 120-pixel column gets a
                        ' ColumnWidth of 20.
                        xlColumn.ColumnWidth = ColumnFrom.Width / 6
                        ' Each column is released inside the loop and set to Nothing so that
                        ' Finally does not release it a second time.
                        FinalReleaseComObject(xlColumn)
                        xlColumn = Nothing
                        Column += 1
                    Next

                    FinalReleaseComObject(xlColumns)
                    xlColumns = Nothing
                    FinalReleaseComObject(xlWorksheet)
                    xlWorksheet = Nothing
                Next

                ' Turning alerts off keeps Excel dialogs from interrupting the save.
                xlApplication.DisplayAlerts = False
                xlWorkbook.Save()
            Catch ex As Exception
                msMenu.Enabled = True
                pnlView0.Enabled = True
                ResettsProgressBar("", 1)
                Throw
            Finally
                ' Excel is told to quit first, then references are released from the innermost
                ' object outward to the application.
                If xlApplication IsNot Nothing Then xlApplication.Quit()
                If xlColumn IsNot Nothing Then FinalReleaseComObject(xlColumn)
                If xlColumns IsNot Nothing Then FinalReleaseComObject(xlColumns)
                If xlWorksheet IsNot Nothing Then FinalReleaseComObject(xlWorksheet)
                If xlWorksheets IsNot Nothing Then FinalReleaseComObject(xlWorksheets)
                If xlWorkbook IsNot Nothing Then FinalReleaseComObject(xlWorkbook)
                If xlWorkbooks IsNot Nothing Then FinalReleaseComObject(xlWorkbooks)
                If xlApplication IsNot Nothing Then FinalReleaseComObject(xlApplication)
            End Try
            MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)
        Else
            MessageBox.Show("エクスポートに失敗しました。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        msMenu.Enabled = True
        pnlView0.Enabled = True
        ResettsProgressBar("", 1)
    End Sub

#Region "VIEW7"
    ''' <summary>
    ''' The grids load only when the panel becomes visible and the individual grid has no data
    ''' source yet. Tag is False during setup so that width changes made while loading are not
    ''' written back to settings.
    ''' </summary>
    Private Sub pnlView7_VisibleChanged(sender As System.Object, e As EventArgs) Handles pnlView7.VisibleChanged
        If Not pnlView7.Visible Then Exit Sub
        If dgvStandardIndividual.DataSource IsNot Nothing Then Exit Sub
        dgvStandardIndividual.Tag = False

        Dim tbl As DataTable = GetTableFromSQL(GetSQL_StandardView(False))
        dgvStandardIndividual.DataSource = tbl
        tbl = GetTableFromSQL(GetSQL_Class(False))
        SetDataGridViewColumnStandard(dgvStandardIndividual, tbl)
        dgvStandardIndividual.Columns("種目").Frozen = True

        Dim tblStyle As DataTable = GetTableFromSQL(GetSQL_StyleTeamCount)
        ' The team grid's panel is collapsed when the first row of the style query has a null 順序,
        ' and the team grid is filled only otherwise. The query must return at least one row.
        scStandard.Panel2Collapsed = tblStyle.Rows(0).Item("順序") Is DBNull.Value
        If Not scStandard.Panel2Collapsed Then
            tbl = GetTableFromSQL(GetSQL_StandardView(True))
            dgvStandardTeam.DataSource = tbl
            tbl = GetTableFromSQL(GetSQL_Class(True))
            SetDataGridViewColumnStandard(dgvStandardTeam, tbl)
            dgvStandardTeam.Columns("種目").Frozen = True
        End If

        ' Saved widths come from 印刷マスタ, using 列幅1 for the individual grid and 列幅2 for the team
        ' grid. The row is chosen by the 画面ID that VIEW_LIST_INDEX maps from the selected view.
        SetColumnWidthFromSettings(dgvStandardIndividual, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))
        SetColumnWidthFromSettings(dgvStandardTeam, GetValuefromSQL("SELECT 列幅2 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))

        dgvStandardIndividual.Tag = True
    End Sub

    Private Sub dgvStandard_ColumnWidthChanged(sender As System.Object, e As DataGridViewColumnEventArgs) Handles dgvStandardIndividual.ColumnWidthChanged, dgvStandardTeam.ColumnWidthChanged
        ' The individual grid's Tag gates both grids. It is True only after VisibleChanged has
        ' finished loading.
        If Not dgvStandardIndividual.Tag Then Exit Sub
        Dim dgv As DataGridView = sender
        ' Only numeric-named class columns pass their new width to SetColumnWidth. Either way, the
        ' grid's widths are then saved.
        If IsInteger(e.Column.Name) Then SetColumnWidth(dgv, e.Column.Width)
        SetColumnWidthToSettings(dgv)
    End Sub

    Private Sub dgvStandard_CellPainting(sender As System.Object, e As DataGridViewCellPaintingEventArgs) Handles dgvStandardIndividual.CellPainting, dgvStandardTeam.CellPainting
        ' Header cells and row-header cells keep the default painting.
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub

        Dim dgv As DataGridView = sender

        ' The 性別 column is drawn as merged runs: the text is painted only where the value starts a
        ' new run.
        If dgv.Columns(e.ColumnIndex).Name = "性別" Then
            ' The first row, or a value that differs from the row above, is painted in full.
            If e.RowIndex = 0 OrElse e.Value <> dgv.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value Then
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Else
                ' A repeated value is still shown in full when the cell to the left differs from
                ' the one above it, so a run restarts under a new left-hand group. Otherwise only
                ' the background, border and selection are drawn.
                If e.ColumnIndex <> 0 AndAlso e.Value = dgv.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value Then
                    If dgv.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value.ToString <> dgv.Rows(e.RowIndex - 1).Cells(e.ColumnIndex - 1).Value Then
                        e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
                    Else
                        e.Paint(e.ClipBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)
                    End If
                Else
                    e.Paint(e.ClipBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)
                End If
            End If
            ' When the next row repeats the value, the bottom gridline is overdrawn in the back
            ' colour so the run looks like one cell. The line stops 2 pixels short so the right
            ' border stays visible.
            If e.RowIndex < dgv.Rows.Count - 1 Then
                If e.Value = dgv.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Value Then
                    Using linePen As New Pen(e.CellStyle.BackColor)
                        e.Graphics.DrawLine(linePen, New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1), New Point(e.CellBounds.Right - 2, e.CellBounds.Bottom - 1))
                    End Using
                End If
            End If
        Else
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
        End If

        ' In every column, a 2-pixel black line is drawn under the last row of each 性別 group. With
        ' rows 男, 男, 女 the line falls under the second row.
        If e.RowIndex < dgv.Rows.Count - 1 Then
            If dgv.Rows(e.RowIndex).Cells("性別").Value <> dgv.Rows(e.RowIndex + 1).Cells("性別").Value Then
                Using linePen As New Pen(Color.Black, 2)
                    e.Graphics.DrawLine(linePen, New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1), New Point(e.CellBounds.Right, e.CellBounds.Bottom - 1))
                End Using
            End If
        End If

        ' Handled stops the grid's default painting from drawing over this output.
        e.Handled = True
    End Sub

    Private Sub dgvStandard_CellValidating(sender As System.Object, e As DataGridViewCellValidatingEventArgs) Handles dgvStandardIndividual.CellValidating, dgvStandardTeam.CellValidating
        Dim dgv As DataGridView = sender
        ' Only edited cells are checked.
        If Not dgv.IsCurrentCellDirty Then Exit Sub

        ' The format "#,#0,00.00" is what SetDataGridViewColumnStandard gives the class record
        ' columns. Its presence tells GetDatabaseValue and CheckError that the cell holds a
        ' record.
        Dim strNewValue As String = GetDatabaseValue(e.FormattedValue, dgv.Columns(e.ColumnIndex).Name, (dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00"))

        Dim strCheckMessage As String = CheckError(dgv.Columns(e.ColumnIndex).Name, strNewValue, (dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00"))
        ' Any message cancels validation, which keeps the user in the cell.
        If strCheckMessage <> "" Then
            MessageBox.Show(strCheckMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If

    End Sub

    Private Sub dgvStandard_CellParsing(sender As System.Object, e As DataGridViewCellParsingEventArgs) Handles dgvStandardIndividual.CellParsing, dgvStandardTeam.CellParsing
        Dim dgv As DataGridView = sender
        e.Value = GetDatabaseValue(e.Value, dgv.Columns(e.ColumnIndex).Name, (dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00"))
        ' An empty entry becomes DBNull, and the save then skips it, so clearing a cell deletes
        ' that record.
        If e.Value = "" Then
            e.Value = DBNull.Value
        Else
            ' Record columns store the converted text as Single.
            If dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00" Then e.Value = Convert.ToSingle(e.Value)
        End If
        ' Setting ParsingApplied stops the grid from parsing the value again.
        e.ParsingApplied = True
    End Sub

    Private Sub dgvStandard_RowValidating(sender As System.Object, e As DataGridViewCellCancelEventArgs) Handles dgvStandardIndividual.RowValidating, dgvStandardTeam.RowValidating
        Dim dgv As DataGridView = sender
        If dgv.DataSource Is Nothing Then Exit Sub
        If Not dgv.IsCurrentRowDirty Then
            Exit Sub
        End If
    End Sub

    Private Sub dgvStandard_RowValidated(sender As System.Object, e As DataGridViewCellEventArgs) Handles dgvStandardIndividual.RowValidated, dgvStandardTeam.RowValidated
        Dim dgv As DataGridView = sender
        If dgv.DataSource Is Nothing Then Exit Sub
        ' These grids are bound directly to a DataTable, not a BindingSource. The row is found by
        ' the grid row index, which relies on grid order matching table order.
        Dim CurrentTable As DataTable = dgv.DataSource
        Dim CurrentRow As DataRow = CurrentTable.Rows(dgv.CurrentRow.Index)
        Dim commands As New List(Of String)
        If CurrentRow.RowState = DataRowState.Unchanged Then Exit Sub

        ' The whole row is rewritten: all records for this 性別ID and 種目ID are deleted, then one
        ' INSERT is added per class column that holds a value. With 種目ID 3, 性別ID 1 and 35.5 in
        ' column "2", the result is VALUES (3, 2, 1, 35.5). Column "0" inserts a NULL クラスID.
        commands.Add("DELETE FROM 標準記録DB WHERE 性別ID = " & dgv.CurrentRow.Cells("性別ID").Value & " AND 種目ID = " & dgv.CurrentRow.Cells("種目ID").Value)
        For Each dc As DataGridViewColumn In dgv.Columns
            If Not IsInteger(dc.Name) Then Continue For
            If dgv.CurrentRow.Cells(dc.Name).Value Is DBNull.Value Then Continue For
            Dim strCommand As String = "INSERT INTO 標準記録DB (種目ID, クラスID, 性別ID, 記録) VALUES (" & dgv.CurrentRow.Cells("種目ID").Value
            strCommand &= ", " & IIf(dc.Name = "0", "NULL", dc.Name) & ", " & dgv.CurrentRow.Cells("性別ID").Value & ", " & dgv.CurrentRow.Cells(dc.Name).Value & ")"
            commands.Add(strCommand)
        Next

        ' Accepting first marks the row Unchanged, so a later RowValidated for the same row
        ' returns early instead of saving again.
        CurrentRow.AcceptChanges()
        UpdateDatabase(commands)
        ResetView0()
        ResetView3()
    End Sub

    ''' <summary>
    ''' Clearing DataSource makes the next VisibleChanged reload both grids.
    ''' </summary>
    Private Sub ResetView7()
        dgvStandardIndividual.DataSource = Nothing
        dgvStandardIndividual.Columns.Clear()
        dgvStandardTeam.DataSource = Nothing
        dgvStandardTeam.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Integer-named columns are record columns. Column "0" is the standard record, and the others
    ''' take their header from the クラス of the matching クラスID row, which must exist. Tag True marks
    ''' the columns that get a visibility checkbox. Non-integer columns other than 性別 and 種目 are
    ''' hidden but kept, since saving reads 性別ID and 種目ID from them.
    ''' </summary>
    Private Sub SetDataGridViewColumnStandard(ByVal dgv As DataGridView, ByVal Table As DataTable)
        For Each dgvc As DataGridViewColumn In dgv.Columns
            If IsInteger(dgvc.Name) Then
                If dgvc.Name = "0" Then
                    dgvc.HeaderText = "標準記録"
                Else
                    Dim drow As DataRow() = Table.Select("クラスID = " & dgvc.Name)
                    dgvc.HeaderText = drow(0).Item("クラス").ToString
                End If
                dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvc.Width = 80
                dgvc.DefaultCellStyle.Format = "#,#0,00.00"
                dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                dgvc.Tag = True
            Else
                Select Case dgvc.Name
                    Case "性別"
                        dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvc.Width = 60
                        dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvc.ReadOnly = True
                        dgvc.Tag = False
                    Case "種目"
                        dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvc.Width = 160
                        dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvc.ReadOnly = True
                        dgvc.Tag = False
                    Case Else
                        dgvc.Visible = False
                        dgvc.Tag = False
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' One checkbox is made for each Tag-True column in display order, first for the individual
    ''' grid and then for the team grid. Each checkbox's Tag "gridName,columnName" tells
    ''' chkView_CheckedChanged which column to toggle. A collapsed, unloaded team grid adds none.
    ''' </summary>
    Private Sub SetmiViewStandard()
        Dim chkView As CheckBox

        For i As Integer = 0 To dgvStandardIndividual.Columns.Count - 1
            For Each dgvc As DataGridViewColumn In dgvStandardIndividual.Columns
                If i = dgvc.DisplayIndex Then
                    If Not dgvc.Tag Then Continue For

                    chkView = New CheckBox
                    chkView.Text = dgvc.HeaderText
                    chkView.Tag = dgvStandardIndividual.Name & "," & dgvc.Name
                    chkView.Checked = dgvc.Visible
                    chkView.Dock = DockStyle.Left
                    chkView.AutoSize = True
                    chkView.AutoEllipsis = True
                    AddHandler chkView.CheckedChanged, AddressOf chkView_CheckedChanged
                    tlpMenuView.Controls.Add(chkView)
                End If
            Next
        Next

        For i As Integer = 0 To dgvStandardTeam.Columns.Count - 1
            For Each dgvc As DataGridViewColumn In dgvStandardTeam.Columns
                If i = dgvc.DisplayIndex Then
                    If Not dgvc.Tag Then Continue For

                    chkView = New CheckBox
                    chkView.Text = dgvc.HeaderText
                    chkView.Tag = dgvStandardTeam.Name & "," & dgvc.Name
                    chkView.Checked = dgvc.Visible
                    chkView.Dock = DockStyle.Left
                    chkView.AutoSize = True
                    chkView.AutoEllipsis = True
                    AddHandler chkView.CheckedChanged, AddressOf chkView_CheckedChanged
                    tlpMenuView.Controls.Add(chkView)
                End If
            Next
        Next

        ' The final "すべて表示" box is wired to chkViewAll_Click instead of CheckedChanged.
        chkView = New CheckBox
        chkView.Text = "すべて表示"
        chkView.Tag = True
        chkView.Dock = DockStyle.Left
        chkView.AutoSize = True
        chkView.AutoEllipsis = True
        AddHandler chkView.Click, AddressOf chkViewAll_Click
        tlpMenuView.Controls.Add(chkView)
    End Sub

#End Region

End Class
