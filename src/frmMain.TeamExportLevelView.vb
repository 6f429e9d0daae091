' Exports the team grid to an .xls file on the desktop and runs the level view panel. The export
' turns the visible columns and their formatted cell values into CREATE TABLE and INSERT
' statements and passes them to FileExport. It then opens the file through Excel interop to copy
' the grid's column widths. The level view loads on the first show of its panel, and choosing a
' row in dgvLevel filters dgvLevelView. The Tag values that SetDataGridViewColumnLevelView sets on
' each column are read by SetmiViewLevel, so the columns must be set up before the checkboxes are
' built.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop
Imports Spire.Pdf
Imports Spire.Pdf.Utilities

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pressing Cancel at either prompt exits with nothing written or deleted. When the export
    ''' runs, the menu and panel are disabled for the whole operation. They are enabled again after
    ''' success, after a FileExport failure, and before an Excel interop error is rethrown.
    ''' </summary>
    Private Sub FileExportTeam()

        '** エクスポート対象チェック **
        If dgvTeamView.Rows.Count = 0 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '** ファイル名生成 **
        Dim strFileName As String = strFileCompName & " - " & tscbSelectView.Text & ".xls"

        If MessageBox.Show("以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbCrLf & vbCrLf _
                            & strFileName, "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            Dim strFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFileName
            ' An existing file is deleted first, so FileExport writes into a new file. If the
            ' delete fails, its error is shown and the export stops.
            If IO.File.Exists(strFilePath) Then
                If MessageBox.Show(strFileName & " は既に存在します。" & vbCrLf & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                Else
                    Try
                        IO.File.Delete(strFilePath)
                    Catch ex As Exception
                        MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If
            End If

            msMenu.Enabled = False
            pnlView0.Enabled = False

            '** プログレスバー表示 **
            ResettsProgressBar("エクスポート中...", 2)

            Dim lstSql As New List(Of String)
            Dim strSqlInsertColumnName As String = ""

            '** 列名 **
            For Each clm As DataGridViewColumn In dgvTeamView.Columns
                If clm.Visible = False Then Continue For
                If strSqlInsertColumnName <> "" Then strSqlInsertColumnName += ", "
                strSqlInsertColumnName += "[" & clm.HeaderText.Replace(".", "．") & "] String"
            Next

            ' The selected view text is used as the table name. Removing " String" afterwards
            ' turns the same text into the INSERT column list, e.g. "[No．], [氏名]".
            lstSql.Add("CREATE TABLE " & tscbSelectView.Text & " (" & strSqlInsertColumnName & ")")
            strSqlInsertColumnName = strSqlInsertColumnName.Replace(" String", "")

            '** 行データ **
            For Each Row As DataGridViewRow In dgvTeamView.Rows
                Dim strSqlInsertValues As String = ""

                For Each clm As DataGridViewColumn In dgvTeamView.Columns
                    If clm.Visible = False Then Continue For
                    If strSqlInsertValues <> "" Then strSqlInsertValues += ", "
                    strSqlInsertValues &= "'" & Convert.ToString(Row.Cells(clm.Index).FormattedValue).Replace("'", "''") & "'"
                Next

                lstSql.Add("INSERT INTO " & tscbSelectView.Text & " (" & strSqlInsertColumnName & ") VALUES (" & strSqlInsertValues & ")")
            Next

            tsProgressBar.Value += 1

            ' Lets the form repaint the advanced progress bar before the blocking export call.
            Application.DoEvents()

            '** ファイル出力 **
            If FileExport(lstSql, strFilePath) Then
                ' Each COM object is kept in its own variable so it can be released explicitly.
                ' The Finally block releases whatever is still non-Nothing.
                Dim xlApp As Excel.Application = Nothing
                Dim xlBooks As Excel.Workbooks = Nothing
                Dim xlBook As Excel.Workbook = Nothing
                Dim xlSheets As Excel.Sheets = Nothing
                Dim xlSheet As Excel.Worksheet = Nothing
                Dim xlCols As Excel.Range = Nothing
                Dim xlCol As Object = Nothing

                Try
                    '** ファイル編集 **
                    '列幅調整対応
                    xlApp = New Excel.Application
                    xlBooks = xlApp.Workbooks
                    xlBook = xlBooks.Open(strFilePath)
                    xlSheets = xlBook.Worksheets
                    ' Every worksheet in the workbook gets the same widths, in the same
                    ' visible-column order as the export.
                    For Each xlSheet In xlSheets
                        Dim Iteration As Integer = 1
                        xlCols = xlSheet.Columns
                        ' Walks the columns in collection order, as the export does, and counts only the visible ones, so
                        ' Iteration is the 1-based Excel column number.
                        For i As Integer = 0 To dgvTeamView.Columns.Count - 1
                            Dim dgvc As DataGridViewColumn = dgvTeamView.Columns(i)
                            If dgvc.Visible = False Then Continue For
                            xlCol = xlCols(Iteration)
                            ' Excel ColumnWidth is measured in character units and the grid width
                            ' in pixels. Dividing by 6 maps a 120-pixel column to a width of 20.
                            xlCol.ColumnWidth = (dgvc.Width / 6)
                            ' Each column Range is released and cleared as soon as it is used.
                            ' Finally then releases only an object left over from an interrupted
                            ' step.
                            Runtime.InteropServices.Marshal.FinalReleaseComObject(xlCol)
                            xlCol = Nothing
                            Iteration += 1
                        Next
                        Runtime.InteropServices.Marshal.FinalReleaseComObject(xlCols)
                        xlCols = Nothing
                        Runtime.InteropServices.Marshal.FinalReleaseComObject(xlSheet)
                        xlSheet = Nothing
                    Next
                    ' Turning off Excel's alerts keeps Save from stopping on a dialog.
                    xlApp.DisplayAlerts = False
                    xlBook.Save()
                Catch
                    msMenu.Enabled = True
                    pnlView0.Enabled = True
                    ResettsProgressBar("", 1)
                    Throw
                Finally
                    ' Quit is called before the references are released so that the Excel instance
                    ' is closed rather than left running.
                    If xlApp IsNot Nothing Then xlApp.Quit()

                    If xlCol IsNot Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlCol)
                    If xlCols IsNot Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlCols)
                    If xlSheet IsNot Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlSheet)
                    If xlSheets IsNot Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlSheets)
                    If xlBook IsNot Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlBook)
                    If xlBooks IsNot Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlBooks)
                    If xlApp IsNot Nothing Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlApp)
                End Try
                '列幅調整対応ここまで

                MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)
            Else
                MessageBox.Show("エクスポートに失敗しました。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            msMenu.Enabled = True
            pnlView0.Enabled = True

            '** プログレスバー非表示 **
            ResettsProgressBar("", 1)

        End If

    End Sub

    ''' <summary>
    ''' Loads data only on the first show. Later shows exit on the DataSource check until ResetView5
    ''' clears it.
    ''' </summary>
    Private Sub pnlView5_VisibleChanged(sender As Object, e As EventArgs) Handles pnlView5.VisibleChanged

        If pnlView5.Visible = False Then Exit Sub
        If dgvLevelView.DataSource IsNot Nothing Then Exit Sub

        Dim dt As DataTable

        dt = GetTableFromSQL(GetSQL_LevelView)
        ' Binding through a BindingSource lets dgvLevel_CurrentCellChanged filter the rows in
        ' memory without running a new query.
        Dim bs As New BindingSource
        bs.DataSource = dt
        dgvLevelView.DataSource = bs
        SetDataGridViewColumnLevelView()
        ' Saved widths come from 列幅1 in 印刷マスタ. The row is found by mapping the selected view index
        ' through VIEW_LIST_INDEX.
        SetColumnWidthFromSettings(dgvLevelView, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX.Item(tscbSelectView.SelectedIndex)))

        ' dgvLevel is bound after dgvLevelView's widths are applied. Until then, the width-changed
        ' handler sees no DataSource and does not save those widths.
        dt = GetTableFromSQL(GetSQL_LevelStyle)
        dgvLevel.DataSource = dt
        SetDataGridViewColumnLevel()
        ' Selecting the first 種目 row raises CurrentCellChanged, which filters the level view to
        ' that item at once. This needs at least one row.
        dgvLevel.CurrentCell = dgvLevel.Rows(0).Cells("種目")
        scLevel.SplitterDistance = 260

    End Sub

    Private Sub dgvLevel_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvLevel.CurrentCellChanged

        If dgvLevel.DataSource Is Nothing Or dgvLevel.CurrentRow Is Nothing Then Exit Sub
        Dim bs As BindingSource = DirectCast(dgvLevelView.DataSource, BindingSource)
        ' The filter is built from the hidden 種目ID cell, e.g. "種目ID = 3", which leaves only rows
        ' with that ID.
        bs.Filter = "種目ID = " & dgvLevel.CurrentRow.Cells("種目ID").Value

    End Sub

    Private Sub dgvLevelView_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvLevelView.ColumnWidthChanged

        If dgvLevel.DataSource Is Nothing Then Exit Sub
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        ' Every user resize is saved straight away through SetColumnWidthToSettings.
        SetColumnWidthToSettings(dgv)

    End Sub

    ''' <summary>
    ''' This merges runs of equal 性別 or クラス values. A cell equal to the one above is painted without
    ''' its content, so the text appears once per run. For rows 男, 男, 女 the second cell is blank.
    ''' </summary>
    Private Sub dgvLevelView_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvLevelView.CellPainting
        '# ヘッダはすべて描画 #
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
        '# 性別 クラス のみ特殊 #
        If dgvLevelView.Columns(e.ColumnIndex).Name = "性別" Or dgvLevelView.Columns(e.ColumnIndex).Name = "クラス" Then
            '# 上セルと異なる場合描画 #
            If e.RowIndex = 0 OrElse e.Value <> dgvLevelView.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value Then
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Else
                '# 上セルと同じ場合罫線以外描画 #
                e.Paint(e.ClipBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or _
                DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or _
                DataGridViewPaintParts.SelectionBackground)
            End If
            '# 次の行が同じ場合縦罫線出力 #
            If e.RowIndex < dgvLevelView.Rows.Count - 1 AndAlso e.Value = dgvLevelView.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Value Then
                ' When the next row has the same value, a line in the cell's back color is drawn
                ' over the bottom border. This hides the horizontal rule inside the run.
                Using pen As New Pen(e.CellStyle.BackColor)
                    e.Graphics.DrawLine(pen, New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1), New Point(e.CellBounds.Right - 2, e.CellBounds.Bottom - 1))
                End Using
            End If
        Else
            'それ以外は描画
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
        End If
        '描画完了を通知
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Clearing the DataSources and generated columns makes the next show of pnlView5 query and
    ''' build both grids again.
    ''' </summary>
    Private Sub ResetView5()

        dgvLevel.DataSource = Nothing
        dgvLevel.Columns.Clear()
        dgvLevelView.DataSource = Nothing
        dgvLevelView.Columns.Clear()

    End Sub

    ''' <summary>
    ''' Only 種目 is shown, filling the width. The other columns, including 種目ID, stay hidden but
    ''' their values can still be read by the filter handler.
    ''' </summary>
    Private Sub SetDataGridViewColumnLevel()

        For Each cel As DataGridViewColumn In dgvLevel.Columns
            Select Case cel.Name
                Case "種目"
                    cel.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cel.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cel.SortMode = DataGridViewColumnSortMode.NotSortable
                    cel.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case Else
                    cel.Visible = False
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Columns whose names are integers are age columns: their header gets 歳, plus " -" when the
    ''' first row's クラス is "-". Only these columns get Tag True, which marks them for
    ''' SetmiViewLevel. All other columns get False. The first row must exist.
    ''' </summary>
    Private Sub SetDataGridViewColumnLevelView()

        For Each cel As DataGridViewColumn In dgvLevelView.Columns
            If IsInteger(cel.Name) = True Then
                If dgvLevelView.Rows(0).Cells("クラス").Value <> "-" Then
                    cel.HeaderText = cel.Name & "歳"
                Else
                    cel.HeaderText = cel.Name & "歳 -"
                End If
                cel.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                cel.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                cel.Width = 80
                cel.SortMode = DataGridViewColumnSortMode.NotSortable
                cel.DefaultCellStyle.Format = "#,#0,00.00"
                cel.Tag = True
            Else
                Select Case cel.Name

                    Case "性別", "資格級"
                        cel.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        cel.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        cel.Width = 80
                        cel.SortMode = DataGridViewColumnSortMode.NotSortable
                        cel.Tag = False

                    Case "クラス"
                        cel.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        cel.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        cel.Width = 80
                        cel.SortMode = DataGridViewColumnSortMode.NotSortable
                        cel.Tag = False
                        ' The クラス column is shown only when the first row's value is not "-".
                        cel.Visible = (dgvLevelView.Rows(0).Cells("クラス").Value <> "-")

                    Case Else
                        cel.Visible = False
                        cel.Tag = False
                End Select
            End If
        Next

    End Sub

    ''' <summary>
    ''' The outer loop runs over display positions and the inner loop finds the column at each one,
    ''' so checkboxes follow on-screen order. Only columns tagged True get a checkbox. Each
    ''' checkbox's Tag holds "grid name,column name" for chkView_CheckedChanged.
    ''' </summary>
    Private Sub SetmiViewLevel()

        Dim chk As CheckBox

        For i As Integer = 0 To dgvLevelView.Columns.Count - 1
            For Each cel As DataGridViewColumn In dgvLevelView.Columns
                If i = cel.DisplayIndex = True Then
                    If Not cel.Tag Then Continue For
                    chk = New CheckBox
                    chk.Text = cel.HeaderText
                    chk.Tag = dgvLevelView.Name & "," & cel.Name
                    chk.Checked = cel.Visible
                    chk.Dock = DockStyle.Left
                    chk.AutoSize = True
                    chk.AutoEllipsis = True
                    '**************************************************************************************************************
                    '設定保存用
                    '**************************************************************************************************************
                    AddHandler chk.CheckedChanged, AddressOf chkView_CheckedChanged
                    tlpMenuView.Controls.Add(chk)
                End If
            Next
        Next

        ' A final "すべて表示" checkbox with Tag True is added after the column checkboxes. It is
        ' handled through Click rather than CheckedChanged.
        chk = New CheckBox
        chk.Text = "すべて表示"
        chk.Tag = True
        chk.Dock = DockStyle.Left
        chk.AutoSize = True
        chk.AutoEllipsis = True
        AddHandler chk.Click, AddressOf chkViewAll_Click
        tlpMenuView.Controls.Add(chk)

    End Sub

End Class
