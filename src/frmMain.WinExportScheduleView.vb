' Exports the winner grids to an Excel workbook and drives the schedule view of the partial
' frmMain form. The export turns the visible grid columns into CREATE TABLE and INSERT statements,
' hands them with a desktop path to FileExport, and on success opens the file through Excel
' automation to copy grid column widths onto each sheet. The schedule view loads when pnlView10 is
' first shown: the date chosen in dgvSchedule filters the program rows of dgvScheduleView, and
' edits there lead to SetSchedule over the whole table. ResetView10 unbinds both grids so that the
' next showing reloads them.
Option Explicit On

Imports System.IO
Imports Microsoft.Office.Interop
Imports Spire.Pdf
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Event"

#Region "FileMenu"

    ''' <summary>
    ''' Exports the winner lists to an .xls file on the desktop. Each row of dgvWinStyle becomes one
    ''' sheet: row 0 takes every row of dgvWinNew, 優秀選手 the rows dgvWinMVP shows, and each other
    ''' row takes the dgvWinView rows of its own カテゴリID.
    ''' </summary>
    Private Sub FileExportWin()
        ' dgvWinView shows only the chosen category, so its whole table is counted.
        If CType(CType(dgvWinView.DataSource, BindingSource).DataSource, DataTable).Rows.Count = 0 AndAlso dgvWinNew.Rows.Count = 0 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The name is built from strFileCompName and the selected view's text, so both must be
        ' free of characters a file name cannot hold.
        Dim strFileName As String = strFileCompName & " - " & tscbSelectView.Text & ".xls"
        If MessageBox.Show("以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbCrLf & vbCrLf & strFileName, "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim strFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFileName

        If File.Exists(strFilePath) Then
            If MessageBox.Show(strFileName & " は既に存在します。" & vbCrLf & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            ' An existing file is deleted only after the user confirms, and the export stops if
            ' the delete fails.
            Try
                File.Delete(strFilePath)
            Catch ex As Exception
                MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        ' The menu and view panel stay disabled until the end of the export, and also on the
        ' failure path in the Catch below, so that nothing is edited while the statements and
        ' workbook are built.
        Me.msMenu.Enabled = False
        Me.pnlView0.Enabled = False
        Call ResettsProgressBar("エクスポート中...", 2)

        Dim strSQLs As New List(Of String)
        ' Each row of dgvWinStyle yields one CREATE TABLE statement followed by one INSERT per
        ' data row, and its カテゴリ text names the sheet.
        For Each dgvwsRow As DataGridViewRow In Me.dgvWinStyle.Rows
            Dim dgvwDGV As DataGridView
            Dim drsDatas() As DataRow
            If dgvwsRow.Index = 0 Then
                dgvwDGV = Me.dgvWinNew
                Dim dtDatas As DataTable = CType(dgvwDGV.DataSource, DataTable)
                ' dgvWinNew is bound straight to a DataTable, and an empty filter selects every
                ' row.
                drsDatas = dtDatas.Select("")
            ElseIf dgvwsRow.Cells("カテゴリ").Value = "優秀選手" Then
                ' 優秀選手は dgvWinView ではなく dgvWinMVP の行を、画面の絞り込みと並びのまま出す
                dgvwDGV = Me.dgvWinMVP
                Dim bsDatas As BindingSource = CType(dgvwDGV.DataSource, BindingSource)
                ' Passing the BindingSource's own filter and sort gives the rows in the same set
                ' and order the grid shows.
                drsDatas = CType(bsDatas.DataSource, DataTable).Select(bsDatas.Filter, bsDatas.Sort)
            Else
                dgvwDGV = Me.dgvWinView
                Dim dtDatas As DataTable = CType(CType(dgvwDGV.DataSource, BindingSource).DataSource, DataTable)
                ' The ID is concatenated as a bare value, e.g. カテゴリID 3 gives the filter "カテゴリID =
                ' 3".
                drsDatas = dtDatas.Select("カテゴリID = " & dgvwsRow.Cells("カテゴリID").Value)
            End If
            Dim strTableColumns As String = ""
            For Each dgvcColumn As DataGridViewColumn In dgvwDGV.Columns
                ' Hidden columns and 認定 are skipped here and in the value and width loops below,
                ' so every loop produces the same columns in the same order.
                If Not dgvcColumn.Visible Then Continue For

                If dgvcColumn.Name = "認定" Then Continue For

                If strTableColumns <> "" Then strTableColumns &= ", "
                If dgvcColumn.HeaderText = "" Then
                    ' A column with a blank header is named from the first two characters of its
                    ' name, e.g. "03-2記録2" becomes "[記録3]".
                    strTableColumns &= "[記録" & CStr(Integer.Parse(dgvcColumn.Name.Substring(0, 2))) & "] String"
                Else
                    ' A "." in a header is written as the full-width "．", e.g. "No." becomes
                    ' "[No．]".
                    strTableColumns &= "[" & dgvcColumn.HeaderText.Replace(".", "．") & "] String"
                End If
            Next
            strSQLs.Add("CREATE TABLE [" & dgvwsRow.Cells("カテゴリ").Value.ToString() & "] (" & strTableColumns & ")")
            ' Stripping the type words turns the definition list into the INSERT column list, e.g.
            ' "[記録3] String, [氏名] String" becomes "[記録3], [氏名]".
            strTableColumns = strTableColumns.Replace(" String", "")

            For Each drData As DataRow In drsDatas
                Dim strValues As String = ""
                For Each dgvcColumn As DataGridViewColumn In dgvwDGV.Columns
                    If Not dgvcColumn.Visible Then Continue For

                    If dgvcColumn.Name = "認定" Then Continue For

                    If strValues <> "" Then strValues &= ", "
                    ' The grid column's Index is used as the DataRow position, so the grid's
                    ' columns must follow the table's column order.
                    If dgvcColumn.Name.Contains("記録") AndAlso drData(dgvcColumn.Index) IsNot DBNull.Value Then
                        strValues &= "'" & Single.Parse(CStr(drData(dgvcColumn.Index))).ToString("#,#0,00.00") & "'"
                    ElseIf dgvcColumn.Name = "無効" Then
                        ' A true 無効 value is written as "〇" and a false one as an empty string.
                        strValues &= "'" & If(CType(drData(dgvcColumn.Index), Boolean), "〇", "") & "'"
                    Else
                        ' Appending "" turns DBNull into an empty string, and single quotes are
                        ' doubled so that they stay inside the SQL literal.
                        strValues &= "'" & CStr(drData(dgvcColumn.Index) & "").Replace("'", "''") & "'"
                    End If
                Next
                strSQLs.Add("INSERT INTO [" & dgvwsRow.Cells("カテゴリ").Value.ToString() & "] (" & strTableColumns & ") VALUES (" & strValues & ")")
            Next
        Next
        ' The bar advances one step once all statements are built, and DoEvents lets the form
        ' repaint before the export call.
        Me.tsProgressBar.Value += 1
        Application.DoEvents()

        ' Only when FileExport returns True is the file opened in Excel; otherwise the failure
        ' message is shown.
        If FileExport(strSQLs, strFilePath) Then
            Dim objExcel As Excel.Application = Nothing
            Dim objWorkbooks As Excel.Workbooks = Nothing
            Dim objWorkbook As Excel.Workbook = Nothing
            Dim objWorksheets As Excel.Sheets = Nothing
            Dim objWorksheet As Excel.Worksheet = Nothing
            Dim objColumns As Excel.Range = Nothing
            Dim objColumn As Object = Nothing
            Try
                ' Excel is created from its COM class ID and cast to the interop Application type.
                objExcel = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("00024500-0000-0000-C000-000000000046"))), Excel.Application)
                objWorkbooks = objExcel.Workbooks
                objWorkbook = objWorkbooks.Open(strFilePath)
                objWorksheets = objWorkbook.Worksheets
                ' Sheets are matched back to grids by name: 大会新記録 and 優秀選手 have their own grids,
                ' and any other name takes dgvWinView's columns.
                For Each objWorksheet In objWorksheets
                    Dim intColumnIndex As Integer = 1
                    Dim dgvDGV As DataGridViewEX
                    If objWorksheet.Name = "大会新記録" Then
                        dgvDGV = Me.dgvWinNew
                    ElseIf objWorksheet.Name = "優秀選手" Then
                        dgvDGV = Me.dgvWinMVP
                    Else
                        dgvDGV = Me.dgvWinView
                    End If

                    objColumns = objWorksheet.Columns
                    ' Columns are walked in collection order, as in the export, so widths match
                    ' the sheet columns.
                    For lngIndex As Integer = 0 To dgvDGV.Columns.Count - 1
                        Dim dgvColumn As DataGridViewColumn = dgvDGV.Columns(lngIndex)
                        If Not dgvColumn.Visible Then Continue For

                        If dgvColumn.Name = "認定" Then Continue For

                        objColumn = objColumns(intColumnIndex)
                        ' Pixel widths are divided by 6 to give Excel character widths, e.g. a
                        ' 60-pixel column becomes 10.
                        objColumn.ColumnWidth = dgvColumn.Width / 6
                        ' Each COM object is released as soon as it is used, so Excel holds no
                        ' references when it quits.
                        System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objColumn)
                        objColumn = Nothing
                        intColumnIndex += 1
                    Next
                    System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objColumns)
                    objColumns = Nothing

                    System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objWorksheet)
                    objWorksheet = Nothing
                Next

                ' DisplayAlerts is turned off so that Save runs without Excel showing a prompt.
                objExcel.DisplayAlerts = False
                objWorkbook.Save()
            Catch
                ' The UI is restored before the exception is rethrown, because the code after End
                ' Try is skipped on that path.
                Me.msMenu.Enabled = True
                Me.pnlView0.Enabled = True
                Call ResettsProgressBar("", 1)
                Throw
            Finally
                ' Finally always quits Excel and releases every object still held, whether the
                ' width step succeeded or threw.
                If objExcel IsNot Nothing Then objExcel.Quit()
                If objColumn IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objColumn)
                If objColumns IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objColumns)
                If objWorksheet IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objWorksheet)
                If objWorksheets IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objWorksheets)
                If objWorkbook IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objWorkbook)
                If objWorkbooks IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objWorkbooks)
                If objExcel IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objExcel)
            End Try
            MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)
        Else
            MessageBox.Show("エクスポートに失敗しました。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Me.msMenu.Enabled = True
        Me.pnlView0.Enabled = True
        Call ResettsProgressBar("", 1)
    End Sub

#End Region

#Region "View0"

    ''' <summary>
    ''' Marks tied places in one dgvWinView row, reading the 人数 cell of places 01 to 10. A place
    ''' whose count is not 1 gets "同順位(n名)" on its 記録2 cell, and that text is copied onto the next
    ''' n−1 places. For example, a count of 2 at place 03 sets "同順位(2名)" on 03 and copies it onto
    ''' 04; place 05 is then judged by its own count. Places with a null or 1 count, and not covered
    ''' by an earlier tie, have their error text cleared.
    ''' </summary>
    Private Sub CheckWinError(RowIndex As Integer)
        Dim intRecord As Integer = 0
        For lngIndex As Integer = 1 To 10
            If intRecord <> 0 Then
                dgvWinView.Rows(RowIndex).Cells(lngIndex.ToString("00") & "-2記録2").ErrorText = dgvWinView.Rows(RowIndex).Cells((lngIndex - 1).ToString("00") & "-2記録2").ErrorText
                intRecord -= 1
            ElseIf dgvWinView.Rows(RowIndex).Cells(lngIndex.ToString("00") & "-3人数").Value IsNot DBNull.Value AndAlso dgvWinView.Rows(RowIndex).Cells(lngIndex.ToString("00") & "-3人数").Value <> 1 Then
                dgvWinView.Rows(RowIndex).Cells(lngIndex.ToString("00") & "-2記録2").ErrorText = "同順位(" & dgvWinView.Rows(RowIndex).Cells(lngIndex.ToString("00") & "-3人数").Value & "名)"
                intRecord = dgvWinView.Rows(RowIndex).Cells(lngIndex.ToString("00") & "-3人数").Value - 1
            Else
                dgvWinView.Rows(RowIndex).Cells(lngIndex.ToString("00") & "-2記録2").ErrorText = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gives the caption for a dgvWinNew row's button: "解除" when 無効 is null or False, and "認定" when
    ''' it is True.
    ''' </summary>
    Private Function SetWinNewButtonText(RowIndex As Integer) As String
        If dgvWinNew.Rows(RowIndex).Cells("無効").Value Is DBNull.Value OrElse dgvWinNew.Rows(RowIndex).Cells("無効").Value = False Then
            Return "解除"
        Else
            Return "認定"
        End If
    End Function

#End Region

#Region "View10"

    Private Sub pnlView10_VisibleChanged(sender As Object, e As EventArgs) Handles pnlView10.VisibleChanged
        ' Data is loaded only when the panel becomes visible and dgvScheduleView is still unbound,
        ' so later showings keep the current data until ResetView10 clears it.
        If Not pnlView10.Visible Then Exit Sub

        If dgvScheduleView.DataSource IsNot Nothing Then Exit Sub
        Dim dtSchedule As DataTable = GetTableFromSQL(GetSQL_ScheduleView)
        Dim bsSchedule As New BindingSource
        bsSchedule.DataSource = dtSchedule
        dgvScheduleView.DataSource = bsSchedule
        SetDataGridViewColumnScheduleView()
        ' The blank row added here has a null 日付, so the date filter's "日付 IS NULL" branch keeps
        ' it in view for every date.
        If dtSchedule.Rows.Count > 0 Then
            Dim drSchedule As DataRow = dtSchedule.NewRow
            drSchedule("プログラムNO") = DBNull.Value
            drSchedule("プログラム") = ""
            drSchedule("日付") = DBNull.Value
            drSchedule("組数") = DBNull.Value
            drSchedule("競技時間") = DBNull.Value
            drSchedule("予定時刻") = DBNull.Value
            drSchedule("距離") = DBNull.Value
            dtSchedule.Rows.Add(drSchedule)
        End If
        ' SetSchedule is run on load only when the first row has no 予定時刻 yet.
        If dtSchedule.Rows.Count > 0 AndAlso dtSchedule.Rows(0)("予定時刻") Is DBNull.Value Then SetSchedule(dtSchedule)
        ' Saved widths are read from column 列幅1 of 印刷マスタ for the 画面ID mapped from the selected
        ' view.
        SetColumnWidthFromSettings(dgvScheduleView, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))

        ' dgvSchedule is bound only after the widths are applied, so the ColumnWidthChanged guard
        ' keeps load-time width changes from being saved.
        dtSchedule = GetTableFromSQL(GetSQL_ScheduleDate)
        dgvSchedule.DataSource = dtSchedule
        SetDataGridViewColumnSchedule()
        ' The first date is chosen when there is one; a meet with no program yet has none.
        If dgvSchedule.Rows.Count > 0 Then dgvSchedule.CurrentCell = dgvSchedule.Rows(0).Cells("日付")
        Me.scSchedule.SplitterDistance = 260
    End Sub

    Private Sub dgvSchedule_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvSchedule.CurrentCellChanged
        'dgvSchedule.CurrentCellプロパティが参照される箇所すべてのNullチェックはVBの謎仕様回避のため。
        If dgvSchedule.DataSource Is Nothing Or dgvSchedule.CurrentRow Is Nothing Then Exit Sub

        ' The filter keeps the rows of the chosen date plus the undated rows, with the date
        ' written as a # literal.
        Dim bsDatas As BindingSource = CType(dgvScheduleView.DataSource, BindingSource)
        bsDatas.Filter = "日付 IS NULL OR 日付 = #" & dgvSchedule.CurrentRow.Cells("日付").Value & "#"
    End Sub

    Private Sub dgvScheduleView_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvScheduleView.ColumnWidthChanged
        ' Width changes are saved only once dgvSchedule is bound, which is after the load in
        ' pnlView10_VisibleChanged and before ResetView10 clears it.
        If dgvSchedule.DataSource Is Nothing Then Exit Sub

        Dim dgvs As DataGridView = CType(sender, DataGridView)
        SetColumnWidthToSettings(dgvs)
    End Sub

    Private Sub dgvScheduleView_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvScheduleView.CellValidating
        ' Only cells the user has edited are checked; unchanged cells pass.
        If Not dgvScheduleView.IsCurrentCellDirty Then Exit Sub

        ' A non-integer 競技時間 is rejected, and cancelling keeps the focus in the cell until the
        ' value is fixed.
        If dgvScheduleView.Columns("競技時間").Index = e.ColumnIndex AndAlso Not IsInteger(e.FormattedValue) Then
            MessageBox.Show("競技時間は数値で入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        Else

        End If
    End Sub

    Private Sub dgvScheduleView_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgvScheduleView.CellParsing
        ' An emptied cell is stored as DBNull rather than an empty string.
        If e.Value = "" Then e.Value = DBNull.Value
        ' With ParsingApplied set, the grid takes e.Value as given here and does no further
        ' parsing.
        e.ParsingApplied = True
    End Sub

    Private Sub dgvScheduleView_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvScheduleView.RowValidated
        If dgvScheduleView.DataSource Is Nothing Then Exit Sub

        Dim bsdatas As BindingSource = CType(dgvScheduleView.DataSource, BindingSource)
        Dim dtDatas As DataTable = CType(bsdatas.DataSource, DataTable)
        ' The whole DataTable, not just the rows the date filter shows, is passed to SetSchedule,
        ' and ResetView1 runs after it.
        Call SetSchedule(dtDatas)

        Call ResetView1()
    End Sub

    Private Sub dgvScheduleView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvScheduleView.CellDoubleClick
        ' Only a double-click on the first row's 予定時刻 opens the time dialog.
        If e.RowIndex = 0 AndAlso e.ColumnIndex = dgvScheduleView.Columns("予定時刻").Index Then
            ' The current time is split into hour and minute to seed the dialog, e.g. 09:30 gives
            ' 9 and 30.
            Dim ary() As String = CType(dgvScheduleView.Rows(0).Cells("予定時刻").Value, DateTime).ToString("HH:mm").Split(":"c)
            Dim dlg As New dlgSchedule(CInt(ary(0)), CInt(ary(1)))
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim bsdatas As BindingSource = CType(dgvScheduleView.DataSource, BindingSource)
                Dim dtDatas As DataTable = CType(bsdatas.DataSource, DataTable)
                Dim drData As DataRow = dtDatas.Rows(0)
                ' The new time is row 0's 日付 plus the chosen hours and minutes, e.g. 9 and 30 on
                ' that date give 09:30, and then SetSchedule recomputes the table.
                drData("予定時刻") = CDate(dtDatas.Rows(0)("日付")).AddHours(dlg.udTime1.Value).AddMinutes(dlg.udTime2.Value)
                Call SetSchedule(dtDatas)
            End If
        End If
    End Sub

    ''' <summary>
    ''' dgvSchedule is unbound first, so the width handler's guard stops the saving of widths while
    ''' dgvScheduleView's columns are cleared. The unbound dgvScheduleView makes the next
    ''' VisibleChanged reload both grids.
    ''' </summary>
    Private Sub ResetView10()
        Me.dgvSchedule.DataSource = Nothing
        Me.dgvSchedule.Columns.Clear()
        Me.dgvScheduleView.DataSource = Nothing
        Me.dgvScheduleView.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Only 日付 is shown; it fills the grid's width, and all other columns are hidden.
    ''' </summary>
    Private Sub SetDataGridViewColumnSchedule()
        For Each dgvcColumn As DataGridViewColumn In dgvSchedule.Columns
            Select Case dgvcColumn.Name
                Case "日付"
                    dgvcColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvcColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvcColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgvcColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                Case Else
                    dgvcColumn.Visible = False

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Five columns are shown, with 競技時間 the only editable one, and Tag = True marks each of them
    ''' as switchable in SetmiViewSchedule. Any other column is hidden.
    ''' </summary>
    Private Sub SetDataGridViewColumnScheduleView()
        For Each dgvcColumn As DataGridViewColumn In dgvScheduleView.Columns
            Select Case dgvcColumn.Name
                Case "プログラムNO"
                    dgvcColumn.HeaderText = "No."
                    dgvcColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvcColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvcColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgvcColumn.ReadOnly = True
                    dgvcColumn.Width = 40
                    dgvcColumn.Tag = True

                Case "プログラム"
                    dgvcColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvcColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvcColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgvcColumn.ReadOnly = True
                    dgvcColumn.Width = 180
                    dgvcColumn.Tag = True

                Case "組数"
                    dgvcColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvcColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvcColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgvcColumn.ReadOnly = True
                    dgvcColumn.Width = 40
                    dgvcColumn.Tag = True

                Case "競技時間"
                    dgvcColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvcColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvcColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgvcColumn.Width = 60
                    dgvcColumn.Tag = True
                    dgvcColumn.ToolTipText = My.Resources.Column_ScheduleView_Cycle

                Case "予定時刻"
                    dgvcColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvcColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvcColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgvcColumn.ReadOnly = True
                    dgvcColumn.Width = 80
                    dgvcColumn.DefaultCellStyle.Format = "HH:mm"
                    dgvcColumn.Tag = True
                    dgvcColumn.ToolTipText = My.Resources.Column_ScheduleView_Time

                Case Else
                    dgvcColumn.Visible = False

            End Select
        Next
    End Sub

    ''' <summary>
    ''' The outer loop walks the display positions and the inner loop finds the column at each one,
    ''' so the check boxes follow the on-screen order. Only columns tagged True get a box.
    ''' </summary>
    Private Sub SetmiViewSchedule()
        For lngIndex As Integer = 0 To dgvScheduleView.Columns.Count - 1
            For Each dgvcColumn As DataGridViewColumn In dgvScheduleView.Columns
                If lngIndex <> dgvcColumn.DisplayIndex OrElse Not dgvcColumn.Tag Then Continue For
                Dim chkView As New CheckBox
                chkView.Text = dgvcColumn.HeaderText
                ' The tag carries the grid and column names, separated by a comma, for
                ' chkView_CheckedChanged.
                chkView.Tag = dgvScheduleView.Name & "," & dgvcColumn.Name
                chkView.Checked = dgvcColumn.Visible
                chkView.Dock = DockStyle.Left
                chkView.AutoSize = True
                chkView.AutoEllipsis = True
                AddHandler chkView.CheckedChanged, AddressOf chkView_CheckedChanged
                Me.tlpMenuView.Controls.Add(chkView)
            Next
        Next
        ' The last box added is the "すべて表示" box, tagged True and handled on Click.
        Dim chkViewAll As New CheckBox
        chkViewAll.Text = "すべて表示"
        chkViewAll.Tag = True
        chkViewAll.Dock = DockStyle.Left
        chkViewAll.AutoSize = True
        chkViewAll.AutoEllipsis = True
        AddHandler chkViewAll.Click, AddressOf chkViewAll_Click
        Me.tlpMenuView.Controls.Add(chkViewAll)
    End Sub

#End Region

#End Region

End Class
