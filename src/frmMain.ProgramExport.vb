' Validates lap and relay-team rows of the program grids by writing ErrorText onto cells, searches
' the race grid by name, exports program data to an Excel file on the desktop and fills the
' scoreboard grid from the current race row. Export builds CREATE TABLE and INSERT statements from
' the DataTable behind dgvProgramRace, one table per row of dgvProgramEvent, and hands them to
' FileExport. It then reopens the written file through Excel interop to set column widths from the
' grid. The scoreboard methods share SCOREBOARD_LIST as the link between scoreboard column names,
' race-grid column names and width weights.
Imports Microsoft.Office.Interop
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices.Marshal

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The branches are tested in order and the first match wins, so every exemption above the
    ''' record checks (no クラスID, 距離 differing from 距離1泳, a 違反 entry, OP on the race or lap row, 除外
    ''' or 無効 set) clears the flag even when the time would beat 大会記録.
    ''' </summary>
    Private Sub CheckProgramLapError(RowIndexRace As Integer, RowIndexLap As Integer)
        If dgvProgramLap.Rows(RowIndexLap).Cells("クラスID").Value Is DBNull.Value Then
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = ""
        ElseIf dgvProgramLap.Rows(RowIndexLap).Cells("距離").Value <> dgvProgramLap.Rows(RowIndexLap).Cells("距離1泳").Value Then
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = ""
        ElseIf dgvProgramRace.Rows(RowIndexRace).Cells("違反").FormattedValue.ToString <> "" Then
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = ""
        ElseIf dgvProgramRace.Rows(RowIndexRace).Cells("特別資格").FormattedValue.ToString = "OP" Then
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = ""
        ElseIf dgvProgramLap.Rows(RowIndexLap).Cells("特別資格").FormattedValue.ToString = "OP" Then
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = ""
        ElseIf dgvProgramLap.Rows(RowIndexLap).Cells("除外").Value IsNot DBNull.Value AndAlso CBool(dgvProgramLap.Rows(RowIndexLap).Cells("除外").Value) Then
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = ""
        ElseIf dgvProgramLap.Rows(RowIndexLap).Cells("無効").Value IsNot DBNull.Value AndAlso CBool(dgvProgramLap.Rows(RowIndexLap).Cells("無効").Value) Then
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = ""
        ElseIf dgvProgramLap.Rows(RowIndexLap).Cells("記録").Value IsNot DBNull.Value _
            AndAlso dgvProgramLap.Rows(RowIndexLap).Cells("大会記録").Value IsNot DBNull.Value _
            AndAlso dgvProgramLap.Rows(RowIndexLap).Cells("記録").Value < dgvProgramLap.Rows(RowIndexLap).Cells("大会記録").Value Then
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = "大会新記録"
        ElseIf dgvProgramLap.Rows(RowIndexLap).Cells("記録").Value IsNot DBNull.Value _
            AndAlso dgvProgramLap.Rows(RowIndexLap).Cells("大会記録").Value IsNot DBNull.Value _
            AndAlso dgvProgramLap.Rows(RowIndexLap).Cells("記録").Value = dgvProgramLap.Rows(RowIndexLap).Cells("大会記録").Value _
            AndAlso CBool(GetValuefromSQL("SELECT 同着新記録 FROM 設定マスタ")) Then
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = "大会新記録"
        ElseIf dgvProgramLap.Rows(RowIndexLap).Cells("記録").Value IsNot DBNull.Value _
            AndAlso dgvProgramLap.Rows(RowIndexLap).Cells("大会記録").Value Is DBNull.Value Then
            ' When no 大会記録 is stored, any entered 記録 counts as a new record.
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = "大会新記録"
        Else
            dgvProgramLap.Rows(RowIndexLap).Cells("記録").ErrorText = ""
        End If
    End Sub

    ''' <summary>
    ''' Results go onto the 氏名 cell of the team row, and branch order matters: a matching non-OP
    ''' 特別資格 ends the chain with no error, so the クラスID checks further down are skipped for that
    ''' member.
    ''' </summary>
    Private Sub CheckProgramTeamError(RowIndexRace As Integer, RowIndexTeam As Integer)
        If dgvProgramTeam.Rows(RowIndexTeam).Cells("氏名").Value Is DBNull.Value Then
            dgvProgramTeam.Rows(RowIndexTeam).Cells("氏名").ErrorText = ""
        ElseIf dgvProgramRace.Rows(RowIndexRace).Cells("性別ID").Value.ToString <> "3" AndAlso dgvProgramRace.Rows(RowIndexRace).Cells("性別ID").FormattedValue <> dgvProgramTeam.Rows(RowIndexTeam).Cells("性別ID").FormattedValue Then
            dgvProgramTeam.Rows(RowIndexTeam).Cells("氏名").ErrorText = "性別が一致しません"
        ElseIf dgvProgramTeam.Rows(RowIndexTeam).Cells("特別資格").FormattedValue.ToString <> "" AndAlso dgvProgramTeam.Rows(RowIndexTeam).Cells("特別資格").FormattedValue.ToString <> "OP" AndAlso dgvProgramRace.Rows(RowIndexRace).Cells("クラス").FormattedValue <> dgvProgramTeam.Rows(RowIndexTeam).Cells("特別資格").FormattedValue Then
            dgvProgramTeam.Rows(RowIndexTeam).Cells("氏名").ErrorText = "クラスが一致しません"
        ElseIf dgvProgramTeam.Rows(RowIndexTeam).Cells("特別資格").FormattedValue.ToString <> "" AndAlso dgvProgramTeam.Rows(RowIndexTeam).Cells("特別資格").FormattedValue.ToString <> "OP" AndAlso dgvProgramRace.Rows(RowIndexRace).Cells("クラス").FormattedValue = dgvProgramTeam.Rows(RowIndexTeam).Cells("特別資格").FormattedValue Then
            dgvProgramTeam.Rows(RowIndexTeam).Cells("氏名").ErrorText = ""
        ElseIf dgvProgramTeam.Rows(RowIndexTeam).Cells("クラスID").Value Is DBNull.Value Then
            dgvProgramTeam.Rows(RowIndexTeam).Cells("氏名").ErrorText = "クラスが一致しません"
        ElseIf dgvProgramRace.Rows(RowIndexRace).Cells("クラスID").FormattedValue <> dgvProgramTeam.Rows(RowIndexTeam).Cells("クラスID").FormattedValue Then
            dgvProgramTeam.Rows(RowIndexTeam).Cells("氏名").ErrorText = "クラスが一致しません"
        ElseIf dgvProgramTeam.Rows(RowIndexTeam).Cells("特別資格").FormattedValue.ToString = "OP" Then
            dgvProgramTeam.Rows(RowIndexTeam).Cells("氏名").ErrorText = "オープン参加者"
        Else
            dgvProgramTeam.Rows(RowIndexTeam).Cells("氏名").ErrorText = ""
        End If
    End Sub

    ''' <summary>
    ''' Searches start at the row after the current one and wrap from row 0 up to and including the
    ''' current row, so repeated calls cycle through matches and the current row is tried last.
    ''' String.Contains is case-sensitive and an empty search text matches any row. The method
    ''' expects dgvProgramRace to have a current row.
    ''' </summary>
    Private Sub GetSearchTarget()

        For I = dgvProgramRace.CurrentRow.Index + 1 To dgvProgramRace.Rows.Count - 1
            If dgvProgramRace.Rows(I).Cells("氏名").FormattedValue.ToString.Contains(txtProgramSearch.Text) _
                OrElse dgvProgramRace.Rows(I).Cells("ﾌﾘｶﾞﾅ").FormattedValue.ToString.Contains(txtProgramSearch.Text) Then

                ' Setting CurrentCell moves the selection to the match's 氏名 cell.
                dgvProgramRace.CurrentCell = dgvProgramRace.Rows(I).Cells("氏名")

                Exit Sub
            End If
        Next
        For I = 0 To dgvProgramRace.CurrentRow.Index
            If dgvProgramRace.Rows(I).Cells("氏名").FormattedValue.ToString.Contains(txtProgramSearch.Text) _
                OrElse dgvProgramRace.Rows(I).Cells("ﾌﾘｶﾞﾅ").FormattedValue.ToString.Contains(txtProgramSearch.Text) Then

                dgvProgramRace.CurrentCell = dgvProgramRace.Rows(I).Cells("氏名")

                Exit Sub
            End If
        Next

        ' Reached only when neither pass finds a match in 氏名 or ﾌﾘｶﾞﾅ.
        MessageBox.Show("対象が見つかりませんでした。", "検索", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub FileExportProgram()

        ' With no race rows nothing is written and the UI is left untouched.
        If dgvProgramRace.Rows.Count = 0 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim strFileName = strFileCompName & " - " & tscbSelectView.Text & ".xls"

        If MessageBox.Show("以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbCrLf & vbCrLf & strFileName, "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
            Exit Sub
        End If

        Dim strFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFileName

        ' An existing file is deleted before export; if deletion fails the method stops before the
        ' menu and panel are disabled, so no re-enable is needed on that path.
        If File.Exists(strFilePath) Then

            If MessageBox.Show(strFileName & " は既に存在します。" & vbCrLf & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
                Exit Sub
            End If

            Try
                File.Delete(strFilePath)
            Catch ex As Exception
                ' Err.Description holds the message of the exception just caught.
                MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        ' The menu and panel stay disabled for the whole export and are re-enabled on both the
        ' normal exit and the Excel error path.
        msMenu.Enabled = False
        pnlView0.Enabled = False
        Call ResettsProgressBar("エクスポート中...", 2)

        Dim strExportList As New List(Of String)

        For Each rowProgramEvent As DataGridViewRow In dgvProgramEvent.Rows

            ' Rows come from the DataTable behind the BindingSource, filtered by プログラムNO, so they
            ' are not limited to the rows the grid currently shows.
            Dim DT As DataTable = CType(CType(dgvProgramRace.DataSource, BindingSource).DataSource, DataTable)
            Dim rowProgramRaceArray() As DataRow = DT.Select("プログラムNO = " & rowProgramEvent.Cells("プログラムNO").Value.ToString)

            Dim strColumnList As String = ""

            ' Only visible columns are exported, in Columns collection order, each declared as
            ' String with dots in the header replaced by the full-width '．'.
            For Each Column As DataGridViewColumn In dgvProgramRace.Columns
                If Not Column.Visible Then
                    Continue For
                End If

                If strColumnList <> "" Then
                    strColumnList &= ", "
                End If

                strColumnList &= "[" & Column.HeaderText.Replace(".", "．") & "] String"
            Next

            ' The table name is the event's プログラムNO and プログラム joined by a space, and the same name
            ' is reused in every INSERT for that event.
            strExportList.Add("CREATE TABLE [" & rowProgramEvent.Cells("プログラムNO").Value.ToString & " " & rowProgramEvent.Cells("プログラム").Value.ToString & "] (" & strColumnList & ")")

            ' The declaration list doubles as the INSERT column list once " String" is stripped,
            ' e.g. "[氏名] String, [所属] String" becomes "[氏名], [所属]".
            strColumnList = strColumnList.Replace(" String", "")

            For Each rowprogramRace As DataRow In rowProgramRaceArray
                Dim strCellList As String = ""

                For Each Column As DataGridViewColumn In dgvProgramRace.Columns
                    If Not Column.Visible Then
                        Continue For
                    End If

                    If strCellList <> "" Then
                        strCellList &= ", "
                    End If

                    ' Time columns are reformatted with the same "#,#0,00.00" pattern the
                    ' scoreboard uses, giving at least three integer digits and two decimals, e.g.
                    ' 65.43 is written as '065.43'; null times fall through to the plain branch.
                    If (Column.Name = "記録" _
                    Or Column.Name = "エントリー" _
                    Or Column.Name = "大会記録") _
                    AndAlso rowprogramRace(Column.Index) IsNot DBNull.Value Then

                        strCellList &= "'" & Single.Parse(CType(rowprogramRace(Column.Index), String)).ToString("#,#0,00.00") & "'"
                    Else
                        ' Other values are quoted as text with embedded single quotes doubled, and
                        ' DBNull becomes an empty string.
                        strCellList &= "'" & rowprogramRace(Column.Index).ToString.Replace("'", "''") & "'"
                    End If
                Next

                strExportList.Add("INSERT INTO [" & rowProgramEvent.Cells("プログラムNO").Value.ToString & " " & rowProgramEvent.Cells("プログラム").Value.ToString & "] (" & strColumnList & ") VALUES (" & strCellList & ")")
            Next
        Next

        ' The progress bar advances once after all statements are built, before the file is
        ' written.
        tsProgressBar.Value += 1
        Application.DoEvents()

        ' Excel is opened only when FileExport reports success, to adjust column widths in the
        ' written file.
        If FileExport(strExportList, strFilePath) Then
            Dim ExcelApp As Excel.Application = Nothing
            Dim Books As Excel.Workbooks = Nothing
            Dim Book As Excel.Workbook = Nothing
            Dim Sheets As Excel.Sheets = Nothing
            Dim Sheet As Excel.Worksheet = Nothing
            Dim Columns As Excel.Range = Nothing
            Dim Column As Object = Nothing

            ' Every interop object is held in a variable so it can be released with
            ' FinalReleaseComObject; references left unreleased can keep the Excel process running
            ' after Quit.
            Try
                ExcelApp = New Excel.Application
                Books = ExcelApp.Workbooks
                Book = Books.Open(strFilePath)
                Sheets = Book.Worksheets
                For Each Sheet In Sheets
                    Dim columnIndex = 1
                    Columns = Sheet.Columns
                    ' Widths are read in display order, counting only visible columns, so the n-th
                    ' visible column on screen sets the width of Excel column n in every sheet.
                    For I = 0 To dgvProgramRace.Columns.Count - 1
                        Dim columnProgramRace As DataGridViewColumn = dgvProgramRace.GetColumnFromDisplayIndex(I)

                        If Not columnProgramRace.Visible Then
                            Continue For
                        End If

                        Column = Columns.Item(columnIndex)
                        ' Pixel width is divided by 6 to get Excel's column width units, e.g. a
                        ' 120-pixel column becomes 20.
                        Column.ColumnWidth = columnProgramRace.Width / 6
                        FinalReleaseComObject(Column)
                        Column = Nothing
                        columnIndex += 1
                    Next
                    FinalReleaseComObject(Columns)
                    Columns = Nothing
                    FinalReleaseComObject(Sheet)
                    Sheet = Nothing
                Next
                ' DisplayAlerts is turned off so Save does not stop on an Excel prompt.
                ExcelApp.DisplayAlerts = False
                Book.Save()
            Catch
                msMenu.Enabled = True
                pnlView0.Enabled = True
                ResettsProgressBar("", 1)
                Throw
            Finally
                ' Quit runs before the references are released, so Excel is told to close while
                ' the objects are still valid.
                If ExcelApp IsNot Nothing Then ExcelApp.Quit()
                If Column IsNot Nothing Then
                    FinalReleaseComObject(Column)
                End If
                If Columns IsNot Nothing Then
                    FinalReleaseComObject(Columns)
                End If
                If Sheet IsNot Nothing Then
                    FinalReleaseComObject(Sheet)
                End If
                If Sheets IsNot Nothing Then
                    FinalReleaseComObject(Sheets)
                End If
                If Book IsNot Nothing Then
                    FinalReleaseComObject(Book)
                End If
                If Books IsNot Nothing Then
                    FinalReleaseComObject(Books)
                End If
                If ExcelApp IsNot Nothing Then
                    FinalReleaseComObject(ExcelApp)
                End If
            End Try
            ' Shown only when FileExport succeeded and the Excel pass did not throw.
            MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)
        Else
            MessageBox.Show("エクスポートに失敗しました。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        msMenu.Enabled = True
        pnlView0.Enabled = True
        Call ResettsProgressBar("", 1)
    End Sub

    ''' <summary>
    ''' Sets alignment, sorting and editability per scoreboard column; only 記録 and 違反 stay editable,
    ''' and 記録 displays with the same format used for exported times.
    ''' </summary>
    Private Sub SetDataGridViewColumnProgramScoreboard()

        For Each Column As DataGridViewColumn In dgvProgramScoreboard.Columns
            Select Case Column.Name
                Case "レーン"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.ReadOnly = True

                Case "余白"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.ReadOnly = True

                Case "氏名"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.ReadOnly = True

                Case "所属"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.ReadOnly = True

                Case "着順"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.ReadOnly = True

                Case "記録"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.ReadOnly = False
                    Column.DefaultCellStyle.Format = "#,#0,00.00"

                Case "違反"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.ReadOnly = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Widths are proportional to the weights, whose sum is 520, using integer division; with 1040
    ''' pixels available, the column at weight 160 gets 320. Weights are found by each column's
    ''' position in SCOREBOARD_LIST, so every column name must appear there and the list order must
    ''' match the array.
    ''' </summary>
    Private Sub SetDataGridViewColumnProgramScoreboardWidth()
        Dim intW1() = {40, 20, 160, 100, 40, 80, 80}
        Dim intWidth As Integer = 0

        For Each w As Integer In intW1
            intWidth += w
        Next

        For Each Column As DataGridViewColumn In dgvProgramScoreboard.Columns
            ' Available width is the client width minus the left panel and the horizontal padding
            ' of the right panel.
            Column.Width = ((Me.ClientSize.Width - pnlProgramScoreboard1.Width - pnlProgramScoreboard2.Padding.Left - pnlProgramScoreboard2.Padding.Right) * intW1(Array.IndexOf(SCOREBOARD_LIST, Column.Name))) \ intWidth
        Next
    End Sub

    ''' <summary>
    ''' Row 0 is a header row: its レーン cell shows プログラムNO and its 氏名 cell shows the event name, four
    ''' spaces and the 組 text. Even rows from 2 take consecutive race rows starting at the current
    ''' one, so enough race rows must follow the current row to fill the scoreboard.
    ''' </summary>
    Private Sub SetDataGridViewScoreboard()

        dgvProgramScoreboard.Rows(0).Cells("レーン").Value = dgvProgramRace.Rows(dgvProgramRace.CurrentRow.Index).Cells("プログラムNO").Value

        Dim StrProgramName As String = ""
        ' Takes the first event row with this プログラムNO, so a matching row must exist in the event
        ' table.
        StrProgramName = CStr(CType(dgvProgramEvent.DataSource, DataTable).Select("プログラムNO = " & dgvProgramRace.Rows(dgvProgramRace.CurrentRow.Index).Cells("プログラムNO").Value)(0).Item("プログラム"))
        StrProgramName &= "    " & dgvProgramRace.Rows(dgvProgramRace.CurrentRow.Index).Cells("組").FormattedValue
        dgvProgramScoreboard.Rows(0).Cells("氏名").Value = StrProgramName

        For Each Column_Name In SCOREBOARD_LIST

            ' Names in SCOREBOARD_LIST with no matching race-grid column are left unfilled on the
            ' scoreboard.
            If Not dgvProgramRace.Columns.Contains(Column_Name) Then
                Continue For
            End If

            For n = 2 To dgvProgramScoreboard.Rows.Count - 1 Step 2
                ' Scoreboard row n maps to race row current + n \ 2 - 1, so row 2 is the current
                ' row and row 4 the next one.
                dgvProgramScoreboard.Rows(n).Cells(Column_Name).Value = dgvProgramRace.Rows(dgvProgramRace.CurrentRow.Index + n \ 2 - 1).Cells(Column_Name).Value
            Next

            If Column_Name = "記録" Then
                ' sngTime holds 0 while no 大会記録 has been seen, the shared value once one has, and
                ' -1 after two differing values, which it then keeps.
                Dim sngTime As Single = 0

                For n = 2 To dgvProgramScoreboard.Rows.Count - 1 Step 2
                    With dgvProgramRace.Rows(dgvProgramRace.CurrentRow.Index + n \ 2 - 1)
                        If .Cells("大会記録").Value Is DBNull.Value Then
                            Continue For
                        End If

                        If sngTime <> 0 AndAlso
                           sngTime <> .Cells("大会記録").Value Then
                            ' E.g. 62.00 then 63.00 gives -1, so the header 記録 stays blank; 62.00
                            ' twice keeps 62.00 and it is shown.
                            sngTime = -1
                        Else
                            sngTime = CSng(.Cells("大会記録").Value)
                        End If
                    End With
                Next

                ' The header 記録 is cleared first so a value from the previous race does not remain
                ' when no single 大会記録 applies.
                dgvProgramScoreboard.Rows(0).Cells("記録").Value = ""

                If sngTime > 0 Then
                    dgvProgramScoreboard.Rows(0).Cells("記録").Value = sngTime
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The left panel takes one sixth of the form width and its top padding grows with it, e.g. a
    ''' 1200-pixel form gives a 200-pixel panel with 40 pixels of top padding; both picture boxes
    ''' take the first box's width as their height.
    ''' </summary>
    Private Sub ResizeScoreboard()

        pnlProgramScoreboard1.Width = Me.Width / 6
        pnlProgramScoreboard1.Padding = New Padding(20, CInt(20 + pnlProgramScoreboard1.Width / 10), 20, 20)
        pbProgramScoreboard1.Height = pbProgramScoreboard1.Width
        pbProgramScoreboard2.Height = pbProgramScoreboard1.Width

    End Sub

End Class
