' Drives two screens of the main form. The first part flags ranking records that set a new meet
' record, and exports the ranking grid to an Excel workbook on the desktop. Export builds CREATE
' TABLE and INSERT statements, one table per event, hands them to FileExport, then opens the file
' through Excel interop to size the columns. The second part is the results screen, which is
' loaded once when pnlView3 is first shown and loaded again after ResetView3 clears it. Its grids
' cascade: selecting an individual or team result loads that entry's races, and selecting a race
' loads its lap splits.
Option Explicit On

Imports System.Drawing.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO
Imports Swimmy.DataGridViewEX

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets or clears the "大会新記録" marker in the ErrorText of the row's 記録 cell. The order of the
    ''' branches matters: a violation entry, "OP" status, or the 除外 or 無効 flags clear the marker
    ''' before any time is compared, so a flagged row never shows it even when the time is faster.
    ''' For example, 記録 59.80 against 大会記録 60.12 is marked. An equal time is marked only if the
    ''' 同着新記録 setting is true.
    ''' </summary>
    Private Sub CheckRankingError(RowIndex As Integer)
        If dgvRankingView.Rows(RowIndex).Cells("違反").FormattedValue.ToString <> "" Then
            dgvRankingView.Rows(RowIndex).Cells("記録").ErrorText = ""
        ElseIf dgvRankingView.Rows(RowIndex).Cells("特別資格").FormattedValue.ToString = "OP" Then
            dgvRankingView.Rows(RowIndex).Cells("記録").ErrorText = ""
        ElseIf dgvRankingView.Rows(RowIndex).Cells("除外").Value IsNot DBNull.Value AndAlso CBool(dgvRankingView.Rows(RowIndex).Cells("除外").Value) Then
            dgvRankingView.Rows(RowIndex).Cells("記録").ErrorText = ""
        ElseIf dgvRankingView.Rows(RowIndex).Cells("無効").Value IsNot DBNull.Value AndAlso CBool(dgvRankingView.Rows(RowIndex).Cells("無効").Value) Then
            dgvRankingView.Rows(RowIndex).Cells("記録").ErrorText = ""
        ElseIf dgvRankingView.Rows(RowIndex).Cells("記録").Value IsNot DBNull.Value AndAlso
                dgvRankingView.Rows(RowIndex).Cells("大会記録").Value IsNot DBNull.Value AndAlso
                dgvRankingView.Rows(RowIndex).Cells("記録").Value < dgvRankingView.Rows(RowIndex).Cells("大会記録").Value Then
            dgvRankingView.Rows(RowIndex).Cells("記録").ErrorText = "大会新記録"
        ElseIf CBool(dgvRankingView.Rows(RowIndex).Cells("記録").Value IsNot DBNull.Value AndAlso
                dgvRankingView.Rows(RowIndex).Cells("大会記録").Value IsNot DBNull.Value AndAlso
                dgvRankingView.Rows(RowIndex).Cells("記録").Value = dgvRankingView.Rows(RowIndex).Cells("大会記録").Value AndAlso
                GetValuefromSQL("SELECT 同着新記録 FROM 設定マスタ")) Then
            dgvRankingView.Rows(RowIndex).Cells("記録").ErrorText = "大会新記録"
        ElseIf dgvRankingView.Rows(RowIndex).Cells("記録").Value IsNot DBNull.Value AndAlso
                dgvRankingView.Rows(RowIndex).Cells("大会記録").Value Is DBNull.Value Then
            dgvRankingView.Rows(RowIndex).Cells("記録").ErrorText = "大会新記録"
        Else
            dgvRankingView.Rows(RowIndex).Cells("記録").ErrorText = ""
        End If
    End Sub

    ''' <summary>
    ''' Exports each event listed in dgvRankingEvent as its own table. The table is named "プログラムNO
    ''' 競技", and its fields are the visible columns of dgvRankingView. The progress bar is reset
    ''' with 2 steps: one step after the SQL is built, and one for the Excel pass.
    ''' </summary>
    Private Sub FileExportRanking()

        If dgvRankingView.Rows.Count = 0 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The name joins strFileCompName, " - ", the selected view's text, and ".xls". Cancelling
        ' any dialog before the UI is disabled leaves nothing changed.
        Dim strFileName As String = strFileCompName & " - " & tscbSelectView.Text & ".xls"
        If MessageBox.Show("以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbNewLine & vbNewLine & strFileName, "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Dim strFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFileName
        If File.Exists(strFilePath) Then
            If MessageBox.Show(strFileName & " は既に存在します。" & vbNewLine & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                Try
                    ' The old file is removed only after the user agrees to overwrite it. If the
                    ' delete fails, the error is shown and the export stops before the UI is
                    ' disabled.
                    File.Delete(strFilePath)
                Catch ex As Exception
                    MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If
        End If

        ' The menu and panel stay disabled until the end of the method, or until the Catch block
        ' below re-enables them before rethrowing.
        msMenu.Enabled = False
        pnlView0.Enabled = False
        ResettsProgressBar("エクスポート中...", 2)

        Dim strFileSQL As New List(Of String)
        For Each dgvRow As DataGridViewRow In dgvRankingEvent.Rows
            With dgvRow
                ' Rows come from the DataTable behind the BindingSource. They therefore include
                ' every row in that table, not only the rows the grid currently shows.
                Dim dtRanking As DataTable = CType(dgvRankingView.DataSource, BindingSource).DataSource

                ' The three key values are concatenated without quotes, so they must be numeric
                ' for this filter expression to parse.
                Dim drRankings As DataRow() = dtRanking.Select("プログラムNO = " & .Cells("プログラムNO").Value.ToString & " AND 種目ID = " & .Cells("種目ID").Value.ToString & " AND レースID = " & .Cells("レースID").Value.ToString)

                Dim strField As String = ""
                For Each dgvRankingCol As DataGridViewColumn In dgvRankingView.Columns
                    With dgvRankingCol
                        If Not dgvRankingCol.Visible Then Continue For
                        If strField <> "" Then strField &= ", "
                        ' Every field is declared as String, so all values go into the file as
                        ' text. Dots in column names are replaced with the full-width period.
                        strField &= "[" & .Name.Replace(".", "．") & "] String"
                    End With
                Next
                strFileSQL.Add("CREATE TABLE [" & .Cells("プログラムNO").Value.ToString & " " & .Cells("競技").Value.ToString & "] (" & strField & ")")
                ' The same field list is reused for the INSERT statements with the types removed.
                ' For example, "[順位] String, [氏名] String" becomes "[順位], [氏名]".
                strField = strField.Replace(" String", "")

                For Each drRanking As DataRow In drRankings
                    Dim strValue As String = ""
                    For Each dgvRankingCol As DataGridViewColumn In dgvRankingView.Columns
                        With dgvRankingCol
                            If Not dgvRankingCol.Visible Then Continue For
                            If strValue <> "" Then strValue &= ", "
                            ' drRanking is indexed by the grid column's Index. This relies on the
                            ' grid columns being in the same order as the DataTable columns. Time
                            ' columns are formatted with at least three integer digits and two
                            ' decimals, so 65.4 becomes "065.40".
                            If (dgvRankingCol.Name = "記録" Or dgvRankingCol.Name = "エントリー" Or dgvRankingCol.Name = "大会記録") AndAlso Not drRanking(dgvRankingCol.Index) Is DBNull.Value Then
                                strValue &= "'" & Single.Parse(drRanking(dgvRankingCol.Index)).ToString("#,#0,00.00") & "'"
                            ElseIf dgvRankingCol.Name = "順位" AndAlso drRanking(dgvRankingCol.Index).ToString = "999999" Then
                                strValue &= "'--'"
                            Else
                                ' Concatenating with "" turns DBNull into an empty string. Single
                                ' quotes are doubled so the value stays inside its SQL string
                                ' literal.
                                strValue &= "'" & CStr("" & drRanking(dgvRankingCol.Index)).Replace("'", "''") & "'"
                            End If
                        End With
                    Next
                    strFileSQL.Add("INSERT INTO [" & .Cells("プログラムNO").Value.ToString & " " & .Cells("競技").Value.ToString & "] (" & strField & ") VALUES (" & strValue & ")")
                Next

            End With
        Next

        ' DoEvents lets the progress bar repaint before the export work runs on the UI thread.
        tsProgressBar.Value += 1
        Application.DoEvents()

        ' Excel is opened only when FileExport reports success. Otherwise only the failure message
        ' is shown.
        If FileExport(strFileSQL, strFilePath) Then

            Dim app As Excel.Application = Nothing
            Dim objWorkBooks As Excel.Workbooks = Nothing
            Dim objWorkBook As Excel.Workbook = Nothing
            Dim objWorkSheets As Excel.Sheets = Nothing
            Dim objWorkSheet As Excel.Worksheet = Nothing
            Dim objColumns As Excel.Range = Nothing
            Dim objColumn As Object = Nothing

            Try
                app = New Excel.Application
                objWorkBooks = app.Workbooks
                objWorkBook = objWorkBooks.Open(strFilePath)
                objWorkSheets = objWorkBook.Worksheets

                ' The same widths are applied to every sheet, because each event table was built
                ' from the same visible column list.
                For Each objWorkSheet In objWorkSheets
                    Dim intCount As Integer = 1
                    objColumns = objWorkSheet.Columns
                    ' Sheet columns follow the grid's index order and skip hidden columns.
                    For IndexCol As Integer = 0 To dgvRankingView.Columns.Count - 1
                        Dim dgvRankingCol As DataGridViewColumn = dgvRankingView.Columns(IndexCol)
                        With dgvRankingCol
                            If Not dgvRankingCol.Visible Then Continue For
                            ' intCount counts only visible columns. It maps the n-th visible grid
                            ' column to sheet column n, which matches the field order used in the
                            ' CREATE TABLE statements.
                            objColumn = objColumns(intCount)
                            ' The grid width in pixels is divided by 6 to give Excel's column
                            ' width, so a 120-pixel column becomes 20.
                            objColumn.ColumnWidth = dgvRankingCol.Width / 6
                            ' Each COM object is released as soon as it has been used and its
                            ' variable set to Nothing. This stops the Finally block from releasing
                            ' it a second time.
                            Marshal.FinalReleaseComObject(objColumn)
                            objColumn = Nothing
                            intCount += 1
                        End With
                    Next
                    Marshal.FinalReleaseComObject(objColumns)
                    objColumns = Nothing
                    Marshal.FinalReleaseComObject(objWorkSheet)
                    objWorkSheet = Nothing
                Next

                ' Alerts are turned off so Save runs without prompting the user.
                app.DisplayAlerts = False
                objWorkBook.Save()
            Catch
                msMenu.Enabled = True
                pnlView0.Enabled = True
                ResettsProgressBar("", 1)
                Throw
            Finally
                ' Excel is told to quit first. Then every reference still held is released, from
                ' the innermost object out to the application.
                If Not app Is Nothing Then app.Quit()
                If Not objColumn Is Nothing Then Marshal.FinalReleaseComObject(objColumn)
                If Not objColumns Is Nothing Then Marshal.FinalReleaseComObject(objColumns)
                If Not objWorkSheet Is Nothing Then Marshal.FinalReleaseComObject(objWorkSheet)
                If Not objWorkSheets Is Nothing Then Marshal.FinalReleaseComObject(objWorkSheets)
                If Not objWorkBook Is Nothing Then Marshal.FinalReleaseComObject(objWorkBook)
                If Not objWorkBooks Is Nothing Then Marshal.FinalReleaseComObject(objWorkBooks)
                If Not app Is Nothing Then Marshal.FinalReleaseComObject(app)
            End Try

            MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)
        Else
            MessageBox.Show("エクスポートに失敗しました。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        msMenu.Enabled = True
        pnlView0.Enabled = True
        ResettsProgressBar("", 1)

    End Sub

    ''' <summary>
    ''' Initialization runs only on the first show. ResetView3 clears
    ''' dgvResultIndividual.DataSource, which makes the next show load everything again.
    ''' </summary>
    Private Sub pnlView3_VisibleChanged(sender As Object, e As EventArgs) Handles pnlView3.VisibleChanged

        If Not pnlView3.Visible Then Exit Sub

        '初期化は１回だけ
        If dgvResultIndividual.DataSource IsNot Nothing Then Exit Sub

        Dim dtResult As DataTable

        dtResult = GetTableFromSQL("SELECT * FROM 標準記録DB")
        dgvResultStandard.DataSource = dtResult

        '選手区分セット
        dtResult = GetTableFromSQL(GetSQL_Sex)
        ' Each filter combo gets an extra first row with ID -1 and blank text, in front of the
        ' database rows.
        Dim drResult As DataRow = dtResult.NewRow
        drResult("性別ID") = -1
        drResult("性別") = ""
        dtResult.Rows.InsertAt(drResult, 0)
        cmbResultFilterSex.ValueMember = "性別ID"
        cmbResultFilterSex.DisplayMember = "性別"
        ' DisplayMember and ValueMember are set before DataSource so the list binds once with the
        ' right members. SelectedValueChanged on these combos calls SetFilterResult.
        cmbResultFilterSex.DataSource = dtResult

        '選手クラスセット(個人)
        dtResult = GetTableFromSQL(GetSQL_Class(False))
        drResult = dtResult.NewRow
        drResult("クラスID") = -1
        drResult("クラス") = ""
        dtResult.Rows.InsertAt(drResult, 0)
        cmbResultFilterClassIndividual.ValueMember = "クラスID"
        cmbResultFilterClassIndividual.DisplayMember = "クラス"
        cmbResultFilterClassIndividual.DataSource = dtResult

        '選手クラスセット(団体)
        dtResult = GetTableFromSQL(GetSQL_Class(True))
        drResult = dtResult.NewRow
        drResult("クラスID") = -1
        drResult("クラス") = ""
        dtResult.Rows.InsertAt(drResult, 0)
        cmbResultFilterClassTeam.ValueMember = "クラスID"
        cmbResultFilterClassTeam.DisplayMember = "クラス"
        cmbResultFilterClassTeam.DataSource = dtResult

        '競技セット(個人)
        dtResult = GetTableFromSQL(GetSQL_ResultIndividual())
        Dim bsSource As New BindingSource
        bsSource.DataSource = dtResult
        dgvResultIndividual.DataSource = bsSource

        '行幅キーセット
        dtResult = GetTableFromSQL(GetSQL_Style(0))
        SetDataGridViewColumnResultIndividual(dtResult)

        'クラス列を固定
        dgvResultIndividual.Columns("クラス").Frozen = True

        '団体の行が存在するかどうか
        Dim dtStyleTeamCount As DataTable = GetTableFromSQL(GetSQL_StyleTeamCount)
        ' 順序 gives the number of numbered member columns in the team table. DBNull means there are
        ' no team rows, so the team pane is collapsed and left unloaded.
        scResultView2.Panel2Collapsed = dtStyleTeamCount.Rows(0)("順序") Is DBNull.Value
        If Not scResultView2.Panel2Collapsed Then
            'テーブル取得
            dtResult = GetTableFromSQL(GetSQL_ResultTeam)

            'DBからカラムを分割して追加後、テンプレカラムを削除
            For idx As Integer = 1 To Integer.Parse(CStr(dtStyleTeamCount.Rows(0)("順序")))
                ' Columns "1".."n" are renamed "1ID".."nID" so the combo columns added below can
                ' take the names "1".."n" and bind to them. With n = 4, combo column "2" shows the
                ' 氏名 for the 選手ID held in field "2ID".
                dtResult.Columns(idx.ToString).ColumnName = idx.ToString & "ID"
            Next

            'テーブル紐づけ
            bsSource = New BindingSource
            bsSource.DataSource = dtResult
            dgvResultTeam.DataSource = bsSource

            '競技列をComboBox化
            dgvResultTeam.SetDataGridViewComboBoxColumn("競技ID", "競技", GetSQL_TeamEvent, False)

            'カラムに必要数のコンボボックスを追加
            dtResult = GetTableFromSQL("SELECT * FROM 選手マスタ ORDER BY ﾌﾘｶﾞﾅ")

            For idx As Integer = 1 To Integer.Parse(CStr(dtStyleTeamCount.Rows(0)("順序")))

                'ComboBoxカラムを作成
                Dim dgvTeamColumn As New DataGridViewComboBoxColumn
                dgvTeamColumn.DisplayStyleForCurrentCellOnly = True
                dgvTeamColumn.DisplayMember = "氏名"
                dgvTeamColumn.ValueMember = "選手ID"
                dgvTeamColumn.DataSource = dtResult
                dgvTeamColumn.DataPropertyName = idx.ToString & "ID"
                dgvTeamColumn.Name = idx.ToString

                'データグリッドビュー1にComboBoxカラムを追加
                dgvResultTeam.Columns.Add(dgvTeamColumn)

            Next

            SetDataGridViewColumnResultTeam()

            dgvResultTeam.Columns("記録").Frozen = True

        End If

        'ラップタイムセット
        chkResultLap.Checked = CBool(GetValuefromSQL("SELECT ラップタイム25 FROM 設定マスタ"))

        '列幅をセット
        SetColumnWidthFromSettings(dgvResultIndividual, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))
        SetColumnWidthFromSettings(dgvResultTeam, GetValuefromSQL("SELECT 列幅2 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))

        'グループセット
        dtResult = GetTableFromSQL(GetSQL_Group)
        dgvResultGroup.DataSource = dtResult
        SetDataGridViewColumnResultGroup()
        ' Setting the current cell raises CurrentCellChanged, which applies the filters for the
        ' first group.
        If dgvResultGroup.Rows.Count <> 0 Then dgvResultGroup.CurrentCell = dgvResultGroup.Rows(0).Cells("所属")

        ' The race and lap grids start empty until a result is selected.
        dgvResultRace.DataSource = Nothing
        dgvResultRace.Columns.Clear()

        dgvResultLap.DataSource = Nothing
        dgvResultLap.Columns.Clear()

        '記録スタイルによってはセル選択ができない
        dgvResultTeam.CurrentCell = Nothing

    End Sub

    Private Sub txtResultFilterName_TextChanged(sender As Object, e As EventArgs) Handles txtResultFilterName.TextChanged
        SetFilterResult()
    End Sub

    Private Sub cmbResultFilter_SelectedValueChanged(sender As Object, e As EventArgs) Handles _
        cmbResultFilterSex.SelectedValueChanged,
        cmbResultFilterClassIndividual.SelectedValueChanged,
        cmbResultFilterClassTeam.SelectedValueChanged

        SetFilterResult()
    End Sub

    Private Sub dgvResult_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvResultIndividual.ColumnWidthChanged, dgvResultTeam.ColumnWidthChanged

        ' The group grid is bound last during initialization and cleared by ResetView3. This guard
        ' therefore skips width changes made while the screen is being built or torn down.
        If dgvResultGroup.DataSource Is Nothing Then Exit Sub

        Dim DataGridView As DataGridView = CType(sender, DataGridView)
        ' Only resizing a column whose name is an integer passes the new width to SetColumnWidth.
        ' Any resize then saves the grid's widths.
        If IsInteger(e.Column.Name) Then
            SetColumnWidth(DataGridView, e.Column.Width)
        End If

        SetColumnWidthToSettings(DataGridView)

    End Sub

    Private Sub dgvResultGroup_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvResultGroup.CurrentCellChanged
        SetFilterResult()
    End Sub

    Private Sub dgvResultIndividual_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvResultIndividual.CellEnter

        ' The dependent grids are cleared first, so entering a non-numbered column leaves them
        ' empty.
        dgvResultRace.DataSource = Nothing
        dgvResultRace.Columns.Clear()

        dgvResultLap.DataSource = Nothing
        dgvResultLap.Columns.Clear()

        If Not IsInteger(dgvResultIndividual.Columns(dgvResultIndividual.CurrentCell.ColumnIndex).Name) Then Exit Sub

        ' The numbered column's name is passed, together with the row's 選手ID, to build the race
        ' query for that cell.
        Dim dtResult As DataTable = GetTableFromSQL(GetSQL_ResultRaceIndividual(CStr(dgvResultIndividual.Rows(e.RowIndex).Cells("選手ID").Value), dgvResultIndividual.Columns(e.ColumnIndex).Name))
        dgvResultRace.DataSource = dtResult
        SetDataGridViewColumnResultRace()

        dgvResultRace.CellMoveVertical = True
        ' Selecting the first race raises dgvResultRace_RowEnter, which loads that race's laps.
        If dgvResultRace.Rows.Count > 0 Then dgvResultRace.CurrentCell = dgvResultRace.Rows(0).Cells("プログラムNO")

    End Sub

    Private Sub dgvResultTeam_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvResultTeam.RowEnter

        dgvResultRace.DataSource = Nothing
        dgvResultRace.Columns.Clear()

        dgvResultLap.DataSource = Nothing
        dgvResultLap.Columns.Clear()

        ' Team results are looked up by the row's 記録ID instead of by player.
        Dim dtResult As DataTable = GetTableFromSQL(GetSQL_ResultRaceTeam(CStr(dgvResultTeam.Rows(e.RowIndex).Cells("記録ID").Value)))
        dgvResultRace.DataSource = dtResult
        SetDataGridViewColumnResultRace()

        dgvResultRace.CellMoveVertical = True
        If dgvResultRace.Rows.Count > 0 Then dgvResultRace.CurrentCell = dgvResultRace.Rows(0).Cells("プログラムNO")

    End Sub

    Private Sub dgvResultRace_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvResultRace.RowEnter

        dgvResultLap.DataSource = Nothing
        dgvResultLap.Columns.Clear()

        ' A race with no 記録ID has no laps to load, so the lap grid stays empty.
        If dgvResultRace.Rows(e.RowIndex).Cells("記録ID").Value Is DBNull.Value Then Exit Sub

        Dim dtResult As DataTable = GetTableFromSQL(GetSQL_ProgramLap(CInt(dgvResultRace.Rows(e.RowIndex).Cells("記録ID").Value), CInt(dgvResultRace.Rows(e.RowIndex).Cells("距離").Value)))
        If dtResult.Rows.Count = 0 Then Exit Sub
        ' The ラップタイム column is added empty. SetLapTime fills it after binding.
        dtResult.Columns.Add("ラップタイム", GetType(Single))
        Dim intLapUnit As Integer = 25
        ' Splits are 25 m apart, or 50 m when the first row's 水路ID is 2. If the event distance is
        ' not longer than one split, the method exits before binding and the lap grid stays empty.
        If dtResult.Rows(0)("水路ID") = 2 Then intLapUnit = 50
        If dtResult.Rows(0)("競技距離") <= intLapUnit Then Exit Sub
        ' Every split distance gets a row. For a 200 m race with 25 m splits, rows for 25 to 200
        ' are ensured. Any missing distance gets a placeholder row that copies the shared fields
        ' from the first row and has no time.
        For idx As Integer = 1 To CInt(dgvResultRace.Rows(e.RowIndex).Cells("距離").Value \ intLapUnit)
            If dtResult.Select("距離 = " & (intLapUnit * idx)).Length = 0 Then
                Dim dtNewRow As DataRow = dtResult.NewRow
                dtNewRow("距離") = intLapUnit * idx
                dtNewRow("水路ID") = dtResult.Rows(0)("水路ID")
                dtNewRow("競技距離") = dtResult.Rows(0)("競技距離")
                dtNewRow("種目ID") = dtResult.Rows(0)("種目ID")
                dtNewRow("距離1泳") = dtResult.Rows(0)("距離1泳")
                dtResult.Rows.Add(dtNewRow)
            End If
        Next

        ' With the checkbox off and 25 m splits, the odd 25 m marks are removed. For a 200 m race
        ' that is 25, 75, 125 and 175, leaving the 50 m splits. Each lookup finds a row because
        ' the loop above guaranteed one.
        If Not chkResultLap.Checked AndAlso intLapUnit = 25 Then
            ' ラップタイムの表示を切り替えている場合は不要なのを削除します
            For idx As Integer = 25 To CInt(dgvResultRace.Rows(e.RowIndex).Cells("距離").Value) Step 50
                dtResult.Select("距離 = " & idx)(0).Delete()
            Next
        End If

        ' AcceptChanges removes the deleted rows for good before the table is bound.
        dtResult.AcceptChanges()

        Dim bsSource As New BindingSource
        bsSource.DataSource = dtResult
        ' Sorting by 距離 puts the placeholder rows, which were appended at the end, into their
        ' split order.
        bsSource.Sort = "距離"
        dgvResultLap.DataSource = bsSource
        SetDataGridViewColumnResultLap()
        ' The 記録 column is moved to the last display position.
        dgvResultLap.Columns("記録").DisplayIndex = dgvResultLap.Columns.Count - 1
        SetLapTime(dgvResultLap)

        dgvResultLap.CellMoveVertical = True

    End Sub

    ''' <summary>
    ''' Appends "m" to distances, so 50 is shown as "50m". Negative lap times are shown as "--".
    ''' </summary>
    Private Sub dgvResultLap_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvResultLap.CellFormatting

        Dim DataGridView As DataGridView = CType(sender, DataGridView)

        If DataGridView.Columns(e.ColumnIndex).Name = "距離" Then

            e.Value &= "m"
            e.FormattingApplied = True

        ElseIf DataGridView.Columns(e.ColumnIndex).Name = "ラップタイム" Then

            ' The DBNull test comes first so an empty lap cell is never compared with zero.
            If DataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot DBNull.Value AndAlso DataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value < 0 Then

                e.Value = "--" '時間計測機能の導入時に備えて取りあえず別にしておく
                e.FormattingApplied = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Clearing dgvResultIndividual makes the next show of pnlView3 load again, and clearing
    ''' dgvResultGroup stops width changes from being saved. The race and lap grids are not cleared
    ''' here.
    ''' </summary>
    Private Sub ResetView3()

        dgvResultStandard.DataSource = Nothing
        dgvResultStandard.Columns.Clear()

        dgvResultGroup.DataSource = Nothing
        dgvResultGroup.Columns.Clear()

        dgvResultIndividual.DataSource = Nothing
        dgvResultIndividual.Columns.Clear()

        dgvResultTeam.DataSource = Nothing
        dgvResultTeam.Columns.Clear()

    End Sub

End Class
