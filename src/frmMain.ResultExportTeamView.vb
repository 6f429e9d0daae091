' Exports each group row of the result grid to its own Excel file on the desktop, and sets up the
' team view grid. FileExportResult builds one file name per group and asks the user to confirm. It
' then turns the visible individual columns, and the team columns when that panel is shown, into
' CREATE TABLE and INSERT statements and hands them to FileExport. Finally it reopens the file
' through Excel interop to copy the grid column widths. The team view is loaded once when its
' panel first shows, with the grid Tag blocking width saving during setup and column Tags deciding
' which columns get visibility checkboxes.
Imports System.IO
Imports System.Reflection

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Menus and the view panel are disabled for the whole export; the FileExport failure path, the
    ''' Excel Catch and the normal end each re-enable them and reset the progress bar.
    ''' </summary>
    Private Sub FileExportResult()

        '対象の有無を確認
        If dgvResultGroup.Rows.Count = 0 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'エクスポート対象となるファイル名の生成
        Dim listFile As New List(Of String)

        For Each drData As DataGridViewRow In dgvResultGroup.Rows
            If drData.IsNewRow Then
                Continue For
            End If

            ' One name per group row, e.g. company part "A", view text "B" and 所属 "C" give "A -
            ' B(C).xls"; list order follows row order, which the second loop relies on when it
            ' indexes listFile by row index.
            listFile.Add(ModuleMain.strFileCompName & " - " & tscbSelectView.Text & "(" & drData.Cells("所属").Value.ToString & ").xls")
        Next

        '名前を一覧で表示
        Dim tmpMessage As String = "以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbCrLf
        For Each tmpFileName As String In listFile
            tmpMessage = tmpMessage & vbCrLf & tmpFileName
        Next

        '実行の確認
        If MessageBox.Show(tmpMessage, "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Exit Sub

        '対象ファイルの存在確認
        For Each tmpFileName As String In listFile
            'デスクトップにファイルの存在の確認
            If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & tmpFileName) Then
                ' The question is asked once, at the first existing file; if accepted, every
                ' listed file already on the desktop is deleted and the check loop ends.
                If MessageBox.Show("一部またはすべてのファイルが既に存在します。" & vbCrLf & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Exit Sub

                '上書き許諾時、古いファイルを削除
                For Each tmpDelName As String In listFile
                    If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & tmpDelName) Then
                        Try
                            System.IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & tmpDelName)
                        Catch ex As Exception
                            ' Err.Description carries the failure from File.Delete; the export
                            ' stops before any file is written.
                            MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    End If
                Next
                Exit For
            End If
        Next

        msMenu.Enabled = False
        pnlView0.Enabled = False

        ' The maximum is the row count plus one, while the bar advances once per real group row.
        ResettsProgressBar("エクスポート中...", dgvResultGroup.Rows.Count + 1)

        '各ファイル名をキーとしたインサートクエリリストの作成
        For Each drData As DataGridViewRow In dgvResultGroup.Rows
            If drData.IsNewRow Then
                Continue For
            End If

            ' The new-row placeholder is always last, so skipping it keeps drData.Index aligned
            ' with the positions in listFile.
            Dim tmpFileName As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & listFile(drData.Index)
            '作成クエリを格納するリストの宣言
            Dim tmpQueryList As New List(Of String)

            'SQLエンジン用のDataTableを作成用のDataTableを代入
            Dim tmpTableIndividual As DataTable = CType(dgvResultIndividual.DataSource, BindingSource).DataSource

            'ファイル名キーに該当する個人結果の取得
            Dim drDataIndividualList() As DataRow = tmpTableIndividual.Select("所属ID = " & drData.Cells("所属ID").Value.ToString)

            'CREATE文の作成
            Dim tmpColumn As String = ""
            ' The outer index walks display positions and the inner loop finds the column at that
            ' position, so the sheet columns follow the on-screen order; hidden columns are
            ' skipped and every column is declared as String.
            For intColumn As Integer = 0 To dgvResultIndividual.Columns.Count - 1
                For Each cell As DataGridViewColumn In dgvResultIndividual.Columns
                    If intColumn = cell.DisplayIndex Then
                        If cell.Visible = False Then
                            Continue For
                        End If
                        If tmpColumn <> "" Then
                            tmpColumn &= ", "
                        End If
                        tmpColumn &= "[" & cell.HeaderText.Replace(".", "．") & "] String"
                    End If
                Next

            Next

            tmpQueryList.Add("CREATE TABLE 個人 (" & tmpColumn & ")")
            ' Removing " String" turns the CREATE column list into the column list reused by each
            ' INSERT.
            tmpColumn = tmpColumn.Replace(" String", "")

            For Each drDataIndividual As DataRow In drDataIndividualList
                Dim tmpValue As String = ""
                For intColumn As Integer = 0 To dgvResultIndividual.Columns.Count - 1
                    For Each cell As DataGridViewColumn In dgvResultIndividual.Columns
                        If intColumn = cell.DisplayIndex Then
                            If cell.Visible = False Then
                                Continue For
                            End If
                            If tmpValue <> "" Then
                                tmpValue &= ", "
                            End If
                            ' Columns whose names are numbers hold numeric results and are
                            ' reformatted, e.g. 1234.5 becomes '1,234.50'; a DBNull there becomes
                            ' an empty quoted string.
                            If ModuleMain.IsInteger(cell.Name) Then
                                If Not drDataIndividual.Item(cell.Index) Is DBNull.Value Then
                                    tmpValue &= "'" & Single.Parse(CStr(drDataIndividual.Item(cell.Index))).ToString("#,#0,00.00") & "'"
                                Else
                                    tmpValue &= QuoteSqlText(drDataIndividual.Item(cell.Index))
                                End If
                            Else
                                tmpValue &= QuoteSqlText(drDataIndividual.Item(cell.Index))
                            End If
                        End If
                    Next
                Next

                ' One INSERT is built per individual row whose 所属ID matches this group.
                tmpQueryList.Add("INSERT INTO 個人 (" & tmpColumn & ") VALUES (" & tmpValue & ")")
            Next

            '団体表示がある場合
            If Not scResultView2.Panel2Collapsed Then

                ' The team sheet is built only when the team panel is expanded, and its columns
                ' follow collection order rather than display order.
                tmpTableIndividual = CType(dgvResultTeam.DataSource, BindingSource).DataSource
                drDataIndividualList = tmpTableIndividual.Select("所属ID = " & drData.Cells("所属ID").Value.ToString)

                tmpColumn = ""
                For Each dgcData As DataGridViewColumn In dgvResultTeam.Columns
                    If Not dgcData.Visible Then
                        Continue For
                    End If

                    If tmpColumn <> "" Then
                        tmpColumn &= ", "
                    End If

                    tmpColumn &= "[" & dgcData.HeaderText.Replace(".", "．") & "] String"
                Next

                tmpQueryList.Add("CREATE TABLE 団体 (" & tmpColumn & ")")
                tmpColumn = tmpColumn.Replace(" String", "")

                For Each drDataIndividual As DataRow In drDataIndividualList
                    Dim tmpValue As String = ""
                    For Each dgcData As DataGridViewColumn In dgvResultTeam.Columns
                        If Not dgcData.Visible Then
                            Continue For
                        End If

                        If tmpValue <> "" Then
                            tmpValue &= ", "
                        End If

                        ' Only the 記録 column gets the numeric formatting here; a DBNull 記録 falls
                        ' through to the later branches.
                        If dgcData.Name = "記録" AndAlso Not drDataIndividual.Item(dgcData.Index) Is DBNull.Value Then
                            tmpValue &= "'" & Single.Parse(CStr(drDataIndividual.Item(dgcData.Index))).ToString("#,#0,00.00") & "'"
                        ElseIf ModuleMain.IsInteger(dgcData.Name) Then
                            Dim tmpFullName As String = ""
                            If Not drDataIndividual.Item(dgcData.Name & "ID") Is DBNull.Value Then
                                'ファイル名キーに該当する個人結果の取得
                                Dim tmpTableIndividual2 As DataTable = CType(dgvResultIndividual.DataSource, BindingSource).DataSource
                                ' The name is looked up in the whole individual table, not only in
                                ' this group's rows.
                                tmpFullName = tmpTableIndividual2.Select("選手ID = " & drDataIndividual.Item(dgcData.Name & "ID"))(0).Item("氏名")
                            End If
                            tmpValue &= QuoteSqlText(tmpFullName)
                        Else
                            tmpValue &= QuoteSqlText(drDataIndividual.Item(dgcData.Index))
                        End If
                    Next

                    tmpQueryList.Add("INSERT INTO 団体 (" & tmpColumn & ") VALUES (" & tmpValue & ")")
                Next
            End If

            tsProgressBar.Value = tsProgressBar.Value + 1
            ' DoEvents lets the progress bar repaint between files while the disabled menu and
            ' panel keep other actions from starting.
            Application.DoEvents()

            'インポート用ファイルを作成
            If Not FileExport(tmpQueryList, tmpFileName) Then
                MessageBox.Show("エクスポートに失敗しました。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
                msMenu.Enabled = True
                pnlView0.Enabled = True
                ResettsProgressBar("", 1)
                Exit Sub
            End If

            ' Each COM object gets its own variable so that the Finally block can release every
            ' one explicitly.
            Dim excelApp As Microsoft.Office.Interop.Excel.Application = Nothing
            Dim excelBooks As Microsoft.Office.Interop.Excel.Workbooks = Nothing
            Dim excelBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
            Dim excelSheets As Microsoft.Office.Interop.Excel.Sheets = Nothing
            Dim excelSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
            Dim excelCell As Microsoft.Office.Interop.Excel.Range = Nothing
            Dim excelCellValue As Object = Nothing

            Try
                '開いたExcelで列幅をセット
                excelApp = New Microsoft.Office.Interop.Excel.Application
                excelBooks = excelApp.Workbooks
                excelBook = excelBooks.Open(tmpFileName)
                excelSheets = excelBook.Worksheets

                ' A sheet named 個人 takes widths from the individual grid; any other sheet takes
                ' them from the team grid.
                For Each excelSheet In excelSheets
                    Dim intColumn As Integer = 1
                    Dim tmpDataGridView As DataGridViewEX
                    If excelSheet.Name = "個人" Then
                        tmpDataGridView = dgvResultIndividual
                    Else
                        tmpDataGridView = dgvResultTeam
                    End If

                    excelCell = excelSheet.Columns

                    ' intColumn is the 1-based Excel column and advances only for visible grid
                    ' columns, so the nth visible grid column maps to sheet column n, as it was
                    ' written.
                    For intColumn2 As Integer = 0 To tmpDataGridView.Columns.Count - 1
                        ' The 個人 sheet was written in display order, the team sheet in collection order.
                        Dim cell As DataGridViewColumn = If(tmpDataGridView Is dgvResultIndividual, tmpDataGridView.GetColumnFromDisplayIndex(intColumn2), tmpDataGridView.Columns(intColumn2))
                        If Not cell.Visible Then
                            Continue For
                        End If

                        excelCellValue = excelCell(intColumn, Reflection.Missing.Value)
                        ' Grid pixel width divided by 6 becomes the Excel width, e.g. 120 pixels
                        ' gives 20.
                        excelCellValue.ColumnWidth = (cell.Width / 6)
                        ' Each column range is released as soon as its width is set, so no
                        ' reference builds up inside the loop.
                        Runtime.InteropServices.Marshal.FinalReleaseComObject(excelCellValue)
                        excelCellValue = Nothing

                        intColumn += 1
                    Next

                    Runtime.InteropServices.Marshal.FinalReleaseComObject(excelCell)
                    excelCell = Nothing
                    ' Released objects are set to Nothing so the Finally block does not release
                    ' them again.
                    Runtime.InteropServices.Marshal.FinalReleaseComObject(excelSheet)
                    excelSheet = Nothing
                Next

                ' Alerts are turned off so Save cannot stop on an Excel dialog.
                excelApp.DisplayAlerts = False
                excelBook.Save()
            Catch
                msMenu.Enabled = True
                pnlView0.Enabled = True
                ResettsProgressBar("", 1)
                Throw
            Finally
                ' Excel is told to quit before its references are released.
                If Not excelApp Is Nothing Then
                    excelApp.Quit()
                End If
                If Not excelCellValue Is Nothing Then
                    Runtime.InteropServices.Marshal.FinalReleaseComObject(excelCellValue)
                End If
                If Not excelCell Is Nothing Then
                    Runtime.InteropServices.Marshal.FinalReleaseComObject(excelCell)
                End If
                If Not excelSheet Is Nothing Then
                    Runtime.InteropServices.Marshal.FinalReleaseComObject(excelSheet)
                End If
                If Not excelSheets Is Nothing Then
                    Runtime.InteropServices.Marshal.FinalReleaseComObject(excelSheets)
                End If
                If Not excelBook Is Nothing Then
                    Runtime.InteropServices.Marshal.FinalReleaseComObject(excelBook)
                End If
                If Not excelBooks Is Nothing Then
                    Runtime.InteropServices.Marshal.FinalReleaseComObject(excelBooks)
                End If
                If Not excelApp Is Nothing Then
                    Runtime.InteropServices.Marshal.FinalReleaseComObject(excelApp)
                End If
            End Try
        Next

        ' Reached only after every group's file has been written and resized.
        MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)
        msMenu.Enabled = True
        pnlView0.Enabled = True
        ResettsProgressBar("", 1)
    End Sub

    ''' <summary>
    ''' Loads the team view only when the panel becomes visible and the grid has no data source yet;
    ''' ResetView4 clears the source so the next showing reloads it.
    ''' </summary>
    Private Sub pnlView4_VisibleChanged(sender As Object, e As EventArgs) Handles pnlView4.VisibleChanged
        If Not pnlView4.Visible Then
            Exit Sub
        End If

        If dgvTeamView.DataSource IsNot Nothing Then
            Exit Sub
        End If

        ' Tag False keeps dgvTeamView_ColumnWidthChanged from saving widths while columns are
        ' created and sized; it is set back to True at the end.
        dgvTeamView.Tag = False

        'DatagridViewに表示するリストを取得
        dgvTeamView.DataSource = ModuleMain.GetTableFromSQL(GetSQL_TeamView)

        'DatagridViewの列数を取得
        Dim dtProgram As DataTable = ModuleMain.GetTableFromSQL(GetSQL_Program)

        'プログラム列をDatagridviewに追加
        SetDataGridViewColumnTeamView(dtProgram)

        ' Stored widths come from 列幅1 in 印刷マスタ for the screen id mapped from the current view
        ' selection.
        SetColumnWidthFromSettings(dgvTeamView, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & ModuleMain.VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))

        dgvTeamView.Tag = True
    End Sub

    Private Sub dgvTeamView_ColumnWidthChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvTeamView.ColumnWidthChanged
        ' Width changes are saved only once setup has finished.
        If Not dgvTeamView.Tag Then
            Exit Sub
        End If

        SetColumnWidthToSettings(CType(sender, DataGridView))
    End Sub

    ''' <summary>
    ''' Clearing the data source as well as the columns makes pnlView4_VisibleChanged rebuild the
    ''' grid on its next showing.
    ''' </summary>
    Private Sub ResetView4()
        '結果表示を初期化
        dgvTeamView.DataSource = Nothing
        dgvTeamView.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Columns named by a number are program columns and take the header "number name" from the
    ''' matching プログラムNO row, e.g. column "3" shows "3" followed by its プログラム. The three total
    ''' columns are also shown, and any other column except 所属 is hidden. Tag True marks the columns
    ''' SetmiViewTeam offers as toggles, and a null cell in those columns displays "0".
    ''' </summary>
    Private Sub SetDataGridViewColumnTeamView(ByVal Table As DataTable)
        For Each col As DataGridViewColumn In dgvTeamView.Columns
            If ModuleMain.IsInteger(col.Name) Then
                Dim dtDataTable As DataRow() = Table.Select("プログラムNO = " & col.Name)
                col.HeaderText = dtDataTable(0).Item("プログラムNO") & " " & dtDataTable(0).Item("プログラム")
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.Width = 80
                col.DefaultCellStyle.NullValue = "0"
                col.Tag = True
            Else
                Select Case col.Name
                    Case "所属"
                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        col.SortMode = DataGridViewColumnSortMode.NotSortable
                        col.Width = 160
                        col.Tag = False
                    Case "女子総合", "男子総合", "男女総合"
                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        col.Width = 80
                        col.DefaultCellStyle.NullValue = "0"
                        col.Tag = True
                    Case Else
                        col.Visible = False
                        col.Tag = False
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one checkbox per Tag True column in display order, checked to match the column's
    ''' visibility. Its Tag holds "gridName,columnName" for chkView_CheckedChanged. A final "すべて表示"
    ''' box, with Tag True, is wired to chkViewAll_Click.
    ''' </summary>
    Private Sub SetmiViewTeam()
        For intColumn As Integer = 0 To dgvTeamView.Columns.Count - 1
            For Each cell As DataGridViewColumn In dgvTeamView.Columns
                If intColumn = cell.DisplayIndex Then
                    If Not cell.Tag Then
                        Continue For
                    End If

                    Dim tmpCheckBox As New CheckBox
                    tmpCheckBox.Text = cell.HeaderText
                    tmpCheckBox.Tag = dgvTeamView.Name & "," & cell.Name
                    tmpCheckBox.Checked = cell.Visible
                    tmpCheckBox.Dock = DockStyle.Left
                    tmpCheckBox.AutoSize = True
                    tmpCheckBox.AutoEllipsis = True
                    AddHandler tmpCheckBox.CheckedChanged, AddressOf Me.chkView_CheckedChanged
                    Me.tlpMenuView.Controls.Add(tmpCheckBox)

                End If
            Next
        Next

        Dim tmpchk As New CheckBox
        tmpchk.Text = "すべて表示"
        tmpchk.Tag = True
        tmpchk.Dock = DockStyle.Left
        tmpchk.AutoSize = True
        tmpchk.AutoEllipsis = True
        AddHandler tmpchk.Click, AddressOf Me.chkViewAll_Click
        Me.tlpMenuView.Controls.Add(tmpchk)
    End Sub

    ''' <summary>
    ''' Wraps a value as an SQL text literal, doubling embedded quotes, e.g. O'Neil becomes
    ''' 'O''Neil'; Nothing and DBNull both become ''.
    ''' </summary>
    Private Function QuoteSqlText(ByVal value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return "''"
        End If
        Return "'" & CStr(value).Replace("'", "''") & "'"
    End Function

End Class
