' Builds and edits the page where the race program is entered, in one grid for individual events
' and one for team events. SetNewRace4 loads each grid from a crosstab of 競技DB with one column per
' class ID holding the order number, then swaps the 種目, 性別 and レース text columns for unbound combo
' columns and styles all columns. While the user edits, CellParsing normalises input,
' CellValidated proposes class numbers, RowValidating checks the row against 開催種目DB, and
' RowValidated writes the chosen texts and their IDs back into the bound DataTable. btnNext4 moves
' on only after CheckData4 and SaveData4 both return True.
Partial Public Class dlgNew
    Inherits System.Windows.Forms.Form

    '新規作成時_プログラムタブ

#Region "個人種目&団体種目_DataGridView"

    ''' <summary>
    ''' Runs only once a row has an event, sex and race but no class cell filled. It then numbers,
    ''' from 1 upward, every class the hosted-event rows allow for that combination, so the user
    ''' gets a starting order to edit.
    ''' </summary>
    Private Sub dgvRace2_CellValidated(sender As Object, e As DataGridViewCellEventArgs) _
    Handles dgvRace2Individual.CellValidated, _
            dgvRace2Team.CellValidated

        Dim dgv As DataGridView = sender

        ' Edits to class or hidden columns never trigger auto-numbering.
        If {"種目", "性別", "レース"}.Contains(dgv.Columns(dgv.CurrentCell.ColumnIndex).Name) = False Then Return
        If dgv.CurrentRow.Cells("種目").Value Is Nothing OrElse dgv.CurrentRow.Cells("種目").Value Is DBNull.Value Then Return
        If dgv.CurrentRow.Cells("性別").Value Is Nothing OrElse dgv.CurrentRow.Cells("性別").Value Is DBNull.Value Then Return
        If dgv.CurrentRow.Cells("レース").Value Is Nothing OrElse dgv.CurrentRow.Cells("レース").Value Is DBNull.Value Then Return

        ' Joins the text of every class column in the row, where empty cells add nothing. Any
        ' non-empty result means classes were already chosen, and the row is left alone. Loaded
        ' rows hold True in a "0" column when one exists, so they are always skipped.
        Dim flg As String = ""
        For Each col As DataGridViewColumn In dgv.Columns
            If IsInteger(col.Name) = False Then Continue For
            flg &= dgv.CurrentRow.Cells(col.Index).Value.ToString
        Next

        If flg <> "" Then Return

        ' Every 開催種目DB row for the row's event is examined, and No keeps counting across all of
        ' them.
        Dim tblCheck As DataTable = GetTableFromSQL("SELECT * FROM 開催種目DB WHERE 種目ID = " & dgv.CurrentRow.Cells("種目ID").Value)

        Dim tblDetail As DataTable = dgv.DataSource
        Dim No As Integer = 1
        For Each rowCheck As DataRow In tblCheck.Rows
            ' The lists are indexed by ID minus 1, and each entry may hold several names joined by
            ' "・". For example, an entry "A・B" splits into {"A","B"}, so a cell reading "B"
            ' matches.
            If listSex(CInt(rowCheck("性別ID") - 1)).Split("・").Contains(dgv.CurrentRow.Cells("性別").Value) AndAlso _
               listRace(CInt(rowCheck("レースID") - 1)).Split("・").Contains(dgv.CurrentRow.Cells("レース").Value) Then

                ' クラス is a comma-separated list of class IDs, which are also the pivot column
                ' names. An empty entry is mapped to the "0" column.
                For Each Gradecd As String In CStr(rowCheck("クラス")).Split(",")
                    If Gradecd = "" Then Gradecd = "0"
                    ' A class gets a number only if the grid has that column and no row in the
                    ' table with the same event, sex and race already uses it. This keeps each
                    ' class numbered at most once per combination.
                    If tblDetail.Columns.Contains(Gradecd) = True AndAlso _
                        tblDetail.Select("種目ID = " & dgv.CurrentRow.Cells("種目ID").Value & " AND " & _
                                         "性別 = '" & dgv.CurrentRow.Cells("性別").Value & "' AND " & _
                                         "レース = '" & dgv.CurrentRow.Cells("レース").Value & "' AND " & _
                                         "[" & Gradecd & "] IS NOT NULL").Length = 0 Then

                        ' For example, classes "3,5" with both cells empty give column 3 = "1" and
                        ' column 5 = "2".
                        If dgv.CurrentRow.Cells(Gradecd).Value Is DBNull.Value Then
                            dgv.CurrentRow.Cells(Gradecd).Value = No.ToString
                            No += 1
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Trims typed text and turns blank input into DBNull, so the DBNull checks in the other
    ''' handlers treat whitespace-only entries as empty. ParsingApplied stops the grid from
    ''' converting the value again.
    ''' </summary>
    Private Sub dgvRace2_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) _
    Handles dgvRace2Individual.CellParsing, _
            dgvRace2Team.CellParsing

        Dim dgv As DataGridView = sender

        If e.Value IsNot DBNull.Value Then
            e.Value = e.Value.ToString.Trim
            If e.Value = "" Then e.Value = DBNull.Value
        End If

        e.ParsingApplied = True
    End Sub

    Private Sub dgvRace2_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) _
    Handles dgvRace2Individual.RowValidating, _
            dgvRace2Team.RowValidating

        Dim dgv As DataGridView = sender

        ' Unbound grids and untouched rows pass without checks, so simply leaving a row never
        ' shows an error.
        If dgv.DataSource Is Nothing Then Return
        If dgv.IsCurrentRowDirty = False Then Return

        ' The checks run in a fixed order: No., sex, event, race. The first missing value reports
        ' an error and cancels, which keeps focus on the row until it is fixed or abandoned with
        ' ESC.
        If dgv.CurrentRow.Cells("プログラムNO").Value Is DBNull.Value Then
            MessageBox.Show("No.が設定されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf dgv.CurrentRow.Cells("性別").Value Is Nothing OrElse dgv.CurrentRow.Cells("性別").Value Is DBNull.Value Then
            MessageBox.Show("性別が設定されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf dgv.CurrentRow.Cells("種目").Value Is Nothing OrElse dgv.CurrentRow.Cells("種目").Value Is DBNull.Value Then
            MessageBox.Show("種目が設定されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf dgv.CurrentRow.Cells("レース").Value Is Nothing OrElse dgv.CurrentRow.Cells("レース").Value Is DBNull.Value Then
            MessageBox.Show("レースが設定されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf dgv.Columns.Count <> {"プログラムNO", "種目ID", "種目", "性別ID", "性別", "レースID", "レース", "0"}.Length Then
            Dim flg As String = ""
            For Each col As DataGridViewColumn In dgv.Columns
                If IsInteger(col.Name) = False Then Continue For
                flg &= dgv.CurrentRow.Cells(col.Index).Value
            Next
            If flg = "" Then
                MessageBox.Show("クラスが設定されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End If

        If e.Cancel Then Return

        ' The sex and race masters used here are the 新規作成用 ones. LIKE '%…%' accepts the grid text
        ' when it is contained in the master text, and quotes are doubled before the text is
        ' embedded.
        Dim strSql As String = "SELECT E.*, S.性別, R.レース FROM ((開催種目DB E LEFT JOIN 新規作成用性別マスタ S ON S.性別ID = E.性別ID) "
        strSql &= "LEFT JOIN 新規作成用レースマスタ R ON R.レースID = E.レースID) WHERE E.種目ID = " & dgv.CurrentRow.Cells("種目ID").Value & " AND "
        strSql &= "性別 LIKE '%" & Replace(CStr(dgv.CurrentRow.Cells("性別").Value), "'", "''") & "%' AND レース LIKE '%" & Replace(CStr(dgv.CurrentRow.Cells("レース").Value), "'", "''") & "%'"
        Dim tblCheck As DataTable = GetTableFromSQL(strSql)

        ' No match means the combination is not hosted, so the row is rejected.
        If tblCheck.Rows.Count = 0 Then
            MessageBox.Show("開催種目でない競技が含まれています。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Return
        Else
            ' Only the first matching row's class list is used. When that list is empty, any class
            ' is accepted. Otherwise, every filled class cell must name a listed class.
            If tblCheck.Rows(0)("クラス").ToString <> "" Then
                For Each col As DataGridViewColumn In dgv.Columns
                    If IsInteger(col.Name) = False Then
                        Continue For
                    Else
                        If dgv.CurrentRow.Cells(col.Name).Value Is DBNull.Value Then Continue For
                        If tblCheck.Rows(0)("クラス").ToString.Split(",").Contains(col.Name) = False Then
                            MessageBox.Show("開催種目でない競技が含まれています。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The combo columns are unbound, so the chosen texts exist only in grid cells. This copies
    ''' them, with IDs looked up by text in the masters, into the DataRow that later queries and
    ''' saving read.
    ''' </summary>
    Private Sub dgvRace2_RowValidated(sender As Object, e As DataGridViewCellEventArgs) _
    Handles dgvRace2Individual.RowValidated, _
            dgvRace2Team.RowValidated

        Dim dgv As DataGridView = sender

        Dim tbl As DataTable = dgv.DataSource

        ' The placeholder new row has no bound DataRow.
        If dgv.Rows(e.RowIndex).IsNewRow Then Return
        Dim drvTarget As DataRowView = dgv.Rows(e.RowIndex).DataBoundItem
        Dim rowTarget As DataRow = drvTarget.Row
        ' The DataRow is reached through the DataRowView, so its table index is used instead of
        ' the grid row index, which can differ.
        Dim intNo As Integer = rowTarget.Table.Rows.IndexOf(rowTarget)

        tbl.Rows(intNo)("種目ID") = GetValuefromSQL("SELECT 種目ID FROM 種目マスタ WHERE 種目 = '" & Replace(CStr(dgv.Rows(e.RowIndex).Cells("種目").FormattedValue), "'", "''") & "'")
        tbl.Rows(intNo)("種目") = dgv.Rows(e.RowIndex).Cells("種目").FormattedValue
        tbl.Rows(intNo)("性別ID") = GetValuefromSQL("SELECT 性別ID FROM 性別マスタ WHERE 性別 = '" & Replace(CStr(dgv.Rows(e.RowIndex).Cells("性別").FormattedValue), "'", "''") & "'")
        tbl.Rows(intNo)("性別") = dgv.Rows(e.RowIndex).Cells("性別").FormattedValue
        tbl.Rows(intNo)("レースID") = GetValuefromSQL("SELECT レースID FROM レースマスタ WHERE レース = '" & Replace(CStr(dgv.Rows(e.RowIndex).Cells("レース").FormattedValue), "'", "''") & "'")
        tbl.Rows(intNo)("レース") = dgv.Rows(e.RowIndex).Cells("レース").FormattedValue
    End Sub

    Private Sub dgvRace2_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) _
    Handles dgvRace2Individual.UserDeletingRow, _
            dgvRace2Team.UserDeletingRow

    End Sub

#End Region


#Region "ボタン_Click"

    ''' <summary>
    ''' Only switches panels back. Both grids and their tables are kept as they are.
    ''' </summary>
    Private Sub btnPrev4_Click(sender As Object, e As EventArgs) _
    Handles btnPrev4.Click

        pnlNewRace4.Visible = False
        pnlNewRace3.Visible = True
    End Sub


    Private Sub btnNext4_Click(sender As Object, e As EventArgs) _
    Handles btnNext4.Click

        ' Either check failing leaves page 4 showing, and SetNewRace5 runs only after the panel
        ' switch.
        If CheckData4() = False Then Return
        If SaveData4() = False Then Return

        pnlNewRace4.Visible = False
        pnlNewRace5.Visible = True

        SetNewRace5()
    End Sub

#End Region


#Region "プログラム入力"

    Private Sub SetNewRace4()

        ' Removes old columns, so each rebuild starts from freshly generated bound columns before
        ' the combo swap.
        dgvRace2Individual.DataSource = Nothing : dgvRace2Individual.Columns.Clear()
        dgvRace2Team.DataSource = Nothing : dgvRace2Team.Columns.Clear()

        'クロス集計クエリ生成
        Dim strSql As String

        ' Access crosstab with one row per program number, order and event/sex/race. Each class
        ' column holds FIRST(競技順序2), and only non-team strokes are included.
        strSql = "TRANSFORM FIRST(E.競技順序2) SELECT E.プログラムNO, E.種目ID, S.種目, E.性別ID, SE.性別, E.レースID, R.レース FROM ((((競技DB E "
        strSql &= "LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST ON ST.泳法ID = S.泳法ID) "
        strSql &= "LEFT JOIN 性別マスタ SE ON SE.性別ID = E.性別ID) LEFT JOIN レースマスタ R ON R.レースID = E.レースID) "
        strSql &= "WHERE ST.団体 = FALSE "
        strSql &= "GROUP BY E.プログラムNO, E.競技順序1, E.種目ID, S.種目, E.性別ID, SE.性別, E.レースID, R.レース "
        strSql &= "ORDER BY E.プログラムNO, E.競技順序1 "
        ' The IN list fixes the pivot columns to the class master's IDs in master order, so
        ' classes without 競技DB rows still get a column.
        strSql &= "PIVOT E.クラスID IN ("

        'クラスマスタ取得
        Dim strSqlGrade As String

        ' Classes used in クラスDB sort by their smallest クラス基準ID, and unused ones follow by 9999 +
        ' クラスID. For example, a class with minimum 基準 2 precedes unused class 3 (key 10002).
        strSqlGrade = "SELECT C.クラスID, C.クラス "
        strSqlGrade &= "FROM クラスマスタ C "
        strSqlGrade &= "LEFT JOIN (SELECT C.クラスID, C.クラス, B.クラス基準ID FROM (SELECT MIN(C.クラス基準ID) AS クラス基準ID, C.クラスID FROM クラスDB C "
        strSqlGrade &= "LEFT JOIN クラスマスタ M ON M.クラスID = C.クラスID WHERE C.クラスID IS NOT NULL AND M.団体 = FALSE GROUP BY C.クラスID) B "
        strSqlGrade &= "LEFT JOIN クラスマスタ C ON C.クラスID = B.クラスID) B ON B.クラスID = C.クラスID "
        strSqlGrade &= "WHERE C.団体 = FALSE ORDER BY IIF(B.クラス基準ID IS NULL, 9999 + C.クラスID, B.クラス基準ID)"

        Dim tblGrade As DataTable = GetTableFromSQL(strSqlGrade)

        ' A dummy class 0 keeps the IN list from being empty and produces the "0" column.
        If tblGrade.Rows.Count = 0 Then tblGrade.Rows.Add({0, ""})

        For rowNo As Integer = 0 To tblGrade.Rows.Count - 1
            If rowNo <> 0 Then strSql &= ", "
            strSql &= tblGrade.Rows(rowNo)("クラスID")
        Next
        strSql &= ")"

        Dim tblFromSQL As DataTable = GetTableFromSQL(strSql)

        'カラムヘッダーテキスト設定
        For Each col As DataColumn In tblFromSQL.Columns
            If IsInteger(col.ColumnName) = False Then
                Continue For
            Else
                ' Captions are stored on the DataTable and read later by
                ' SetDataGridViewColumnRace2. Setting the "0" column to True in every loaded row
                ' lets those rows pass the class checks in CellValidated and RowValidating.
                col.Caption = tblGrade.Select("クラスID = " & col.ColumnName)(0)("クラス")
                If col.ColumnName = "0" Then
                    For Each row As DataRow In tblFromSQL.Rows
                        row(col.ColumnName) = True
                    Next
                End If
            End If
        Next

        dgvRace2Individual.DataSource = tblFromSQL

        'クロス集計クエリ生成
        strSql = "TRANSFORM FIRST(E.競技順序2) SELECT E.プログラムNO, E.種目ID, S.種目, E.性別ID, SE.性別, E.レースID, R.レース FROM ((((競技DB E "
        strSql &= "LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST ON ST.泳法ID = S.泳法ID) "
        strSql &= "LEFT JOIN 性別マスタ SE ON SE.性別ID = E.性別ID) LEFT JOIN レースマスタ R ON R.レースID = E.レースID) "
        strSql &= "WHERE ST.団体 = TRUE "
        strSql &= "GROUP BY E.プログラムNO, E.競技順序1, E.種目ID, S.種目, E.性別ID, SE.性別, E.レースID, R.レース "
        strSql &= "ORDER BY E.プログラムNO, E.競技順序1 "
        strSql &= "PIVOT E.クラスID IN ("

        'クラスマスタ取得
        strSqlGrade = "SELECT C.クラスID, C.クラス "
        strSqlGrade &= "FROM クラスマスタ C "
        strSqlGrade &= "LEFT JOIN (SELECT C.クラスID, C.クラス, B.クラス基準ID FROM (SELECT MIN(C.クラス基準ID) AS クラス基準ID, C.クラスID FROM クラスDB C "
        strSqlGrade &= "LEFT JOIN クラスマスタ M ON M.クラスID = C.クラスID WHERE C.クラスID IS NOT NULL AND M.団体 = TRUE GROUP BY C.クラスID) B "
        strSqlGrade &= "LEFT JOIN クラスマスタ C ON C.クラスID = B.クラスID) B ON B.クラスID = C.クラスID "
        strSqlGrade &= "WHERE C.団体 = TRUE ORDER BY IIF(B.クラス基準ID IS NULL, 9999, B.クラス基準ID)"

        tblGrade = GetTableFromSQL(strSqlGrade)

        If tblGrade.Rows.Count = 0 Then tblGrade.Rows.Add({0, ""})

        For rowNo As Integer = 0 To tblGrade.Rows.Count - 1
            If rowNo <> 0 Then strSql &= ", "
            strSql &= tblGrade.Rows(rowNo)("クラスID")
        Next
        strSql &= ")"

        tblFromSQL = GetTableFromSQL(strSql)

        'カラムヘッダーテキスト設定
        For Each col As DataColumn In tblFromSQL.Columns
            If IsInteger(col.ColumnName) = False Then
                Continue For
            Else
                col.Caption = tblGrade.Select("クラスID = " & col.ColumnName)(0)("クラス")
                If col.ColumnName = "0" Then
                    For Each row As DataRow In tblFromSQL.Rows
                        row(col.ColumnName) = True
                    Next
                End If
            End If
        Next

        dgvRace2Team.DataSource = tblFromSQL

        dgvRace2Individual.CurrentCell = Nothing
        dgvRace2Team.CurrentCell = Nothing

        'Set ComboBox
        SetDataGridViewRace2ComboBoxColumn(dgvRace2Individual, "種目", GetTableFromSQL("SELECT S2.種目ID, S2.種目 FROM ((開催種目DB S1 LEFT JOIN 種目マスタ S2 ON S1.種目ID = S2.種目ID) LEFT JOIN 泳法マスタ S3 ON S2.泳法ID = S3.泳法ID) WHERE S3.団体 = FALSE ORDER BY S1.開催種目ID"))
        SetDataGridViewRace2ComboBoxColumn(dgvRace2Team, "種目", GetTableFromSQL("SELECT S2.種目ID, S2.種目 FROM ((開催種目DB S1 LEFT JOIN 種目マスタ S2 ON S1.種目ID = S2.種目ID) LEFT JOIN 泳法マスタ S3 ON S2.泳法ID = S3.泳法ID) WHERE S3.団体 = TRUE ORDER BY S1.開催種目ID"))

        SetDataGridViewRace2ComboBoxColumn(dgvRace2Individual, "性別", GetTableFromSQL("SELECT * FROM 性別マスタ ORDER BY 性別ID"))
        SetDataGridViewRace2ComboBoxColumn(dgvRace2Team, "性別", GetTableFromSQL("SELECT * FROM 性別マスタ ORDER BY 性別ID"))

        SetDataGridViewRace2ComboBoxColumn(dgvRace2Individual, "レース", GetTableFromSQL("SELECT * FROM レースマスタ ORDER BY レースID"))
        SetDataGridViewRace2ComboBoxColumn(dgvRace2Team, "レース", GetTableFromSQL("SELECT * FROM レースマスタ ORDER BY レースID"))

        ' Styling must come after the combo swap, because the swapped columns are new and are
        ' matched by name.
        SetDataGridViewColumnRace2(dgvRace2Individual)
        SetDataGridViewColumnRace2(dgvRace2Team)

        ' Grids are read-only exactly when _Enabled is False.
        dgvRace2Individual.ReadOnly = _Enabled = False
        dgvRace2Team.ReadOnly = _Enabled = False
    End Sub

#End Region


#Region "DataGridView設定"

    ''' <summary>
    ''' Replaces a bound text column with an unbound combo column at the same position. Its items
    ''' come from the column of the same name in Table, and each row's current value is copied over.
    ''' Because the new column has no DataPropertyName, later edits reach the DataTable only through
    ''' RowValidated.
    ''' </summary>
    Public Sub SetDataGridViewRace2ComboBoxColumn(ByVal dgv As DataGridView, ByVal strColumnName As String, ByVal Table As DataTable)

        Dim col As New DataGridViewComboBoxColumn
        For Each row As DataRow In Table.Rows
            col.Items.Add(row(strColumnName))
        Next
        col.DisplayStyleForCurrentCellOnly = True
        ' Inserting at the old index shifts the original column right. The name is given only
        ' after removal, so row.Cells(strColumnName) in the copy loop still reads the original
        ' column.
        dgv.Columns.Insert(dgv.Columns(strColumnName).Index, col)

        For Each row As DataGridViewRow In dgv.Rows
            row.Cells(dgv.Columns.IndexOf(col)).Value = row.Cells(strColumnName).Value
        Next

        dgv.Columns.Remove(strColumnName)
        col.Name = strColumnName
    End Sub

    ''' <summary>
    ''' Class columns take the captions set in SetNewRace4 and are narrow and centred, with "0"
    ''' hidden. The four named columns get fixed widths, and every other column, such as the ID
    ''' columns, is hidden. Visible columns are not sortable, so rows stay in table order.
    ''' </summary>
    Private Sub SetDataGridViewColumnRace2(ByVal dgv As DataGridView)

        For Each col As DataGridViewColumn In dgv.Columns
            If IsInteger(col.Name) Then
                'HeaderText設定
                col.HeaderText = CType(dgv.DataSource, DataTable).Columns(col.Name).Caption
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.Width = 40
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                If col.Name = "0" Then col.Visible = False
            Else
                Select Case col.Name
                    Case "種目"
                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        col.Width = 240
                        col.SortMode = DataGridViewColumnSortMode.NotSortable
                    Case "性別"
                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        col.Width = 60
                        col.SortMode = DataGridViewColumnSortMode.NotSortable
                    Case "レース"
                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        col.Width = 100
                        col.SortMode = DataGridViewColumnSortMode.NotSortable
                    Case "プログラムNO"
                        col.HeaderText = "No."
                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        col.Width = 40
                        col.SortMode = DataGridViewColumnSortMode.NotSortable
                    Case Else
                        col.Visible = False
                End Select
            End If
        Next
    End Sub

#End Region

End Class
