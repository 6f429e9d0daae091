' Exports the record list grid to an Excel file on the desktop, and runs the View9 panel with its
' four grids (dgvWinNew, dgvWinView, dgvWinMVP and the category grid dgvWinStyle). The export
' builds one CREATE TABLE statement and one INSERT statement per row from the visible grid columns
' and passes them to FileExport. It then reopens the written workbook through Excel interop only
' to set column widths. The View9 grids and filter combos are loaded on the first time the panel
' becomes visible. After that, the current row of dgvWinStyle decides which grid is in front and
' how dgvWinView is filtered. Toggling 無効, by checkbox or by context menu, writes to 記録DB and then
' resets the other views.
Imports Microsoft.Office.Interop
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "View0 記録一覧"
    ''' <summary>
    ''' Writes dgvRecord to "&lt;strFileCompName&gt; - &lt;view name&gt;.xls" on the desktop after
    ''' confirmation. The menu and pnlView0 stay disabled until the export finishes or the interop
    ''' step throws.
    ''' </summary>
    Private Sub FileExportRecord()

        ' With no rows there is nothing to export, so the method stops before any dialog or file
        ' work.
        If dgvRecord.Rows.Count = 0 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim strFileName As String = strFileCompName & " - " & tscbSelectView.Text & ".xls"

        If MessageBox.Show("以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbCrLf & vbCrLf & strFileName _
                           , "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Dim strFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFileName
        ' An existing file is deleted only after the user confirms, so FileExport always writes to
        ' a fresh path. If the delete fails, the error is shown and nothing else has been changed
        ' yet.
        If System.IO.File.Exists(strFilePath) Then
            If MessageBox.Show(strFileName & " は既に存在します。" & vbCrLf & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            Try
                System.IO.File.Delete(strFilePath)
            Catch ex As Exception
                MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        ' The UI is locked here and unlocked both at the end and in the interop Catch, so every
        ' exit after this point must re-enable it.
        msMenu.Enabled = False
        Me.pnlView0.Enabled = False

        ResettsProgressBar("エクスポート中...", 2)
        Dim listSQL As New List(Of String)

        ' Values are read from the DataTable rows, so every row of the table is exported in the
        ' table's own order, whatever sort the grid shows.
        Dim dtExport As DataTable = CType(dgvRecord.DataSource, DataTable)

        Dim strColumnName As String = ""
        For Each DTC As DataGridViewColumn In dgvRecord.Columns
            If DTC.Visible = False Then Continue For
            If strColumnName <> "" Then strColumnName &= ", "
            ' Each visible header becomes a text column, with any "." replaced by the full-width
            ' "．". For example, a header "A.B" becomes "[A．B] String".
            strColumnName &= "[" & DTC.HeaderText.Replace(".", "．") & "] String"
        Next
        listSQL.Add("CREATE TABLE [" & tscbSelectView.Text & "] (" & strColumnName & ")")
        ' The same list is reused for the INSERT column list. For example, "[A．B] String, [C]
        ' String" becomes "[A．B], [C]".
        strColumnName = strColumnName.Replace(" String", "")

        Dim strValues As String
        For Each DR As DataRow In dtExport.Rows
            strValues = ""
            ' Values are taken in the same Columns-collection order and with the same visibility
            ' test as the header list, so each value lines up with its column.
            For Each DTC As DataGridViewColumn In dgvRecord.Columns
                If DTC.Visible = False Then Continue For
                If strValues <> "" Then strValues &= ", "
                If DTC.Name = "記録" AndAlso Not DR(DTC.Name) Is DBNull.Value Then
                    ' 記録 is parsed as Single and written with group separators and two decimals.
                    ' For example, 1234.5 becomes '1,234.50'.
                    strValues &= "'" & Single.Parse(DR(DTC.Name)).ToString("#,#0,00.00") & "'"
                ElseIf DTC.Name = "無効" Then
                    ' True is written as 〇 and anything else (also Null: an event without a record) as blank.
                    strValues &= "'" & IIf(DR(DTC.Name) IsNot DBNull.Value AndAlso DR(DTC.Name), "〇", "") & "'"
                Else
                    ' Other columns are read by the grid column's Index, so the grid columns must
                    ' sit at the same positions as the table columns. Single quotes are doubled to
                    ' keep the SQL literal intact: O'Neil becomes 'O''Neil'.
                    strValues &= "'" & DR(DTC.Index).ToString.Replace("'", "''") & "'"
                End If
            Next
            listSQL.Add("INSERT INTO [" & tscbSelectView.Text & "] (" & strColumnName & ") VALUES (" & strValues & ")")
        Next

        tsProgressBar.Value += 1
        ' Advances the progress bar one step and lets the status strip repaint before the blocking
        ' export call.
        Application.DoEvents()

        ' FileExport reports success as a Boolean. Only on success is the file reopened in Excel.
        If FileExport(listSQL, strFilePath) Then

            Dim objExcel As Excel.Application = Nothing
            Dim objBooks As Excel.Workbooks = Nothing
            Dim objBook As Excel.Workbook = Nothing
            Dim objSheets As Excel.Sheets = Nothing
            Dim objSheet As Excel.Worksheet = Nothing
            Dim objCells As Excel.Range = Nothing
            Dim objCell As Object = Nothing
            Dim idxCol As Integer

            Try
                objExcel = New Excel.Application
                objBooks = objExcel.Workbooks
                objBook = objBooks.Open(strFilePath)
                objSheets = objBook.Worksheets

                ' Every worksheet gets the widths. Each Range is released as soon as it is used,
                ' so no COM reference remains to keep the Excel process alive.
                For Each objSheet In objSheets
                    idxCol = 1
                    objCells = objSheet.Columns
                    ' Widths follow the grid's display order and skip hidden columns. The grid's
                    ' pixel width is divided by 6 to get Excel's ColumnWidth units, so a 120-pixel
                    ' column gets a width of 20.
                    For idxTarget As Integer = 0 To dgvRecord.Columns.Count - 1

                        Dim column As DataGridViewColumn = dgvRecord.GetColumnFromDisplayIndex(idxTarget)
                        If Not column.Visible Then Continue For
                        objCell = objCells.Item(idxCol)
                        objCell.ColumnWidth = column.Width / 6
                        System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCell)
                        objCell = Nothing
                        idxCol += 1
                    Next
                    System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCells)
                    objCells = Nothing
                    System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objSheet)
                    objSheet = Nothing
                Next

                ' Turning alerts off lets Save finish without waiting on an Excel dialog.
                objExcel.DisplayAlerts = False
                objBook.Save()
            Catch
                ' On an interop failure the UI is restored and the exception is rethrown, so
                ' neither completion message is shown.
                msMenu.Enabled = True
                Me.pnlView0.Enabled = True
                ResettsProgressBar("", 1)
                Throw
            Finally
                ' Quits Excel first and then releases every COM object still held, in the reverse
                ' of the order they were acquired, whether or not the try block succeeded.
                If objExcel IsNot Nothing Then objExcel.Quit()

                If objCell IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCell)
                If objCells IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCells)
                If objSheet IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objSheet)
                If objSheets IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objSheets)
                If objBook IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objBook)
                If objBooks IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objBooks)
                If objExcel IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objExcel)
            End Try

            MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)

        Else
            MessageBox.Show("エクスポートに失敗しました。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        msMenu.Enabled = True
        Me.pnlView0.Enabled = True

        ResettsProgressBar("", 1)

    End Sub
#End Region

#Region "View9 大会新記録"

    ''' <summary>
    ''' Fills View9 only on the first time the panel is shown. A bound dgvWinView marks it as
    ''' already loaded.
    ''' </summary>
    Private Sub pnlView9_VisibleChanged(sender As Object, e As EventArgs) Handles pnlView9.VisibleChanged

        If pnlView9.Visible = False Then
            Exit Sub
        End If

        If Not dgvWinView.DataSource Is Nothing Then
            Exit Sub
        End If

        Dim dtWork As DataTable

        '性別
        dtWork = GetTableFromSQL(GetSQL_Sex)
        ' A blank entry with ID -1 is inserted first, so each filter combo can show an empty
        ' choice.
        Dim drSex As DataRow = dtWork.NewRow
        drSex("性別ID") = -1
        drSex("性別") = ""
        dtWork.Rows.InsertAt(drSex, 0)
        cmbWinFilterSex.ValueMember = "性別ID"
        cmbWinFilterSex.DisplayMember = "性別"
        cmbWinFilterSex.DataSource = dtWork

        'クラス
        dtWork = GetTableFromSQL(GetSQL_Class(False))
        Dim drClass As DataRow = dtWork.NewRow
        drClass("クラスID") = -1
        drClass("クラス") = ""
        dtWork.Rows.InsertAt(drClass, 0)
        cmbWinFilterClass.ValueMember = "クラスID"
        cmbWinFilterClass.DisplayMember = "クラス"
        cmbWinFilterClass.DataSource = dtWork

        '所属
        dtWork = GetTableFromSQL(GetSQL_Group)
        Dim drGroup As DataRow = dtWork.NewRow
        drGroup("所属ID") = -1
        drGroup("所属") = ""
        dtWork.Rows.InsertAt(drGroup, 0)
        cmbWinFilterGroup.ValueMember = "所属ID"
        cmbWinFilterGroup.DisplayMember = "所属"
        cmbWinFilterGroup.DataSource = dtWork

        dtWork = GetTableFromSQL(GetSQL_WinView)

        ' Makes sure slots 01 to 10 each have 選手, 記録 and 人数 text columns, even when the query
        ' returned fewer of them.
        For idxCol As Integer = 1 To 10
            If Not dtWork.Columns.Contains(idxCol.ToString("00") & "-1選手") Then
                dtWork.Columns.Add(idxCol.ToString("00") & "-1選手", GetType(String))
                dtWork.Columns.Add(idxCol.ToString("00") & "-2記録", GetType(String))
            End If
            If Not dtWork.Columns.Contains(idxCol.ToString("00") & "-3人数") Then
                dtWork.Columns.Add(idxCol.ToString("00") & "-3人数", GetType(String))
            End If
        Next
        For idxCol As Integer = 1 To 10
            Dim dtc As DataColumn = dtWork.Columns(idxCol.ToString("00") & "-2記録")
            ' Adds a computed Single twin before each text 記録 column. For example, "03-2記録2" is
            ' inserted at the ordinal of "03-2記録", which then moves one place right.
            dtWork.Columns.Add(dtc.ColumnName & "2", GetType(Single), "CONVERT([" & dtc.ColumnName & "], System.Single)").SetOrdinal(dtWork.Columns.IndexOf(dtc))
        Next

        '内容をデータグリッドビューにバインドする
        Dim bsWin1 As New BindingSource
        bsWin1.DataSource = dtWork
        ' Sorts by event, then sex, then class, so repeated 種目 and 性別 values sit next to each
        ' other for the merged painting in CellPainting.
        bsWin1.Sort = "種目ID, 性別ID, クラス基準ID"
        dgvWinView.DataSource = bsWin1

        'NewGrid
        SetDataGridViewColumnWinView()

        dtWork = GetTableFromSQL(GetSQL_WinNew)
        dgvWinNew.DataSource = dtWork
        SetDataGridViewColumnWinNew()

        dtWork = GetTableFromSQL(GetSQL_WinMVP)

        For idxCol As Integer = 1 To 5
            dtWork.Columns.Add("資格級-" & idxCol.ToString, GetType(Integer))
            dtWork.Columns.Add("順位-" & idxCol.ToString, GetType(Integer))
            dtWork.Columns.Add("記録-" & idxCol.ToString, GetType(Single))
            dtWork.Columns.Add("種目-" & idxCol.ToString, GetType(String))
        Next
        ' For each row, the prefixes of the filled "-2" columns are collected. Each prefix p
        ' stands for a group whose p-1, p-2, p-3 and p-4 values are copied into the numbered
        ' slots.
        For Each dr As DataRow In dtWork.Rows
            Dim listClass As New List(Of String)
            For Each dtc As DataColumn In dtWork.Columns
                ' The slot columns added above, such as 資格級-2, also contain "-2". They are skipped
                ' here because they are still empty for this row.
                If Not dtc.ColumnName.Contains("-2") Then Continue For
                If dr(dtc.ColumnName).ToString = "" Then Continue For
                listClass.Add(dtc.ColumnName.Replace("-2", ""))
            Next
            For i As Integer = 0 To listClass.Count - 2
                For j As Integer = i + 1 To listClass.Count - 1
                    ' Exchange sort that orders the groups by their -3 value, highest first. For
                    ' example, groups with -3 values 2 and 5 end up ordered 5, 2.
                    If Integer.Parse(dr(listClass(i) & "-3")) < Integer.Parse(dr(listClass(j) & "-3")) Then
                        Dim strTemp As String = listClass(i)
                        listClass(i) = listClass(j)
                        listClass(j) = strTemp
                    End If
                Next
            Next
            For i As Integer = 0 To listClass.Count - 1
                ' Fills slot i+1 from the i-th group. Only five slot sets exist, so a row must
                ' have at most five filled groups.
                dr("資格級-" & (i + 1).ToString) = Integer.Parse(dr(listClass(i) & "-3"))
                dr("順位-" & (i + 1).ToString) = Integer.Parse(dr(listClass(i) & "-4"))
                dr("記録-" & (i + 1).ToString) = Single.Parse(dr(listClass(i) & "-2"))
                dr("種目-" & (i + 1).ToString) = dr(listClass(i) & "-1")
            Next
        Next
        Dim bsWin2 As New BindingSource
        bsWin2.DataSource = dtWork
        Dim strSort As String = ""
        For i As Integer = 1 To 5
            If strSort <> "" Then strSort &= ", "
            ' Builds "資格級-1 DESC, 資格級-2 DESC, …, 資格級-5 DESC", ranking rows by their best level
            ' first and using the next level to break ties.
            strSort &= "資格級-" & i.ToString & " DESC"
        Next
        bsWin2.Sort = strSort
        dgvWinMVP.DataSource = bsWin2
        SetDataGridViewColumnWinMVP()

        ' Restores saved column widths from 印刷マスタ for the current view. dgvWinMVP always uses the
        ' 列幅2 value of 画面ID 8.
        SetColumnWidthFromSettings(dgvWinNew, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))
        SetColumnWidthFromSettings(dgvWinView, GetValuefromSQL("SELECT 列幅2 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))
        SetColumnWidthFromSettings(dgvWinMVP, GetValuefromSQL("SELECT 列幅2 FROM 印刷マスタ WHERE 画面ID = 8"))

        dtWork = New DataTable
        dtWork.Columns.Add("カテゴリID", GetType(Integer))
        dtWork.Columns.Add("カテゴリ", GetType(String))
        ' The category IDs 0 to 3 are the values used as カテゴリID in the dgvWinView filter.
        dtWork.Rows.Add(0, "大会新記録")
        dtWork.Rows.Add(1, "個人競技")
        dtWork.Rows.Add(2, "団体競技")
        dtWork.Rows.Add(3, "優秀選手")
        dgvWinStyle.DataSource = dtWork
        SetDataGridViewColumnWinStyle()
        ' Setting the current cell raises CurrentCellChanged, which applies the first filter and
        ' brings dgvWinNew to the front.
        dgvWinStyle.CurrentCell = dgvWinStyle.Rows(0).Cells("カテゴリ")

        scWin.SplitterDistance = 240

        dgvWinNew.ContextMenuStrip = cmsMenuWin

    End Sub

    ''' <summary>
    ''' Saves widths when the user resizes a column. dgvWinStyle is bound only after the saved
    ''' widths are applied, so the widths set during loading are not written back.
    ''' </summary>
    Private Sub dgvWin_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvWinView.ColumnWidthChanged,
                                                                                                        dgvWinNew.ColumnWidthChanged
        If dgvWinStyle.DataSource Is Nothing Then Exit Sub
        Dim dgvSender As Windows.Forms.DataGridView = CType(sender, Windows.Forms.DataGridView)
        SetColumnWidthToSettings(dgvSender)

    End Sub

    Private Sub dgvWinStyle_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvWinStyle.CurrentCellChanged
        If dgvWinStyle.DataSource Is Nothing Or dgvWinStyle.CurrentRow Is Nothing Then Exit Sub

        Dim bsWin As BindingSource = CType(dgvWinView.DataSource, BindingSource)
        ' Shows only the rows of the chosen category in dgvWinView. With Option Strict off, the
        ' cell value is concatenated directly into the filter text.
        bsWin.Filter = "カテゴリID = " & dgvWinStyle.CurrentRow.Cells("カテゴリID").Value

        ' Row 0 shows the new-record grid, rows 1 and 2 the filtered dgvWinView, and row 3 the MVP
        ' grid.
        If dgvWinStyle.CurrentRow.Index = 0 Then
            dgvWinNew.BringToFront()
        ElseIf dgvWinStyle.CurrentRow.Index = 1 OrElse dgvWinStyle.CurrentRow.Index = 2 Then
            dgvWinView.BringToFront()
        ElseIf dgvWinStyle.CurrentRow.Index = 3 Then
            dgvWinMVP.BringToFront()
        End If

        For idxRow As Integer = 0 To dgvWinView.Rows.Count - 1
            ' CheckWinError is run again for every row that remains after the filter change.
            CheckWinError(idxRow)
        Next

        scWinView.Panel2Collapsed = (dgvWinStyle.CurrentRow.Cells("カテゴリ").Value <> "優秀選手")

        SetMenu()

    End Sub

    ''' <summary>
    ''' Draws runs of equal 種目 and 性別 values as one merged cell. It does this by painting each cell
    ''' itself and marking the event as handled.
    ''' </summary>
    Private Sub dgvWinView_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvWinView.CellPainting
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub

        If dgvWinView.Columns(e.ColumnIndex).Name = "種目" Then
            ' A cell equal to the one above is painted without its content, so the value shows
            ' only on the first row of a run.
            If e.RowIndex = 0 OrElse e.Value.ToString <> dgvWinView.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value.ToString Then
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Else
                e.Paint(e.ClipBounds, DataGridViewPaintParts.Background _
                                          Or DataGridViewPaintParts.Border _
                                          Or DataGridViewPaintParts.ContentBackground _
                                          Or DataGridViewPaintParts.ErrorIcon _
                                          Or DataGridViewPaintParts.Focus _
                                          Or DataGridViewPaintParts.SelectionBackground)
            End If
            ' When the next row has the same value, the bottom border is painted over in the
            ' background color. The line stops at Right - 2 so the cell's right border stays
            ' visible.
            If e.RowIndex < dgvWinView.Rows.Count - 1 AndAlso e.Value.ToString = dgvWinView.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Value.ToString Then
                Using _pen As New Pen(e.CellStyle.BackColor)
                    e.Graphics.DrawLine(_pen,
                                        New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1),
                                        New Point(e.CellBounds.Right - 2, e.CellBounds.Bottom - 1))
                End Using
            End If
        ElseIf dgvWinView.Columns(e.ColumnIndex).Name = "性別" Then
            If e.RowIndex = 0 OrElse e.Value.ToString <> dgvWinView.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value.ToString Then
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Else
                e.Paint(e.ClipBounds, DataGridViewPaintParts.Background _
                                          Or DataGridViewPaintParts.Border _
                                          Or DataGridViewPaintParts.ContentBackground _
                                          Or DataGridViewPaintParts.ErrorIcon _
                                          Or DataGridViewPaintParts.Focus _
                                          Or DataGridViewPaintParts.SelectionBackground)
            End If
            ' For 性別, the border is hidden only when the column to its left also matches the next
            ' row, so equal sexes under different events stay separated.
            If e.RowIndex < dgvWinView.Rows.Count - 1 AndAlso dgvWinView.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value.ToString = dgvWinView.Rows(e.RowIndex + 1).Cells(e.ColumnIndex - 1).Value.ToString AndAlso
                    e.Value.ToString = dgvWinView.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Value.ToString Then
                Using _pen As New Pen(e.CellStyle.BackColor)
                    e.Graphics.DrawLine(_pen,
                                        New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1),
                                        New Point(e.CellBounds.Right - 2, e.CellBounds.Bottom - 1))
                End Using
            End If
        Else
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
        End If

        ' Handled is set in every branch, so the grid never draws these cells a second time.
        e.Handled = True

    End Sub

    Private Sub dgvWinNew_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvWinNew.CellFormatting
        If dgvWinNew.Columns(e.ColumnIndex).Name = "資格級" Then
            ' A level of 0 is shown as "-". The stored value is left unchanged.
            If e.Value.ToString = "0" Then
                e.Value = "-"
                e.FormattingApplied = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits a 無効 checkbox as soon as it is clicked, so CellValueChanged fires at once and not
    ''' when the cell loses focus.
    ''' </summary>
    Private Sub dgvWinNew_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvWinNew.CurrentCellDirtyStateChanged
        If dgvWinNew.Columns(dgvWinNew.CurrentCell.ColumnIndex).Name = "無効" Then
            If dgvWinNew.IsCurrentCellDirty Then
                dgvWinNew.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub

    Private Sub dgvWinNew_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvWinNew.CellValueChanged

        If dgvWinNew.CurrentRow Is Nothing Then Exit Sub
        If dgvWinNew.Columns(e.ColumnIndex).Name <> "無効" Then Exit Sub

        ' The Boolean cell value is put into the SQL as text. For example, this gives "UPDATE 記録DB
        ' SET 無効 = True WHERE 記録ID = 42".
        UpdateDatabase("UPDATE 記録DB SET 無効 = " & dgvWinNew.CurrentRow.Cells("無効").Value & " WHERE 記録ID = " & dgvWinNew.CurrentRow.Cells("記録ID").Value)
        ' Views 1, 2 and 8 are reset so they reflect the changed 無効 flag.
        ResetView1()
        ResetView2()
        ResetView8()

        Dim strMessage As String
        strMessage = vbCrLf & vbCrLf
        strMessage &= dgvWinNew.CurrentRow.Cells("種目").Value
        strMessage &= " " & dgvWinNew.CurrentRow.Cells("性別").Value
        strMessage &= " "
        strMessage &= dgvWinNew.CurrentRow.Cells("クラス").Value.ToString & "    "
        strMessage &= dgvWinNew.CurrentRow.Cells("記録").FormattedValue & "    "
        strMessage &= dgvWinNew.CurrentRow.Cells("氏名").Value
        ' A Null 無効 counts as not invalid, so it produces the certification message.
        If dgvWinNew.CurrentRow.Cells("無効").Value IsNot DBNull.Value AndAlso dgvWinNew.CurrentRow.Cells("無効").Value Then
            MessageBox.Show("以下の大会新記録の認定を無効にしました。" & strMessage, "認定", MessageBoxButtons.OK)
        Else
            MessageBox.Show("以下の記録を大会新記録として認定しました。" & strMessage, "認定", MessageBoxButtons.OK)
        End If


    End Sub

    Private Sub dgvWinMVP_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvWinMVP.CellFormatting
        ' Applies to every numbered 資格級 slot column, such as 資格級-1 to 資格級-5, and shows 0 as "-".
        If dgvWinMVP.Columns(e.ColumnIndex).Name.Contains("資格級") Then
            If e.Value.ToString = "0" Then
                e.Value = "-"
                e.FormattingApplied = True
            End If
        End If
    End Sub

    Private Sub cmbWinFilter_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbWinFilterGroup.SelectedValueChanged,
                                                                                                      cmbWinFilterClass.SelectedValueChanged,
                                                                                                      cmbWinFilterSex.SelectedValueChanged
        SetFilterWin()
    End Sub

    Private Sub cmsMenuWin_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsMenuWin.Opening
        ' The context menu opens only while the current cell is in the 無効 column. Otherwise it is
        ' cancelled.
        If dgvWinNew.CurrentCell Is Nothing OrElse dgvWinNew.CurrentCell.OwningColumn.Name <> "無効" Then
            e.Cancel = True
        End If
    End Sub

    Private Sub tsmiWin_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvWinNew.CellMouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        ' Header clicks have an index of -1 and are ignored. A right-click on a cell leaves only
        ' that cell selected.
        If e.ColumnIndex = -1 OrElse e.RowIndex = -1 Then Exit Sub

        dgvWinNew.ClearSelection()
        dgvWinNew.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
    End Sub

    ''' <summary>
    ''' Both menu items share this handler. The invalid item sets 無効 to True and the valid item sets
    ''' it to False.
    ''' </summary>
    Private Sub tsmiWinValid_Click(sender As Object, e As EventArgs) Handles tsmiWinValid.Click, tsmiWinInvalid.Click
        Dim tsmiSender As ToolStripMenuItem = sender
        ' Only the records listed as new records get the flag; a record set 無効 beforehand would
        ' come out uncertified when a later time makes it a new record.
        Dim strRecordIDs As String = "0"
        For Each dgvr As DataGridViewRow In dgvWinNew.Rows
            ' The list starts with "0", so the IN clause is never empty and every ID can be added
            ' with a leading comma. For example, rows 12 and 15 give "0, 12, 15".
            strRecordIDs &= ", " & dgvr.Cells("記録ID").Value
        Next
        UpdateDatabase("UPDATE 記録DB SET 無効 = " & (tsmiSender Is tsmiWinInvalid) & " WHERE 記録ID IN (" & strRecordIDs & ")")
        Dim idxView As Integer = tscbSelectView.SelectedIndex
        ' The view selector is cleared while the views are reset, including View9 itself, and is
        ' then set back to the view that was selected before.
        tscbSelectView.SelectedIndex = -1
        ResetView1()
        ResetView2()
        ResetView8()
        ResetView9()
        tscbSelectView.SelectedIndex = idxView
        Dim strMessage As String = ""
        If tsmiSender Is tsmiWinInvalid Then
            strMessage = "すべての大会新記録の認定を無効にしました。"
        Else
            strMessage = "すべての記録を大会新記録として認定しました。"
        End If
        MessageBox.Show(strMessage, "大会新記録", MessageBoxButtons.OK)
    End Sub


#End Region

End Class
