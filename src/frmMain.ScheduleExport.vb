' Exports the schedule grid to an .xls file on the desktop and recalculates planned start times.
' FileExportSchedule turns each date listed in dgvSchedule into a CREATE TABLE plus INSERT
' statements over the visible dgvScheduleView columns, then hands them to FileExport. After that
' it reopens the file in Excel to copy the grid's column widths. SetSchedule walks a DataTable of
' programs in order, advancing a clock by event time times heat count, and writes changed rows
' back to プログラムNOマスタ.
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "スケジュール一覧"

    Private Sub FileExportSchedule()

        '▼エクスポートするデータがあるか確認
        If dgvScheduleView.Rows.Count = 0 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '▼エクスポート先のファイルパスを作成
        Dim strFileName As String = strFileCompName & " - " & tscbSelectView.Text & ".xls"
        If MessageBox.Show("以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbCrLf & vbCrLf & strFileName, "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Exit Sub
        Dim strFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFileName

        '▼すでにあったら削除
        If File.Exists(strFilePath) Then
            If MessageBox.Show(strFileName & " は既に存在します。" & vbCrLf & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Exit Sub
            Try
                File.Delete(strFilePath)
            Catch ex As Exception
                MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        '▼メニューを使えなくする
        msMenu.Enabled = False
        pnlView0.Enabled = False
        ResettsProgressBar("エクスポート中...", 2)

        '▼エクスポート開始
        Dim lststrSQLPass As New List(Of String)

        '▼列名の作成
        For Each row As DataGridViewRow In dgvSchedule.Rows
            ' Each dgvSchedule row names one date and yields one table named by that date, while
            ' the source DataTable is the same on every pass.
            Dim Table As DataTable = DirectCast(DirectCast(dgvScheduleView.DataSource, BindingSource).DataSource, DataTable)

            Dim RowsSchedule As DataRow() = Table.Select("日付 = #" & row.Cells("日付").FormattedValue & "#")

            Dim strColumns As String = ""
            For Each Column As DataGridViewColumn In dgvScheduleView.Columns
                If Not Column.Visible Then Continue For
                If strColumns <> "" Then strColumns = strColumns & ", "
                strColumns = strColumns & "[" & Column.HeaderText.Replace(".", "．") & "] String"
            Next

            lststrSQLPass.Add("CREATE TABLE [" & row.Cells("日付").FormattedValue & "] (" & strColumns & ")")
            ' The same column list is reused for the INSERTs, so '[組] String, [名前] String' becomes
            ' '[組], [名前]'.
            strColumns = strColumns.Replace(" String", "")

            '▼データの作成
            For Each rowSchedule As DataRow In RowsSchedule

                Dim strData As String = ""
                For Each Column As DataGridViewColumn In dgvScheduleView.Columns
                    If Not Column.Visible Then Continue For
                    If strData <> "" Then strData = strData & ", "

                    If Column.Name = "予定時刻" Then
                        ' Values are read by grid column index, so this relies on the grid keeping
                        ' the DataTable's column order, and 予定時刻 keeps only hours and minutes.
                        strData = strData & "'" & CDate(rowSchedule(Column.Index)).ToString("HH:mm") & "'"
                    Else
                        ' Appending "" turns DBNull into an empty string, and doubling single
                        ' quotes keeps a value like it's inside the SQL literal.
                        strData = strData & "'" & CStr(rowSchedule(Column.Index) & "").Replace("'", "''") & "'"
                    End If

                Next
                lststrSQLPass.Add("INSERT INTO [" & row.Cells("日付").FormattedValue & "] (" & strColumns & ") VALUES (" & strData & ")")

            Next

        Next

        tsProgressBar.Value += 1
        Application.DoEvents()

        If FileExport(lststrSQLPass, strFilePath) Then

            '▼列幅の調整
            Dim xApplication As Microsoft.Office.Interop.Excel.Application = Nothing
            Dim xWorkbooks As Microsoft.Office.Interop.Excel.Workbooks = Nothing
            Dim xWorkBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
            Dim xSheets As Microsoft.Office.Interop.Excel.Sheets = Nothing
            Dim xWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
            Dim xRange As Microsoft.Office.Interop.Excel.Range = Nothing
            Dim xRange2 As Object = Nothing

            Try
                xApplication = New Microsoft.Office.Interop.Excel.Application()
                xWorkbooks = xApplication.Workbooks
                xWorkBook = xWorkbooks.Open(strFilePath)
                xSheets = xWorkBook.Worksheets

                For Each xWorkSheet In xSheets
                    Dim intColumnsCount As Integer = 1
                    xRange = xWorkSheet.Columns
                    ' Columns are walked in index order with the same visible-only filter as the
                    ' SQL, so Excel column n gets the width of the nth visible column in the SQL.
                    For i As Integer = 0 To dgvScheduleView.Columns.Count - 1
                        Dim col As DataGridViewColumn = dgvScheduleView.Columns(i)
                        If Not col.Visible Then Continue For
                        xRange2 = xRange(intColumnsCount)
                        ' Grid widths are divided by 6 to get Excel column widths, so a 120-pixel
                        ' grid column becomes width 20.
                        xRange2.ColumnWidth = col.Width / 6
                        ' Each COM object is released as soon as it has been used and its variable
                        ' is cleared, so the Finally block never releases it a second time.
                        FinalReleaseComObject(xRange2)
                        xRange2 = Nothing
                        intColumnsCount += 1
                    Next
                    FinalReleaseComObject(xRange)
                    xRange = Nothing
                    FinalReleaseComObject(xWorkSheet)
                    xWorkSheet = Nothing
                Next

                xApplication.DisplayAlerts = False
                xWorkBook.Save()
            Catch ex As Exception
                msMenu.Enabled = True
                pnlView0.Enabled = True
                ResettsProgressBar("", 1)
                ' The UI is restored before the rethrow, because the code after this block that
                ' normally re-enables it is skipped.
                Throw
            Finally
                ' Quit runs before the remaining references are released, and the Finally releases
                ' whichever objects an exception left held, in child-to-parent order.
                If xApplication IsNot Nothing Then xApplication.Quit()

                If xRange2 IsNot Nothing Then FinalReleaseComObject(xRange2)
                If xRange IsNot Nothing Then FinalReleaseComObject(xRange)
                If xWorkSheet IsNot Nothing Then FinalReleaseComObject(xWorkSheet)
                If xSheets IsNot Nothing Then FinalReleaseComObject(xSheets)
                If xWorkBook IsNot Nothing Then FinalReleaseComObject(xWorkBook)
                If xWorkbooks IsNot Nothing Then FinalReleaseComObject(xWorkbooks)
                If xApplication IsNot Nothing Then FinalReleaseComObject(xApplication)
            End Try



            MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)

        Else
            MessageBox.Show("エクスポートに失敗しました。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

        '▼メニューを使えるようにする
        msMenu.Enabled = True
        pnlView0.Enabled = True
        ResettsProgressBar("", 1)

    End Sub

    ''' <summary>
    ''' Table needs at least one row and must be ordered by date and program, since each row's time
    ''' continues from the row above.
    ''' </summary>
    Private Sub SetSchedule(ByVal Table As DataTable)

        Dim lststrSQLUpdate As New List(Of String)

        Dim dateView As Date

        '▼予定時刻がある場合は初期セット
        If Table.Rows(0)("予定時刻") Is DBNull.Value Then
            ' Without a stored start time, the first day begins at 10:00.
            dateView = CDate(Table.Rows(0)("日付")).AddHours(10)
        Else
            dateView = CDate(Table.Rows(0)("予定時刻"))
        End If

        '▼DataTableから各行ごと処理を行う
        For Each row As DataRow In Table.Rows

            '▼プログラムNO未設定の場合（昼など）
            If row("プログラムNO") Is DBNull.Value Then
                row("予定時刻") = dateView
                row.AcceptChanges()
                ' A row without プログラムNO, such as a break, gets the current clock time and ends the
                ' pass, so rows after it are left unchanged.
                Exit For
            End If

            '▼日付が同一でないor初行…スケジュールの再初期化
            If Table.Rows.IndexOf(row) = 0 OrElse Table.Rows(Table.Rows.IndexOf(row) - 1)("日付") <> row("日付") Then
                If Table.Rows(0)("予定時刻") Is DBNull.Value Then
                    dateView = CDate(row("日付")).AddHours(10)
                Else
                    dateView = CDate(CDate(row("日付")).ToString("yyyy/MM/dd") & " " & CDate(Table.Rows(0)("予定時刻")).ToString("HH:mm"))
                End If
            End If

            '▼競技時間が未設定の場合
            If row("競技時間") Is DBNull.Value Then

                '▼アルゴリズム
                If row("距離") <= 25 Then
                    row("競技時間") = 60
                ElseIf row("距離") <= 50 Then
                    row("競技時間") = 90
                ElseIf row("距離") <= 100 Then
                    row("競技時間") = 150
                Else
                    row("競技時間") = (row("距離") \ 50) * 60

                End If
            End If

            ' Only the time of day is compared, so a stored time is replaced when it differs from
            ' the clock.
            If row("予定時刻") Is DBNull.Value OrElse CDate(row("予定時刻")).ToString("HH:mm:ss") <> dateView.ToString("HH:mm:ss") Then row("予定時刻") = dateView

            ' The clock advances by seconds per heat times heats, so 150 × 4 gives 600 seconds, or
            ' 10 minutes.
            dateView = dateView.AddSeconds(row("競技時間") * row("組数"))

            ' Only rows that this pass left Modified are written back, and AcceptChanges then
            ' clears the mark.
            If row.RowState = DataRowState.Modified Then lststrSQLUpdate.Add("UPDATE プログラムNOマスタ SET 競技時間 = " & row("競技時間") & ", 予定時刻 = #" & CDate(row("予定時刻")).ToString("yyyy/MM/dd HH:mm:ss") & "# WHERE プログラムNO = " & row("プログラムNO") & ";")

            row.AcceptChanges()

        Next

        UpdateDatabase(lststrSQLUpdate)

    End Sub

#End Region

End Class
