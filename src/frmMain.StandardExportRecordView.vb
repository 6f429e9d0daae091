' Exports the standard view to an Excel file on the desktop and drives the record grid on view 8.
' The export turns the visible grid columns into CREATE TABLE and INSERT statements, hands them to
' FileExport, then reopens the file through Excel interop to copy the grid's column widths. The
' record grid is built once, the first time its panel is shown, and dgvRecord.Tag acts as a shared
' flag that blocks saving column widths until that build ends. The other handlers limit which
' cells can be edited, commit checkbox edits at once and rebuild the views, draw repeated 性別/種目
' values as merged cells, and convert and check edited values. With Option Strict Off, the
' implicit casts and the late-bound ColumnWidth call compile.
Option Strict Off
Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "独自処理-FILE-エクスポート-STANDARDの場合"
    ''' <summary>
    ''' All of the work runs in one pass: check for rows, confirm the file name, replace any
    ''' existing file, build the SQL, write the file, fix the widths, and show the result. Only the
    ''' individual grid is checked for rows, so an empty team grid does not stop the export.
    ''' </summary>
    Private Sub FileExportStandard()
        '選択されたレコードが0件かをチェックする
        If dgvStandardIndividual.Rows.Count = 0 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' For example, if strFileCompName is "大会" and the view combo shows "標準", the file is named
        ' "大会 - 標準.xls".
        Dim strFileName As String = strFileCompName & " - " & tscbSelectView.Text & ".xls"
        If MessageBox.Show("以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbCrLf & vbCrLf & strFileName, "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Exit Sub
        Dim strFilePath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\" & strFileName

        '既にファイルがある場合は確認メッセージを表示する
        If File.Exists(strFilePath) Then
            If MessageBox.Show(strFileName & " は既に存在します。" & vbCrLf & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Exit Sub
            Try
                ' The old file is deleted before anything else so that FileExport writes a new
                ' file. If the delete throws, for example because the file is open, the export
                ' stops before the UI is disabled.
                File.Delete(strFilePath)
            Catch ex As Exception
                MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        'メニューとメインパネルを使用不可にする
        msMenu.Enabled = False
        ' The menu and panel stay disabled until the end of the method. The Excel catch block also
        ' re-enables them before it rethrows.
        pnlView0.Enabled = False

        '進捗バーを再設定する
        Call ResettsProgressBar("エクスポート中...", 2)

        'エクスポート処理を実行する
        Dim sql As New List(Of String)

        '個人のINSERT文を生成する
        Dim dt As DataTable = dgvStandardIndividual.DataSource
        ' The table is defined from the visible columns in Columns collection order. Every field
        ' is typed String, so numbers are written as text. A header such as "A.B" becomes "[A．B]".
        Dim strFields As String = ""
        For Each dgvcol As DataGridViewColumn In dgvStandardIndividual.Columns
            If Not dgvcol.Visible Then Continue For
            If strFields <> "" Then strFields &= ", "
            strFields &= "[" & dgvcol.HeaderText.Replace(".", "．") & "] String"
        Next
        sql.Add("CREATE TABLE [個人] (" & strFields & ")")
        ' Stripping " String" turns "[A] String, [B] String" into "[A], [B]", which is reused as
        ' the INSERT column list.
        strFields = strFields.Replace(" String", "")
        For Each row As DataRow In dt.Rows
            Dim strInsFields As String = ""
            For Each dgvcol As DataGridViewColumn In dgvStandardIndividual.Columns
                If Not dgvcol.Visible Then Continue For
                If strInsFields <> "" Then strInsFields &= ", "
                ' A column whose name passes IsInteger and whose value is not null is parsed as
                ' Single and grouped by the format. For example, 12345.6 is written as
                ' '12,345.60'.
                If IsInteger(dgvcol.Name) AndAlso row.Item(dgvcol.Name) IsNot DBNull.Value Then
                    strInsFields &= "'" & Single.Parse(row.Item(dgvcol.Name)).ToString("#,#0,00.00") & "'"
                Else
                    ' The DataTable is read by the grid column's index, so this relies on grid
                    ' columns lining up with the table's columns. Null becomes '' and quotes are
                    ' doubled, so O'Neil is written as 'O''Neil'.
                    strInsFields &= "'" & Convert.ToString(row.Item(dgvcol.Index)).Replace("'", "''") & "'"
                End If
            Next
            ' One INSERT is made for each DataRow of the table, in table order, whatever sorting
            ' the grid shows.
            sql.Add("INSERT INTO [個人] (" & strFields & ") VALUES (" & strInsFields & ")")
        Next

        '団体のINSERT文を生成する
        If Not scStandard.Panel2Collapsed Then
            ' The team table is exported only when the splitter's lower panel is showing. It uses
            ' the same column and value rules as the individual table.
            dt = dgvStandardTeam.DataSource
            strFields = ""
            For Each dgvcol As DataGridViewColumn In dgvStandardTeam.Columns
                If Not dgvcol.Visible Then Continue For
                If strFields <> "" Then strFields &= ", "
                strFields &= "[" & dgvcol.HeaderText.Replace(".", "．") & "] String"
            Next
            sql.Add("CREATE TABLE [団体] (" & strFields & ")")
            strFields = strFields.Replace(" String", "")
            For Each row As DataRow In dt.Rows
                Dim strInsFields As String = ""
                For Each dgvcol As DataGridViewColumn In dgvStandardTeam.Columns
                    If Not dgvcol.Visible Then Continue For
                    If strInsFields <> "" Then strInsFields &= ", "
                    If IsInteger(dgvcol.Name) AndAlso row.Item(dgvcol.Name) IsNot DBNull.Value Then
                        strInsFields &= "'" & Single.Parse(row.Item(dgvcol.Name)).ToString("#,#0,00.00") & "'"
                    Else
                        strInsFields &= "'" & Convert.ToString(row.Item(dgvcol.Index)).Replace("'", "''") & "'"
                    End If
                Next
                sql.Add("INSERT INTO [団体] (" & strFields & ") VALUES (" & strInsFields & ")")
            Next
        End If

        ' This is the first progress step. DoEvents lets the bar repaint while the form is
        ' disabled.
        tsProgressBar.Value += 1
        Application.DoEvents()

        'ファイルエクスポート処理を実行する
        If FileExport(sql, strFilePath) Then
            'エクセルの見栄え調整
            Dim xlApp As Excel.Application = Nothing
            ' Each COM object is held in its own variable so that the Finally block can release
            ' any object that is still set.
            Dim xlWorkbooks As Excel.Workbooks = Nothing
            Dim xlWorkbook As Excel.Workbook = Nothing
            Dim xlSheets As Excel.Sheets = Nothing
            Dim xlSheet As Excel.Worksheet = Nothing
            Dim xlRange As Excel.Range = Nothing
            Dim xlObj As Object = Nothing
            Try
                xlApp = New Excel.Application
                xlWorkbooks = xlApp.Workbooks
                xlWorkbook = xlWorkbooks.Open(strFilePath)
                xlSheets = xlWorkbook.Worksheets
                ' A sheet named "個人" takes its widths from the individual grid, and any other
                ' sheet takes them from the team grid.
                For Each xlSheet In xlSheets
                    Dim c As Integer = 1
                    Dim dgv As DataGridViewEX
                    If xlSheet.Name = "個人" Then
                        dgv = dgvStandardIndividual
                    Else
                        dgv = dgvStandardTeam
                    End If
                    xlRange = xlSheet.Columns
                    For i As Integer = 0 To dgv.Columns.Count - 1
                        ' Columns are walked in display order, and hidden ones are skipped, so
                        ' that the c-th visible column lines up with sheet column c.
                        Dim col As DataGridViewColumn = dgv.GetColumnFromDisplayIndex(i)
                        If Not col.Visible Then Continue For
                        xlObj = xlRange(c)
                        ' Pixel width is divided by 6 to get Excel's width units. For example, a
                        ' 120 px column gets a ColumnWidth of 20.
                        xlObj.ColumnWidth = col.Width / 6
                        ' Each column object is released at once and set to Nothing, so the
                        ' Finally block does not release it a second time.
                        Runtime.InteropServices.Marshal.FinalReleaseComObject(xlObj)
                        xlObj = Nothing
                        c += 1
                    Next
                    Runtime.InteropServices.Marshal.FinalReleaseComObject(xlRange)
                    xlRange = Nothing
                    Runtime.InteropServices.Marshal.FinalReleaseComObject(xlSheet)
                    xlSheet = Nothing
                Next
                ' Alerts are turned off so that saving the .xls file does not wait on an Excel
                ' dialog.
                xlApp.DisplayAlerts = False
                xlWorkbook.Save()
            Catch
                ' On any interop error the UI and progress bar are restored here because the
                ' rethrow skips the code after the Try. The completion message is not shown.
                msMenu.Enabled = True
                pnlView0.Enabled = True
                Call ResettsProgressBar("", 1)
                Throw
            Finally
                ' Excel is told to quit before the references are released, so no instance is left
                ' running behind the form.
                If Not xlApp Is Nothing Then xlApp.Quit()
                If Not xlObj Is Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlObj)
                If Not xlRange Is Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlRange)
                If Not xlSheet Is Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlSheet)
                If Not xlSheets Is Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlSheets)
                If Not xlWorkbook Is Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWorkbook)
                If Not xlWorkbooks Is Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWorkbooks)
                If Not xlApp Is Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlApp)
            End Try
            ' This message is reached only after FileExport returned True and the width step
            ' finished without throwing.
            MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)
        Else
            ' If FileExport returns False, Excel is never opened.
            MessageBox.Show("エクスポートに失敗しました。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        'メニューとメインパネルを使用可能にする
        msMenu.Enabled = True
        pnlView0.Enabled = True

        '進捗バーをクリアする
        Call ResettsProgressBar("", 1)
    End Sub
#End Region

#Region "独自処理-CONTROL-VIEW8"
#Region "CREATE"
    ''' <summary>
    ''' The handler runs on every visibility change, but it builds the grid only while DataSource is
    ''' Nothing. Later showings keep the grid as it is.
    ''' </summary>
    Private Sub pnlView8_VisibleChanged(sender As Object, e As EventArgs) Handles pnlView8.VisibleChanged
        'パネルが可視状態でない場合は終了する
        If Not pnlView8.Visible Then Exit Sub
        'DGC-記録の初期化
        If dgvRecord.DataSource IsNot Nothing Then Exit Sub
        'DGC-記録の初期化の初期化中はセル/列の幅の変更に関する処理を行わない
        dgvRecord.Tag = False
        'DGC-記録のデータを作成する
        Dim dtRecord As DataTable = GetRecordTable()
        'DGC-記録の内容をセットする
        dgvRecord.DataSource = dtRecord
        'DGC-記録の列を追加する
        Dim dgvdtColumn As New DataGridViewDateTimePickerColumn
        ' The date column is set up as a DateTimePicker column named "日付", then the remaining
        ' record columns are configured.
        dgvRecord.SetDataGridViewCustomColumn(dgvdtColumn, "日付")
        SetDataGridViewColumnRecord()
        'DGC-記録で初期化するセルのスタイルをレコードの内容に応じて設定する
        For i As Integer = 0 To dgvRecord.Rows.Count - 1
            ' Each row is styled by CheckRecordError. The 記録 column is then frozen, saved widths
            ' are applied, and only after that is Tag set to True.
            CheckRecordError(i)
        Next
        '列を固定する
        dgvRecord.Columns.Item("記録").Frozen = True
        '列幅をシステム設定に従ってセットする
        SetColumnWidthFromSettings(dgvRecord, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))
        'DGC-記録の初期化の終了宣言
        dgvRecord.Tag = True
        'コンテキストメニューを指定する
        dgvRecord.ContextMenuStrip = cmsMenuRecord
    End Sub
#End Region
#End Region

#Region "独自処理-DATAGRIDVIEW-DGV-RECORD-EVENT"
#Region "列幅の変更"
    ''' <summary>
    ''' CBool(Nothing) is False, so width changes are also ignored before the panel has ever been
    ''' shown. Only changes made after setup are saved to settings.
    ''' </summary>
    Private Sub dgvRecord_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvRecord.ColumnWidthChanged
        'DGC-記録の初期化中は処理を行わない
        If Not CBool(dgvRecord.Tag) Then Exit Sub
        'DGC-記録の初期化完了後に変更された場合は処理を行う
        Dim dgv As DataGridView = sender
        SetColumnWidthToSettings(dgv)
    End Sub
#End Region
#Region "セル編集時の抑止設定"
    Private Sub dgvRecord_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvRecord.CellBeginEdit
        ' In a row whose カテゴリ is 1, only the 無効 column can be edited. The row is taken from
        ' CurrentRow, not from e.RowIndex.
        e.Cancel = dgvRecord.CurrentRow.Cells("カテゴリ").Value = 1 AndAlso dgvRecord.Columns(e.ColumnIndex).Name <> "無効"
    End Sub
#End Region

#Region "CheckBoxの編集をコミットする指定"
    ''' <summary>
    ''' A checkbox edit normally commits only when the cell loses focus. Committing while the cell
    ''' is dirty fires CellValueChanged as soon as the box is clicked.
    ''' </summary>
    Private Sub dgvRecord_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvRecord.CurrentCellDirtyStateChanged
        If dgvRecord.Columns(dgvRecord.CurrentCell.ColumnIndex).Name = "無効" Then
            If dgvRecord.IsCurrentCellDirty Then
                dgvRecord.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub
#End Region
#Region "CheckBoxの変更後処理"
    Private Sub dgvRecord_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRecord.CellValueChanged
        '選択中の行がない場合は終了する
        If dgvRecord.CurrentRow Is Nothing Then Exit Sub

        '列名による制御
        If dgvRecord.Columns(e.ColumnIndex).Name <> "無効" Then Exit Sub

        ' The message names the row by its 種目, 性別 and クラス values.
        Dim strMes As String = vbCrLf & vbCrLf & dgvRecord.CurrentRow.Cells("種目").Value & " " & dgvRecord.CurrentRow.Cells("性別").Value & " " & dgvRecord.CurrentRow.Cells("クラス").Value.ToString
        ' A null or False 無効 value counts as included in the records.
        If dgvRecord.CurrentRow.Cells("無効").Value IsNot DBNull.Value AndAlso CBool(dgvRecord.CurrentRow.Cells("無効").Value) Then
            strMes = "以下の種目を大会記録の対象種目から除外しました。" & strMes
        Else
            strMes = "以下の種目を大会記録の対象種目として設定しました。" & strMes
        End If

        '現在の行と列のインデックスを退避する
        Dim idxRow As Integer = dgvRecord.FirstDisplayedScrollingRowIndex
        ' Scroll position, current row and view selection are saved because the ResetView calls
        ' below rebuild the views.
        Dim idxCurRow As Integer = dgvRecord.CurrentRow.Index
        Dim idxCB As Integer = tscbSelectView.SelectedIndex

        'コンボボックスのインデックスを初期化する
        tscbSelectView.SelectedIndex = -1

        ' The combo is set to -1 before these resets and to the saved index after them, so the
        ' same view is selected again.
        ResetView1()
        ResetView2()
        ResetView8()
        ResetView9()

        'コンボボックスのインデックスを復元する
        tscbSelectView.SelectedIndex = idxCB

        '現在の行を設定する
        dgvRecord.CurrentCell = dgvRecord.Rows(idxCurRow).Cells("無効")

        '行のインデックスを再設定する
        dgvRecord.FirstDisplayedScrollingRowIndex = idxRow

        ' The message is shown after the row and scroll position are restored, so the user still
        ' sees the row that was changed.
        Call MessageBox.Show(strMes, "大会記録", MessageBoxButtons.OK)
    End Sub
#End Region

#Region "書式設定"
    ''' <summary>
    ''' In the 性別 and 種目 columns, text is drawn only where a value starts, so runs of equal values
    ''' look like one merged cell. Every cell is painted here and e.Handled is set, which skips
    ''' default painting.
    ''' </summary>
    Private Sub dgvRecord_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvRecord.CellPainting
        ' RowHeader と ColumnHeader は非表示にする
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub

        'データグリッドビューを取得する
        Dim dgv As DataGridView = sender

        If dgv.Columns(e.ColumnIndex).Name = "性別" OrElse dgv.Columns(e.ColumnIndex).Name = "種目" Then
            ' The full cell is drawn on the first row or when the value differs from the row
            ' above. It is also drawn when the value matches the row above but the column to the
            ' left changed, so a run restarts under a new group.
            If e.RowIndex = 0 OrElse e.Value <> dgv.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value Then '先頭行 OrElse 上行と値が異なる
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            ElseIf e.ColumnIndex <> 0 AndAlso e.Value = dgv.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value AndAlso dgv.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value.ToString <> dgv.Rows(e.RowIndex - 1).Cells(e.ColumnIndex - 1).Value Then
                '上行と値が同じ &&左行とは異なる場合にセル描画
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Else
                '上記の場合以外に背景のみ描画
                e.Paint(e.ClipBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)
            End If
            ' When the row below has the same value, the bottom border is painted over in the back
            ' color. For example, with 男, 男, 女 in 性別, the first two cells read as one 男 cell.
            If e.RowIndex < dgv.Rows.Count - 1 AndAlso e.Value = dgv.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Value Then
                'セルの下に線を描画
                Using p As New Pen(e.CellStyle.BackColor)
                    e.Graphics.DrawLine(p, New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1), New Point(e.CellBounds.Right - 2, e.CellBounds.Bottom - 1))
                End Using
            End If
        Else
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
        End If

        ' Where 性別 changes in the next row, a 2 px black line is drawn under every cell of this
        ' row, which separates the groups across the whole grid.
        If e.RowIndex < dgv.Rows.Count - 1 AndAlso dgv.Rows(e.RowIndex).Cells("性別").Value <> dgv.Rows(e.RowIndex + 1).Cells("性別").Value Then
            'セルの下に線を描画
            Using p As New Pen(Color.Black, 2)
                e.Graphics.DrawLine(p, New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1), New Point(e.CellBounds.Right, e.CellBounds.Bottom - 1))
            End Using
        End If

        'セルの描画が完了したことを知らせる
        e.Handled = True
    End Sub
#End Region
#Region "CHECK"
    ''' <summary>
    ''' Cells that were not edited are skipped. The third argument is True when the current column
    ''' uses the "#,#0,00.00" format, so the value is converted and checked as a number.
    ''' </summary>
    Private Sub dgvRecord_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvRecord.CellValidating
        'データグリッドビューを取得する
        Dim dgv As DataGridView = sender

        '値が変更されていない場合は処理を終了する
        If dgv.IsCurrentCellDirty = False Then Exit Sub

        '表示値をデータベース格納値に変換する
        Dim value As String = GetDatabaseValue(e.FormattedValue, dgv.Columns(e.ColumnIndex).Name, dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00")
        'ルールチェックを行う
        Dim msg As String = CheckError(dgv.Columns(e.ColumnIndex).Name, value, CStr(dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format) = "#,#0,00.00")
        'エラーがある場合はエラーメッセージを表示する/ない場合は継続する
        If msg <> "" Then
            MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Cancelling keeps the user in the cell until CheckError returns an empty message.
            e.Cancel = True
        Else
        End If
    End Sub
    ''' <summary>
    ''' The same conversion as validation is applied to the value that will be stored.
    ''' ParsingApplied stops the grid from parsing it again.
    ''' </summary>
    Private Sub dgvRecord_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgvRecord.CellParsing
        'データグリッドビューを取得する
        Dim dgv As DataGridView = sender

        '表示値をデータベース格納値に変換する
        e.Value = GetDatabaseValue(e.Value, dgv.Columns(e.ColumnIndex).Name, CStr(dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format) = "#,#0,00.00")
        '型を整える
        If e.Value.ToString = "" Then
            ' A cleared cell is stored as null rather than as an empty string. Non-empty values in
            ' number-formatted columns are stored as Single.
            e.Value = DBNull.Value
        Else
            If CStr(dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format) = "#,#0,00.00" Then
                e.Value = Convert.ToSingle(e.Value)
            End If
        End If

        e.ParsingApplied = True
    End Sub
    ''' <summary>
    ''' This handler returns without setting Cancel in every case, so it never blocks the user from
    ''' leaving a row.
    ''' </summary>
    Private Sub dgvRecord_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvRecord.RowValidating
        Dim dgv As DataGridView = sender

        'データグリッドビューが未初期化の場合はスルー
        If dgv.DataSource Is Nothing Then Exit Sub

        '値が変更されていない場合は処理を終了する
        If dgv.IsCurrentRowDirty = False Then Exit Sub
    End Sub
#End Region
#End Region

End Class
