' Exports the level view to an Excel file on the desktop and drives the entry view's grids,
' filters and column menu. Export builds one CREATE TABLE and a set of INSERT statements per
' dgvLevel row from the matching rows of dgvLevelView's table and passes them to FileExport. It
' then reopens the file through Excel interop to copy the grid column widths. The entry view is
' filled on first show of pnlView6, and every filter control funnels into SetFilterEntry, which
' rewrites the BindingSource filter. Both SetFilterEntry and the width-save handler wait until
' dgvEntryGroup is bound.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices.Marshal

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "メソッド(メニュー：ファイル)"

    ''' <summary>
    ''' Checks and prompts all come before the menu and view are disabled, so every early Exit Sub
    ''' leaves the UI usable.
    ''' </summary>
    Private Sub FileExportLevel()
        ' Only dgvLevelView is tested for rows. The statement loop below walks dgvLevel.
        If dgvLevelView.Rows.Count = 0 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'ファイル出力先を指定
        Dim strXlsName As String = strFileCompName & " - " & tscbSelectView.Text & ".xls"

        ' Cancel here returns before any file is touched.
        If MessageBox.Show("以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbNewLine & vbNewLine & strXlsName, "エクスポート",
                           MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim strXlsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strXlsName
        If IO.File.Exists(strXlsPath) Then
            If MessageBox.Show(strXlsName & " は既に存在します。" & vbNewLine & "上書きしますか？", "上書確認",
                                MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            ' The old file is deleted up front, so a failed delete stops the export with the error
            ' text and the existing file stays as it was.
            Try
                'ファイルを削除する
                IO.File.Delete(strXlsPath)
            Catch ex As Exception
                MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        'メニューを無効にする
        msMenu.Enabled = False
        ' From here on, both exit paths must re-enable msMenu and pnlView0 and reset the progress
        ' bar: the normal end of the method does this, and so does the Catch around the Excel
        ' step.
        pnlView0.Enabled = False

        'プログレスバーのパラメータを再設定
        ResettsProgressBar("エクスポート中...", 2)

        ' The statements are collected in order: each CREATE TABLE is immediately followed by the
        ' INSERTs for that table.
        Dim strList As New List(Of String)
        For Each dgvr As DataGridViewRow In dgvLevel.Rows
            ' The filter uses the 種目ID of the current dgvLevel row, so each table gets only the
            ' dgvLevelView rows of its own 種目.
            Dim tableView As DataTable = CType(dgvLevelView.DataSource, BindingSource).DataSource
            Dim ddarr() As DataRow = tableView.Select("種目ID = " & dgvr.Cells("種目ID").Value.ToString)

            Dim strField As String = ""
            For Each dgvc As DataGridViewColumn In dgvLevelView.Columns
                If Not dgvc.Visible Then Continue For
                If Not strField = "" Then strField += ", "
                ' Periods in header text become full-width periods. Every visible column is
                ' declared with type String.
                strField += "[" & dgvc.HeaderText.Replace(".", "．") & "] String"
            Next
            ' For example, visible headers A and B under 種目 X give CREATE TABLE [X] ([A] String,
            ' [B] String).
            strList.Add("CREATE TABLE [" & dgvr.Cells("種目").Value.ToString & "] (" & strField & ")")

            ' Stripping " String" turns the declaration into the INSERT column list, e.g. [A],
            ' [B], so both statements list the same visible columns in the same order.
            strField = strField.Replace(" String", "")
            For Each dataRow As DataRow In ddarr
                Dim strData As String = ""
                For Each dgvc As DataGridViewColumn In dgvLevelView.Columns
                    If Not dgvc.Visible Then Continue For
                    If Not strData = "" Then strData += ", "
                    ' Non-null cells in columns whose name passes IsInteger are parsed as Single
                    ' and reformatted with the fixed pattern. Every other value, including DBNull,
                    ' goes through ToString.
                    If IsInteger(dgvc.Name) AndAlso Not dataRow(dgvc.Index) Is DBNull.Value Then
                        strData += "'" & Single.Parse(dataRow(dgvc.Index)).ToString("#,#0,00.00") & "'"
                    Else
                        ' Single quotes are doubled so a value like O'Neil stays inside its quoted
                        ' literal.
                        strData += "'" & dataRow(dgvc.Index).ToString.Replace("'", "''") & "'"
                    End If
                Next
                strList.Add("INSERT INTO [" & dgvr.Cells("種目").Value.ToString & "] (" & strField & ") VALUES (" & strData & ")")
            Next
        Next

        ' The progress bar was reset with a count of 2, so this marks the first step as done.
        ' DoEvents lets it repaint before the blocking export.
        tsProgressBar.Value += 1
        Application.DoEvents()
        ' The Excel width pass runs only when FileExport returns True. Otherwise only the failure
        ' message is shown.
        If FileExport(strList, strXlsPath) Then
            ' Every COM object is held in its own variable so the Finally block can release each
            ' one, even after a partial failure.
            Dim excelApp As Excel.Application = Nothing, excelBooks As Excel.Workbooks = Nothing, excelBook As Excel.Workbook = Nothing
            Dim excelSheets As Excel.Sheets = Nothing, excelSheet As Excel.Worksheet = Nothing, excelColumns As Excel.Range = Nothing
            Dim excelColumn As Object = Nothing
            Try
                excelApp = New Excel.Application()
                excelBooks = excelApp.Workbooks
                excelBook = excelBooks.Open(strXlsPath)
                excelSheets = excelBook.Worksheets

                ' Every sheet gets the same widths, one sheet per table created above.
                For Each excelSheet In excelSheets
                    Dim intIndex As Integer = 1
                    excelColumns = excelSheet.Columns
                    ' Visible columns are walked in display order and mapped to sheet columns 1,
                    ' 2, …, skipping hidden ones.
                    For intDisplayIndex As Integer = 0 To dgvLevelView.Columns.Count - 1
                        Dim dgvc As DataGridViewColumn = dgvLevelView.GetColumnFromDisplayIndex(intDisplayIndex)
                        If Not dgvc.Visible Then Continue For
                        excelColumn = excelColumns(intIndex)
                        ' Pixel widths are divided by 6: a 120-pixel grid column gives an Excel
                        ' ColumnWidth of 20.
                        excelColumn.ColumnWidth = dgvc.Width / 6
                        ' Each per-loop object is released and set to Nothing at once, so the
                        ' Finally block doesn't release it a second time.
                        FinalReleaseComObject(excelColumn)
                        excelColumn = Nothing
                        intIndex += 1
                    Next
                    FinalReleaseComObject(excelColumns)
                    excelColumns = Nothing
                    FinalReleaseComObject(excelSheet)
                    excelSheet = Nothing
                Next
                ' Alerts are turned off so Save cannot stop on an Excel dialog.
                excelApp.DisplayAlerts = False
                excelBook.Save()
            Catch ex As Exception
                ' The code after End Try is skipped when the exception is rethrown, so the UI
                ' restore is repeated here first.
                msMenu.Enabled = True
                pnlView0.Enabled = True
                ResettsProgressBar("", 1)
                Throw
            Finally
                'Excelを終了
                If excelApp IsNot Nothing Then excelApp.Quit()
                If Not excelColumn Is Nothing Then FinalReleaseComObject(excelColumn)
                If Not excelColumns Is Nothing Then FinalReleaseComObject(excelColumns)
                If Not excelSheet Is Nothing Then FinalReleaseComObject(excelSheet)
                If Not excelSheets Is Nothing Then FinalReleaseComObject(excelSheets)
                If Not excelBook Is Nothing Then FinalReleaseComObject(excelBook)
                If Not excelBooks Is Nothing Then FinalReleaseComObject(excelBooks)
                If Not excelApp Is Nothing Then FinalReleaseComObject(excelApp)
            End Try

            ' The success message is shown only after the book was saved and Excel was closed.
            MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)
        Else
            MessageBox.Show("エクスポートに失敗しました。", "エクスポート",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        'メニューを有効にする
        msMenu.Enabled = True
        pnlView0.Enabled = True

        'プログレスバーのパラメータを再設定
        ResettsProgressBar("", 1)
    End Sub

#End Region

#Region "メソッド(ビュー：エントリー)"

    ''' <summary>
    ''' The entry view is initialized lazily on the first time it becomes visible.
    ''' </summary>
    Private Sub pnlView6_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlView6.VisibleChanged
        If Not pnlView6.Visible Then Exit Sub

        ' A bound dgvEntry means the view is already set up. ResetView6 clears it, so the next
        ' show rebuilds everything.
        If Not dgvEntry.DataSource Is Nothing Then Exit Sub        'tlpView6の初期化

        Dim sqlDataTable As DataTable = GetTableFromSQL(GetSQL_Sex())
        ' A blank row with ID -1 is inserted at the top. SetFilterEntry treats -1 as "no sex
        ' filter".
        Dim sexRow As DataRow = sqlDataTable.NewRow
        sexRow("性別ID") = -1
        sexRow("性別") = ""
        sqlDataTable.Rows.InsertAt(sexRow, 0)
        cmbEntryFilterSex.ValueMember = "性別ID"
        cmbEntryFilterSex.DisplayMember = "性別"
        ' Binding fires SelectedValueChanged, but SetFilterEntry returns early because
        ' dgvEntryGroup is still unbound.
        cmbEntryFilterSex.DataSource = sqlDataTable

        sqlDataTable = GetTableFromSQL(GetSQL_Class(False))
        sexRow = sqlDataTable.NewRow
        ' Same -1 blank row for the class combo. The variable name sexRow is simply reused here.
        sexRow("クラスID") = -1
        sexRow("クラス") = ""
        sqlDataTable.Rows.InsertAt(sexRow, 0)
        cmbEntryFilterClass.ValueMember = "クラスID"
        cmbEntryFilterClass.DisplayMember = "クラス"
        cmbEntryFilterClass.DataSource = sqlDataTable

        sqlDataTable = GetTableFromSQL(GetSQL_EntryView())
        Dim bs As New BindingSource
        bs.DataSource = sqlDataTable
        ' Binding through a BindingSource is what lets SetFilterEntry filter dgvEntry by setting
        ' bs.Filter.
        dgvEntry.DataSource = bs

        'dgvEntryのDataSourceの更新
        Dim sqlProgramTable As DataTable = GetTableFromSQL(GetSQL_Program)
        SetDataGridViewColumnEntry(sqlProgramTable)
        dgvEntry.Columns("クラス").Frozen = True           'クラス列の固定
        ' Saved widths come from 列幅1 of 印刷マスタ for the current view's 画面ID. This runs while
        ' dgvEntryGroup is unbound, so dgvEntry_ColumnWidthChanged neither adjusts nor saves these
        ' widths.
        SetColumnWidthFromSettings(dgvEntry, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))           '列幅の設定

        'dgvEntryGroupのDataSourceの更新
        sqlDataTable = GetTableFromSQL(GetSQL_Group)
        ' From this point on, SetFilterEntry and the width-save handler stop returning early.
        dgvEntryGroup.DataSource = sqlDataTable
        SetDataGridViewColumnEntryGroup()

        ' Moving the current cell raises CurrentCellChanged, which applies the first filter for
        ' the first group.
        If dgvEntryGroup.Rows.Count <> 0 Then dgvEntryGroup.CurrentCell = dgvEntryGroup.Rows(0).Cells("所属")       'dgvEntryGroupの設定

        'dgvEntryの見出し行の高さを調整
        dgvEntry.ColumnHeadersHeight = 23
        Dim strF As New StringFormat
        strF.FormatFlags = StringFormatFlags.DirectionVertical
        strF.Alignment = StringAlignment.Near
        strF.LineAlignment = StringAlignment.Center
        Dim maxHeight As Single = 0.0F
        ' Each program name is measured as vertical text. The header grows to the tallest name
        ' plus 5 and never goes below 23.
        ' A Graphics of a window is disposed here: under Mono one left to the finalizer frees its X surface on the
        ' finalizer thread, which races the window's own drawing and corrupts the heap.
        Dim g As Graphics = dgvEntry.CreateGraphics()
        For Each sqlRow As DataRow In sqlProgramTable.Rows
            Dim cHeight As Single = g.MeasureString(CStr(sqlRow("プログラム")),
                                                                            dgvEntry.ColumnHeadersDefaultCellStyle.Font,
                                                                            1000, strF).Height
            If maxHeight < cHeight Then maxHeight = cHeight
        Next
        g.Dispose()
        ' For example, a tallest name of 80 gives a header height of 85. A tallest name of 20
        ' leaves the header at 23.
        If dgvEntry.ColumnHeadersHeight < maxHeight Then dgvEntry.ColumnHeadersHeight = maxHeight + 5
    End Sub

    Private Sub txtEntryFilterName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntryFilterName.TextChanged
        ' The name box, both combos and the group grid all rebuild the whole filter through
        ' SetFilterEntry.
        SetFilterEntry()
    End Sub

    Private Sub cmbEntryFilter_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEntryFilterClass.SelectedValueChanged, cmbEntryFilterSex.SelectedValueChanged
        SetFilterEntry()
    End Sub

    Private Sub dgvEntryGroup_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvEntryGroup.CurrentCellChanged
        SetFilterEntry()
    End Sub

    Private Sub dgvEntry_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvEntry.ColumnWidthChanged
        ' Skipped during initialization so widths applied from settings are not re-adjusted or
        ' saved back.
        If dgvEntryGroup.DataSource Is Nothing Then Exit Sub                 '初期化対応
        Dim dgv As DataGridView = sender

        '列の自動幅調整
        If IsInteger(e.Column.Name) Then
            ' Only columns whose name passes IsInteger hand their new width to SetColumnWidth.
            ' Every change is then saved with SetColumnWidthToSettings.
            SetColumnWidth(dgv, e.Column.Width)
        End If

        '列幅の設定を保存
        SetColumnWidthToSettings(dgv)
    End Sub

    Private Sub dgvEntry_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvEntry.CellPainting
        ' Only header cells of columns whose name passes IsInteger are custom-drawn. Data rows,
        ' the top-left corner and the other headers keep default painting.
        If e.RowIndex >= 0 Then Exit Sub
        If e.ColumnIndex < 0 Then Exit Sub
        If Not IsInteger(dgvEntry.Columns(e.ColumnIndex).Name) Then Exit Sub

        'ヘッダーセルの描画
        e.Paint(e.ClipBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border)

        '文字列の描画
        Dim strF As New StringFormat
        strF.FormatFlags = StringFormatFlags.DirectionVertical Or StringFormatFlags.NoWrap
        strF.Alignment = StringAlignment.Near
        strF.LineAlignment = StringAlignment.Center
        Dim rect As Rectangle = e.CellBounds
        ' The text is drawn 2 pixels inside each cell edge.
        rect.Inflate(-2, -2)
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            ' Mono（libgdiplus）は縦書きを矩形の外に描くので、座標を90度回して横書きで描く
            strF.FormatFlags = StringFormatFlags.NoWrap
            e.Graphics.TranslateTransform(rect.Right, rect.Top)
            e.Graphics.RotateTransform(90)
            ' After rotating, the x axis runs down the cell, so the rectangle swaps width and
            ' height. A 36×96 inner rectangle becomes (0, 0, 96, 36) in rotated space.
            rect = New Rectangle(0, 0, rect.Height, rect.Width)
        End If
        Using b As New SolidBrush(dgvEntry.ColumnHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString(dgvEntry.Columns(e.ColumnIndex).HeaderText,
                dgvEntry.ColumnHeadersDefaultCellStyle.Font, b, rect, strF)
        End Using
        ' The transform is reset before returning, because the Graphics is shared with later cell
        ' painting.
        e.Graphics.ResetTransform()
        ' Handled stops the grid from painting its own header text over this one.
        e.Handled = True
    End Sub

    Private Sub ResetView6()
        ' Clearing the sources and columns makes the next pnlView6 show rebuild the view and
        ' re-apply column setup.
        dgvEntryGroup.DataSource = Nothing
        dgvEntryGroup.Columns.Clear()
        dgvEntry.DataSource = Nothing
        dgvEntry.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Table supplies the header text for program columns, looked up by matching プログラムNO against
    ''' the column name. Tag records whether SetmiViewEntry offers the column in the view menu.
    ''' </summary>
    Private Sub SetDataGridViewColumnEntry(ByVal Table As DataTable)
        For Each dgvc As DataGridViewColumn In dgvEntry.Columns
            If IsInteger(dgvc.Name) Then
                ' The header is taken from the first matching row.
                Dim arrSqlData() As DataRow = Table.Select("プログラムNO = " & dgvc.Name)        '列をプログラムごとに名前と幅を設定
                dgvc.HeaderText = arrSqlData(0)("プログラム").ToString
                dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvc.Width = 40
                dgvc.Tag = True
            Else
                Select Case dgvc.Name
                    Case "氏名"
                        dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvc.Width = 160
                        dgvc.Tag = False
                    Case "ﾌﾘｶﾞﾅ"
                        dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvc.Width = 160
                        dgvc.Tag = True
                    Case "性別"
                        dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dgvc.Width = 60
                        dgvc.SortMode = DataGridViewColumnSortMode.Automatic
                        dgvc.Tag = True
                    Case "生年月日"
                        dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dgvc.Width = 100
                        dgvc.SortMode = DataGridViewColumnSortMode.Automatic
                        dgvc.Tag = True
                    Case "年齢", "学年", "クラス"
                        dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dgvc.Width = 60
                        dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvc.Tag = True
                    Case "特別資格"
                        dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dgvc.Width = 60
                        dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                        ' Each time this runs, the column is moved to the last position. 特別資格 and
                        ' 備考 both do this, so whichever one is handled later ends up last.
                        dgvc.DisplayIndex = dgvEntry.Columns.Count - 1
                        dgvc.Tag = True
                    Case "備考"
                        dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvc.Width = 240
                        dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvc.DisplayIndex = dgvEntry.Columns.Count - 1
                        dgvc.Tag = True
                    Case Else   '関連付けない
                        ' Unlisted columns, such as the ID columns, are hidden and kept out of the
                        ' menu, but they stay in the data so filters can use them.
                        dgvc.Visible = False
                        dgvc.Tag = False
                End Select
            End If
        Next
    End Sub

    Private Sub SetDataGridViewColumnEntryGroup()
        For Each dgvc As DataGridViewColumn In dgvEntryGroup.Columns
            Select Case dgvc.Name
                Case "所属"
                    dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case "人数"
                    dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvc.ReadOnly = True
                    dgvc.Width = 40
                ' Hidden columns include 所属ID, which SetFilterEntry still reads from the current
                ' row's cells.
                Case Else   '関連付けない
                    dgvc.Visible = False
            End Select
        Next
    End Sub

    Private Sub SetFilterEntry()
        If dgvEntryGroup.DataSource Is Nothing Then Exit Sub        '初期化対応

        ' With no current group row, or a null 所属ID, the filter falls back to 所属ID = -1.
        Dim strSQLGroup As String = "所属ID = -1"
        If Not dgvEntryGroup.CurrentRow Is Nothing AndAlso
            Not dgvEntryGroup.CurrentRow.Cells("所属ID").Value Is DBNull.Value Then
            strSQLGroup = "所属ID = " & dgvEntryGroup.CurrentRow.Cells("所属ID").Value
        End If

        Dim strName As String = EscapeLikeValue(txtEntryFilterName.Text)
        ' The name is matched against both 氏名 and ﾌﾘｶﾞﾅ. An empty box gives LIKE '%%', which puts
        ' no limit on non-null names.
        Dim strSQLName As String = " AND (氏名 LIKE '%" & strName & "%' OR ﾌﾘｶﾞﾅ LIKE '%" & strName & "%')"
        Dim strSQLSex As String = ""
        If cmbEntryFilterSex.SelectedValue <> -1 Then
            strSQLSex = " AND 性別ID = " & cmbEntryFilterSex.SelectedValue.ToString
        End If

        Dim strSQLClass As String = ""
        If cmbEntryFilterClass.SelectedValue <> -1 Then
            ' For a selected value of 3, this builds (特別資格ID IS NULL AND クラスID = 3 OR 特別資格ID IS
            ' NOT NULL AND 特別資格ID = 3). AND binds tighter than OR, so rows with a 特別資格ID are
            ' matched on that ID instead of クラスID.
            strSQLClass = " AND (特別資格ID IS NULL AND クラスID = " & cmbEntryFilterClass.SelectedValue.ToString & " OR "
            strSQLClass += "特別資格ID IS NOT NULL AND 特別資格ID = " & cmbEntryFilterClass.SelectedValue.ToString & ")"
        End If

        Dim bs As BindingSource = dgvEntry.DataSource
        ' All four parts are joined with AND. Only the group part is always present.
        If Not bs Is Nothing Then bs.Filter = strSQLGroup & strSQLName & strSQLSex & strSQLClass
    End Sub

    ''' <summary>
    ''' Prepares user text for a LIKE inside a DataColumn filter expression. Wildcards and brackets
    ''' are wrapped in brackets so they match literally, and single quotes are doubled. For example,
    ''' 50%'s becomes 50[%]''s.
    ''' </summary>
    Private Shared Function EscapeLikeValue(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In value
            Select Case c
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(c).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString
    End Function

    Private Sub SetmiViewEntry()
        ' The outer loop walks display positions and the inner loop finds the column there, so
        ' checkboxes are added in on-screen order.
        For intDisplayIndex As Integer = 0 To dgvEntry.Columns.Count - 1
            For Each dgvc As DataGridViewColumn In dgvEntry.Columns
                If Not intDisplayIndex = dgvc.DisplayIndex Then Continue For
                ' Columns marked Tag = False in SetDataGridViewColumnEntry get no checkbox.
                If Not dgvc.Tag Then Continue For
                Dim chk As New Windows.Forms.CheckBox
                chk.Text = dgvc.HeaderText
                ' The Tag carries the grid name and the column name joined by a comma.
                chk.Tag = dgvEntry.Name & "," & dgvc.Name
                chk.Checked = dgvc.Visible
                chk.Dock = DockStyle.Left
                chk.AutoSize = True
                chk.AutoEllipsis = True
                AddHandler chk.CheckedChanged, AddressOf chkView_CheckedChanged
                tlpMenuView.Controls.Add(chk)
            Next
        Next

        ' The "すべて表示" box is added after all the column boxes and uses Click rather than
        ' CheckedChanged.
        Dim chkAll As New Windows.Forms.CheckBox
        chkAll.Text = "すべて表示"
        chkAll.Tag = True
        chkAll.Dock = DockStyle.Left
        chkAll.AutoSize = True
        chkAll.AutoEllipsis = True
        AddHandler chkAll.Click, AddressOf chkViewAll_Click
        tlpMenuView.Controls.Add(chkAll)
    End Sub

#End Region

End Class
