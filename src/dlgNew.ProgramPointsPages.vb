' Drives pages 4 to 6 of the new-race wizard: it writes the race grids into 競技DB, builds and saves
' the program list (name, day, order and award order) in プログラムNOマスタ, then builds and saves the
' points per finishing place in 得点DB. Each Next button runs CheckDataN and SaveDataN, then hides
' its panel, shows the next one and calls SetNewRaceN to load it from the tables just saved. Each
' SaveDataN reads its grid and deletes, then re-inserts, its whole table. When _Enabled is False,
' the save functions return True without writing and the grids are read-only. The last page copies
' the working database file to a file named after the race.
Imports System.IO

Partial Public Class dlgNew
    Inherits Form


    '保存：レースデータ4
    Private Function SaveData4() As Boolean

        ' When editing is disabled, nothing is written and True lets the wizard move on.
        If Not _Enabled Then Return True

        ' All statements are collected first and passed to UpdateDatabase in a single call,
        ' starting with a DELETE that clears the whole table before it is rebuilt.
        Dim Sql As New List(Of String)

        '更新SQL文＆実行
        Sql.Add("DELETE FROM 競技DB")

        '個人用
        For Each dgvRow As DataGridViewRow In dgvRace2Individual.Rows
            ' The blank entry row at the bottom of the grid holds no race and is skipped.
            If dgvRow.IsNewRow = True Then Continue For

            If dgvRow.Cells("種目").Value = "個人ﾒﾄﾞﾚｰ400m" Then
                dgvRow.Cells("種目").Value = dgvRow.Cells("種目").Value
            End If

            ' Only columns whose names are integers are class columns; the other columns (プログラムNO,
            ' 種目ID and so on) are read by name inside the INSERT.
            For Each dgvColumn As DataGridViewColumn In dgvRace2Individual.Columns
                If IsInteger(dgvColumn.Name) = False Then Continue For
                If dgvRow.Cells(dgvColumn.Name).Value Is DBNull.Value Then Continue For
                Dim クラスID As String = dgvColumn.Name
                ' Column "0" stands for a race with no class, so it is stored as a SQL NULL
                ' instead of ID 0.
                If クラスID = "0" Then クラスID = "NULL"

                Dim Str As String = "INSERT INTO 競技DB (プログラムNO, 競技順序1, 競技順序2, 種目ID, 性別ID, クラスID, レースID) VALUES "
                ' 競技順序1 is the row's position in the grid and 競技順序2 is the cell's value. For
                ' example, row index 2 with 3 in class column "5" inserts (プログラムNO, 2, 3, 種目ID,
                ' 性別ID, 5, レースID). Empty (DBNull) cells produce no row.
                Str &= "(" & dgvRow.Cells("プログラムNO").Value & ", " & dgvRace2Individual.Rows.IndexOf(dgvRow) & ", " & dgvRow.Cells(dgvColumn.Name).Value & ", " & dgvRow.Cells("種目ID").Value & ", " & dgvRow.Cells("性別ID").Value & ", " & クラスID & ", " & dgvRow.Cells("レースID").Value & ")"
                Sql.Add(Str)
            Next dgvColumn
        Next dgvRow

        '団体用
        For Each dgvRow As DataGridViewRow In dgvRace2Team.Rows
            If dgvRow.IsNewRow = True Then Continue For

            ' Team races are written the same way, each row's position counted within the team
            ' grid.
            For Each dgvColumn As DataGridViewColumn In dgvRace2Team.Columns
                If IsInteger(dgvColumn.Name) = False Then Continue For
                If dgvRow.Cells(dgvColumn.Name).Value Is DBNull.Value Then Continue For
                Dim クラスID As String = dgvColumn.Name
                If クラスID = "0" Then クラスID = "NULL"

                Dim Str As String = "INSERT INTO 競技DB (プログラムNO, 競技順序1, 競技順序2, 種目ID, 性別ID, クラスID, レースID) VALUES "
                Str &= "(" & dgvRow.Cells("プログラムNO").Value & ", " & dgvRace2Team.Rows.IndexOf(dgvRow) & ", " & dgvRow.Cells(dgvColumn.Name).Value & ", " & dgvRow.Cells("種目ID").Value & ", " & dgvRow.Cells("性別ID").Value & ", " & クラスID & ", " & dgvRow.Cells("レースID").Value & ")"
                Sql.Add(Str)
            Next dgvColumn
        Next dgvRow

        ' Saved program names are cleared along with the races, so SetNewRace5 rebuilds each name
        ' from the new 競技DB contents.
        Sql.Add("DELETE FROM プログラムNOマスタ")

        ' On failure, False keeps the wizard on this page.
        If UpdateDatabase(Sql) = False Then Return False

        Return True

    End Function


    'データにエラーがあればメッセージを返す：画面5
    Private Sub dgvProgram_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvProgram.CellValidating

        ' Checks run only when the user has changed the cell, so moving through untouched cells
        ' raises no error.
        If Not dgvProgram.IsCurrentCellDirty Then Exit Sub

        If dgvProgram.Columns(e.ColumnIndex).Name = "プログラム" Then

            'トリムしてから
            If e.FormattedValue.ToString().Trim() = "" Then
                MessageBox.Show("プログラムを入力してください。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Cancel keeps the focus in the cell until a non-blank name is entered or the edit
                ' is abandoned.
                e.Cancel = True
            End If

        ElseIf dgvProgram.Columns(e.ColumnIndex).Name = "日付" Then
            ' A new day is copied to every row below the edited one. For example, setting day 2 on
            ' row index 1 of 5 also sets rows 2, 3 and 4, while rows above keep their days.
            For i = e.RowIndex + 1 To dgvProgram.Rows.Count - 1
                dgvProgram.Rows(i).Cells("日付").Value = e.FormattedValue
            Next
        End If

    End Sub


    '前へボタン：画面5
    Private Sub btnPrev5_Click(sender As System.Object, e As System.EventArgs) Handles btnPrev5.Click
        pnlNewRace5.Visible = False
        pnlNewRace4.Visible = True
    End Sub


    '次へボタン：画面5
    Private Sub btnNext5_Click(sender As System.Object, e As System.EventArgs) Handles btnNext5.Click

        ' Saving must finish before SetNewRace6 runs, because the points grid is built from the
        ' プログラムNOマスタ rows that SaveData5 writes.
        If CheckData5() = False Then Exit Sub
        If SaveData5() = False Then Exit Sub

        pnlNewRace5.Visible = False
        pnlNewRace6.Visible = True

        SetNewRace6()

    End Sub


    '作成画面：レースデータ5
    Private Sub SetNewRace5()

        'dgvProgramを初期化
        dgvProgram.DataSource = Nothing
        ' Columns are cleared because the previous load swapped in a combo column by hand, and a
        ' new binding alone would not remove it.
        dgvProgram.Columns.Clear()

        '種目名を取得
        Dim Sql1 As String
        ' Builds a default label per program from the event, sex, class and race names. Each part
        ' is shown only when the program has exactly one distinct value for it. A program that
        ' holds both sexes of a single event gets the event name followed by a blank sex part.
        Sql1 = "SELECT C1.プログラムNO, IIF(C9.種目数 = 1, ST.種目, '') & ' ' & IIF(C2.性別数 = 1, S.性別, '') & ' ' & IIF(C3.クラス数 = 1, C.クラス, '') & ' ' & IIF(C6.レース数 = 1, R.レース, '') AS 競技 "
        ' Access needs each extra JOIN wrapped in its own parentheses, which is why the FROM
        ' clause opens thirteen of them.
        Sql1 &= "FROM (((((((((((((SELECT プログラムNO, 種目ID FROM 競技DB GROUP BY プログラムNO, 種目ID) C1 "
        Sql1 &= "LEFT JOIN (SELECT プログラムNO, COUNT(種目ID) AS 種目数 FROM (SELECT プログラムNO, 種目ID FROM 競技DB GROUP BY プログラムNO, 種目ID) C GROUP BY プログラムNO) C9 ON C9.プログラムNO = C1.プログラムNO) "
        Sql1 &= "LEFT JOIN (SELECT プログラムNO, COUNT(性別ID) AS 性別数 FROM (SELECT プログラムNO, 性別ID FROM 競技DB GROUP BY プログラムNO, 性別ID) C GROUP BY プログラムNO) C2 ON C2.プログラムNO = C1.プログラムNO) "
        ' COUNT(クラスID) skips NULLs, so a program whose races all have no class gets クラス数 0 and no
        ' class name.
        Sql1 &= "LEFT JOIN (SELECT プログラムNO, COUNT(クラスID) AS クラス数 FROM (SELECT プログラムNO, クラスID FROM 競技DB GROUP BY プログラムNO, クラスID) C GROUP BY プログラムNO) C3 ON C3.プログラムNO = C1.プログラムNO) "
        Sql1 &= "LEFT JOIN (SELECT プログラムNO, COUNT(レースID) AS レース数 FROM (SELECT プログラムNO, レースID FROM 競技DB GROUP BY プログラムNO, レースID) C GROUP BY プログラムNO) C6 ON C6.プログラムNO = C1.プログラムNO) "
        ' MIN picks one ID per attribute to look up a name. The name appears only when the
        ' matching count is 1, so the choice of MIN affects nothing.
        Sql1 &= "LEFT JOIN (SELECT プログラムNO, MIN(種目ID) AS 種目ID2 FROM 競技DB GROUP BY プログラムNO) C8 ON C8.プログラムNO = C1.プログラムNO) "
        Sql1 &= "LEFT JOIN (SELECT プログラムNO, MIN(性別ID) AS 性別ID2 FROM 競技DB GROUP BY プログラムNO) C4 ON C4.プログラムNO = C1.プログラムNO) "
        Sql1 &= "LEFT JOIN (SELECT プログラムNO, MIN(クラスID) AS クラスID2 FROM 競技DB GROUP BY プログラムNO) C5 ON C5.プログラムNO = C1.プログラムNO) "
        Sql1 &= "LEFT JOIN (SELECT プログラムNO, MIN(レースID) AS レースID2 FROM 競技DB GROUP BY プログラムNO) C7 ON C7.プログラムNO = C1.プログラムNO) "
        Sql1 &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = C1.種目ID) "
        Sql1 &= "LEFT JOIN 性別マスタ S ON S.性別ID = C4.性別ID2) "
        Sql1 &= "LEFT JOIN クラスマスタ C ON C.クラスID = C5.クラスID2) "
        Sql1 &= "LEFT JOIN レースマスタ R ON R.レースID = C7.レースID2) "

        'テーブルを抽出＆設定
        Dim Sql2 As String
        ' The RIGHT JOIN keeps every program number in 競技DB even if it has no saved row, and a
        ' missing saved name falls back to the computed label.
        Sql2 = "SELECT E.プログラムNO, IIF(ISNULL(P.プログラム), E.競技, P.プログラム) AS プログラム, P.日付, P.プログラムオーダーID, O1.オーダー AS プログラムオーダー, P.表彰オーダーID, O2.表彰 AS 表彰オーダー "
        Sql2 &= "FROM (((プログラムNOマスタ P "
        Sql2 &= "RIGHT JOIN (" & Sql1 & ") E ON E.プログラムNO = P.プログラムNO) "
        Sql2 &= "LEFT JOIN 新規作成用オーダーマスタ O1 ON O1.オーダーID = P.プログラムオーダーID) LEFT JOIN 新規作成用表彰マスタ O2 ON O2.表彰ID = P.表彰オーダーID) "
        ' Sql1 gives one row per program and event. When a program has several events, their
        ' labels all start with an empty event part and match, so this GROUP BY collapses them
        ' into one row per program.
        Sql2 &= "GROUP BY E.プログラムNO, E.競技, P.プログラム, P.日付, P.プログラムオーダーID, O1.オーダー, P.表彰オーダーID, O2.表彰 "

        Dim Table As DataTable
        Table = GetTableFromSQL(Sql2)
        dgvProgram.DataSource = Table

        '日付のコンボボックス用データ作成
        Dim Date1, Date2 As Date
        ' The meet's first and last days bound the choices in the day combo.
        Date1 = CDate(GetValuefromSQL("SELECT 日付1 FROM 大会マスタ"))
        Date2 = CDate(GetValuefromSQL("SELECT 日付2 FROM 大会マスタ"))
        'データを追加
        Table = New DataTable
        Table.Columns.Add("日付", GetType(Date))
        Dim i_date As Integer = 0
        ' The bounds are inclusive: a first day and a last day one day later give two entries.
        ' Table.Rows(0) below needs at least one entry, so 日付2 must not be earlier than 日付1.
        Do While (Date1.AddDays(i_date) <= Date2)
            Table.Rows.Add(Date1.AddDays(i_date))
            i_date += 1
        Loop

        Dim DateColumn As New DataGridViewComboBoxColumn
        DateColumn.DisplayStyleForCurrentCellOnly = True
        DateColumn.DisplayMember = "日付"
        DateColumn.ValueMember = "日付"
        DateColumn.DataSource = Table

        'プログラムの挿入
        DateColumn.DataPropertyName = "日付"
        ' The combo column is inserted at the bound column's position before that column is
        ' removed, and it is renamed only after removal, so Columns("日付") finds the old column
        ' here and the combo afterwards.
        dgvProgram.Columns.Insert(dgvProgram.Columns("日付").Index, DateColumn)
        dgvProgram.Columns.Remove("日付")
        DateColumn.Name = "日付"

        'プログラム＆表彰コンボボックス
        dgvProgram.SetDataGridViewComboBoxColumn("プログラムオーダーID", "プログラムオーダー", "SELECT オーダーID AS プログラムオーダーID, オーダー AS プログラムオーダー FROM 新規作成用オーダーマスタ ORDER BY オーダーID", False)
        dgvProgram.SetDataGridViewComboBoxColumn("表彰オーダーID", "表彰オーダー", "SELECT 表彰ID AS 表彰オーダーID, 表彰 AS 表彰オーダー FROM 新規作成用表彰マスタ ORDER BY 表彰ID", False)

        '初期値が無ければ代入
        Dim InitOrder, InitHyosho As Integer
        ' ORDER BY puts the smallest ID first, and that ID is the default for rows without a saved
        ' order.
        InitOrder = CInt(GetValuefromSQL("SELECT オーダーID FROM 新規作成用オーダーマスタ ORDER BY オーダーID"))
        InitHyosho = CInt(GetValuefromSQL("SELECT 表彰ID FROM 新規作成用表彰マスタ ORDER BY 表彰ID"))

        ' Table now holds the day list, so rows without a saved day get the meet's first day.
        For Each r As DataGridViewRow In dgvProgram.Rows
            If r.Cells("日付").Value Is Nothing Or r.Cells("日付").Value Is DBNull.Value Then
                r.Cells("日付").Value = Table.Rows(0).Item("日付")
            End If
            If r.Cells("プログラムオーダー").Value Is DBNull.Value Then
                r.Cells("プログラムオーダー").Value = InitOrder
            End If
            If r.Cells("表彰オーダー").Value Is DBNull.Value Then
                r.Cells("表彰オーダー").Value = InitHyosho
            End If
        Next

        '列を設定する
        SetDataGridViewColumnProgram()

        'ReadOnly設定
        dgvProgram.ReadOnly = Not _Enabled

    End Sub


    'データグリッドの列を設定：プログラム選択
    Private Sub SetDataGridViewColumnProgram()

        ' Only the number, name, day and the two order columns are shown, and ID columns are
        ' hidden. Sorting is turned off so grid rows stay in table order, which SaveData5 relies
        ' on.
        For Each dgvColumn As DataGridViewColumn In dgvProgram.Columns
            Select Case dgvColumn.Name
                Case "プログラムNO"
                    dgvColumn.HeaderText = "No."
                    dgvColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvColumn.Width = 40
                    dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgvColumn.ReadOnly = True
                Case "プログラム"
                    dgvColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvColumn.Width = 230
                    dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "日付"
                    dgvColumn.HeaderText = "日程"
                    dgvColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgvColumn.Width = 120
                    dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "プログラムオーダー", "表彰オーダー"
                    dgvColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvColumn.Width = 120
                    dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    dgvColumn.Visible = False
            End Select
        Next dgvColumn
    End Sub


    'データにエラーがあればメッセージを返す：画面5
    Private Function CheckData5() As Boolean
        ' Both branches return True, so Next on this page always goes on to save.
        If Not _Enabled Then Return True
        Return True
    End Function


    '保存：レースデータ5
    Private Function SaveData5() As Boolean

        If Not _Enabled Then Return True

        Dim Sql As New List(Of String)
        Dim Table As DataTable
        ' Names and order IDs are read from the bound table. Only the day comes from the grid
        ' cell.
        Table = dgvProgram.DataSource
        Sql.Add("DELETE FROM プログラムNOマスタ")

        For Each r As DataRow In Table.Rows
            Dim Day As String
            ' The grid row at the table row's index is used, which holds because sorting is
            ' disabled. The formatted text is what gets embedded in the Access #date# literal.
            Day = dgvProgram.Rows(Table.Rows.IndexOf(r)).Cells("日付").FormattedValue
            Dim S As String
            S = "INSERT INTO プログラムNOマスタ (プログラムNO, プログラム, 日付, プログラムオーダーID, 表彰オーダーID) VALUES "
            ' Single quotes in the name are doubled so the text stays inside its SQL string
            ' literal.
            S &= "(" & r("プログラムNO").ToString() & ", '" & r("プログラム").ToString().Replace("'", "''") & "', #" & Day & "#, " & r("プログラムオーダーID").ToString() & ", " & r("表彰オーダーID").ToString() & ")"
            Sql.Add(S)
        Next r

        If UpdateDatabase(Sql) = False Then Return False

        Return True

    End Function


    'データにエラーがあればメッセージを返す：得点
    Private Sub dgvPoint_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvPoint.CellValidating

        ' Only cells that the user has changed are checked.
        If Not dgvPoint.IsCurrentCellDirty Then Exit Sub

        If Not IsInteger(CStr(e.FormattedValue)) Then
            MessageBox.Show("得点は数値で入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

        Else
            If chkPoint.Checked = True Then
                '同じカテゴリのセルを更新
                For Each dgvRow As DataGridViewRow In dgvPoint.Rows
                    ' With the box checked, the value goes to the same place column of every
                    ' program of the same kind (team or individual). For example, 10 typed in 1位
                    ' of an individual program sets 1位 of all individual programs to 10.
                    If dgvRow.Cells("団体").Value <> dgvPoint.Rows(e.RowIndex).Cells("団体").Value Then Continue For
                    dgvRow.Cells(e.ColumnIndex).Value = e.FormattedValue
                Next dgvRow
            End If
        End If
    End Sub


    '順位変更
    Private Sub udPoint_ValueChanged(sender As Object, e As EventArgs) Handles udPoint.ValueChanged

        Dim Table As DataTable
        Table = CType(dgvPoint.DataSource, DataTable)
        ' SetNewRace6 clears DataSource before it sets udPoint, so those programmatic changes exit
        ' here.
        If Table Is Nothing Then Exit Sub

        '列を追加or削除
        If Table.Columns.Contains(udPoint.Value.ToString()) Then
            ' Place columns are named "1" to "N" and come last in order, so trimming from the end
            ' removes the surplus. For example, going from 8 to 6 removes "8" and then "7". The
            ' code below then resets every place's points with override on.
            Do While Table.Columns.Contains((CInt(udPoint.Value) + 1).ToString())
                Table.Columns.RemoveAt(Table.Columns.Count - 1)
            Loop

        Else
            ' When N grows, each missing place column up to N is added as an Integer column.
            For i = 1 To CInt(udPoint.Value)
                If Not Table.Columns.Contains(i.ToString()) Then
                    Table.Columns.Add(New DataColumn(i.ToString(), GetType(Integer)))
                End If
            Next

        End If

        '初期値を代入
        GetInitPoint(Table, True)

        '列を設定する
        SetDataGridViewColumnPoint()

    End Sub


    '前へボタン：画面6
    Private Sub btnPrev6_Click(sender As System.Object, e As System.EventArgs) Handles btnPrev6.Click
        pnlNewRace6.Visible = False
        pnlNewRace5.Visible = True
    End Sub


    '次へボタン：画面6
    Private Sub btnNext6_Click(sender As System.Object, e As System.EventArgs) Handles btnNext6.Click

        If CheckData6() = False Then Exit Sub
        If SaveData6() = False Then Exit Sub

        ' Removes rows from 資格級DB: with index 0 it deletes those whose クラス is '-', otherwise all
        ' others.
        If _Enabled Then
            '資格級が一つだけの場合は"-"で設定
            If cmbRank.SelectedIndex = 0 Then
                '"-"を削除
                UpdateDatabase("DELETE FROM 資格級DB WHERE クラス = '-'")
            Else
                '上記以外を削除
                UpdateDatabase("DELETE FROM 資格級DB WHERE クラス <> '-'")
            End If

            ' The new race file is named after the race and lives in DATABASE_PATH, and FileName
            ' exposes this path to the caller.
            _FileName = DATABASE_PATH & "\" & Me.cmbRaceName.Text & ".mdb"
            ' File.Copy without the overwrite flag throws if a file with that name already exists.
            File.Copy(DATABASE_PATH & "\" & DB_FILE, _FileName)
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub


    '作成画面：得点設定画面
    Private Sub SetNewRace6()

        'dgvPointを初期化
        dgvPoint.DataSource = Nothing
        dgvPoint.Columns.Clear()

        '初期値
        udPoint.Maximum = POINT_TARGET_MAX
        ' Eight places is the default when 得点DB has no points saved yet.
        udPoint.Value = 8

        '8位データを取得してみる
        Dim SqlMaxPlace As String
        SqlMaxPlace = "SELECT MAX(順位) AS 順位 FROM 得点DB"
        Dim Table As DataTable
        Table = GetTableFromSQL(SqlMaxPlace)

        ' When points are already saved, the highest saved place sets the place count.
        If Table.Rows(0).Item("順位") IsNot DBNull.Value Then
            udPoint.Value = CDec(Table.Rows(0).Item("順位"))
        End If

        chkPoint.Checked = True

        '種目名を取得
        Dim Sql As String
        ' An Access crosstab gives one row per program with its name and team flag. It adds one
        ' column per place, holding that place's points. The RIGHT JOIN keeps programs that have
        ' no points yet, with empty place cells.
        Sql = "TRANSFORM FIRST(P.得点) SELECT N.プログラムNO, N.プログラム, E.団体 "
        Sql &= "FROM ((得点DB P "
        Sql &= "RIGHT JOIN プログラムNOマスタ N ON P.プログラムNO = N.プログラムNO) "
        Sql &= "LEFT JOIN (SELECT E.プログラムNO, S2.団体 FROM ((競技DB E LEFT JOIN 種目マスタ S1 ON S1.種目ID = E.種目ID) LEFT JOIN 泳法マスタ S2 ON S2.泳法ID = S1.泳法ID) GROUP BY E.プログラムNO, S2.団体) E ON E.プログラムNO = N.プログラムNO) "
        Sql &= "GROUP BY N.プログラムNO, N.プログラム, E.団体 "
        Sql &= "ORDER BY N.プログラムNO "

        '最後のPIVOT部分を加える
        Sql &= " PIVOT P.順位 IN ("

        ' The IN list fixes the place columns to 1 to N even when no points exist. With N = 3 the
        ' text ends "PIVOT P.順位 IN (1, 2, 3)".
        For i = 1 To CInt(udPoint.Value)
            If Not i = 1 Then
                Sql &= ", "
            End If
            Sql &= i.ToString
        Next

        Sql &= ")"

        '取得＆設定
        Table = GetTableFromSQL(Sql)
        ' With override off, only empty cells get defaults and saved points are kept.
        dgvPoint.DataSource = Table

        '列を設定する
        SetDataGridViewColumnPoint()

        '初期値を代入
        GetInitPoint(Table, False)

        '画面の使用可能等を設定
        dgvPoint.ReadOnly = Not _Enabled
        udPoint.Enabled = _Enabled
        chkPoint.Enabled = _Enabled

    End Sub


    'データグリッドの列を設定：得点設定
    Private Sub SetDataGridViewColumnPoint()

        For Each dgvColumn As DataGridViewColumn In dgvPoint.Columns

            '順位
            If IsInteger(dgvColumn.Name) Then
                ' Integer-named columns are place columns: "3" is headed "3位" and stays editable.
                dgvColumn.HeaderText = dgvColumn.Name & "位"
                dgvColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                dgvColumn.Width = 40

            Else
                Select Case dgvColumn.Name
                    Case "プログラムNO"
                        dgvColumn.HeaderText = "No."
                        dgvColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dgvColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dgvColumn.Width = 40
                        dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvColumn.ReadOnly = True
                    Case "プログラム"
                        dgvColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dgvColumn.Width = 230
                        dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvColumn.ReadOnly = True
                    Case Else
                        ' Other columns, such as 団体, stay in the table but are hidden.
                        dgvColumn.Visible = False
                End Select
            End If
        Next dgvColumn
    End Sub


    '初期設定
    Private Sub GetInitPoint(ByVal Table As DataTable, ByVal FlagOverride As Boolean)

        ' With FlagOverride True every place cell is reset; with False only empty cells are
        ' filled.
        For Each dRow As DataRow In Table.Rows
            For Each dColumn As DataColumn In Table.Columns
                If IsInteger(dColumn.ColumnName) = False Then Continue For

                '上書きチェックが入っていない場合は値があったらスルー
                If FlagOverride = False And dRow(dColumn.ColumnName) IsNot DBNull.Value Then Continue For

                '初期値を設定
                If CBool(dRow("団体")) = True Then
                    ' Default points are N minus place plus 1, doubled for team events. With N =
                    ' 8, 1st gets 8 and 8th gets 1 for individual events, and 1st gets 16 for team
                    ' events.
                    dRow(dColumn.ColumnName) = (udPoint.Value - Integer.Parse(dColumn.ColumnName) + 1) * 2
                Else
                    dRow(dColumn.ColumnName) = udPoint.Value - Integer.Parse(dColumn.ColumnName) + 1
                End If
            Next dColumn
        Next dRow

    End Sub


    'データにエラーがあればメッセージを返す：得点
    Private Function CheckData6() As Boolean
        If Not _Enabled Then Return True
        Return True
    End Function


    '保存：レースデータ6
    Private Function SaveData6() As Boolean

        If Not _Enabled Then Return True

        Dim Sql As New List(Of String)
        Dim Table As DataTable
        Table = dgvPoint.DataSource

        '更新SQL文＆実行
        Sql.Add("DELETE FROM 得点DB")

        '得点のインサート文作成
        For Each dRow As DataRow In Table.Rows
            For Each dColumn As DataColumn In Table.Columns
                If IsInteger(dColumn.ColumnName) = False Then Continue For

                ' Each program gets one row per place column from 1 to N, so the saved places
                ' match the udPoint count.
                Sql.Add("INSERT INTO 得点DB (プログラムNO, 順位, 得点) VALUES (" & dRow("プログラムNO").ToString() & ", " & dColumn.ColumnName & ", " & dRow(dColumn.ColumnName).ToString() & ")")
            Next dColumn
        Next dRow

        If UpdateDatabase(Sql) = False Then Return False

        Return True

    End Function
    ''' <summary>
    ''' Holds the path of the race file copied in btnNext6_Click when editing is enabled.
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            Return _FileName
        End Get
    End Property
End Class
