' Moves a swimmer's entry from one row of the program race grid (CellFrom) to another (CellTo),
' and refreshes the error markers on the rows involved. If the entry's actual program differs from
' the target program, the user first picks an event, and the record's competition, distance, meet
' record and qualifying level are recomputed. The entry's columns are then copied into the target
' row, and SQL statements delete whatever occupies the target lane and move the record there. Heat
' entrant counts in the program set grid are adjusted afterwards. Grid row indexes are used
' directly as DataTable row indexes, so the grid rows must stay in the same order as the table
' rows.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Spire.Pdf
Imports Spire.Pdf.Graphics
Imports System.Drawing.Image
Imports System.Drawing.Imaging
Imports System.Drawing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "選手の競技の移動"

    ''' <summary>
    ''' 選手の移動
    ''' </summary>
    Private Sub MoveMember()

        ' The DataTable behind dgvProgramRace's BindingSource; edits to dt show up in the grid,
        ' and the grid's cell values read back from dt.
        Dim dt As DataTable = CType(dgvProgramRace.DataSource, BindingSource).DataSource
        Dim dr() As DataRow

        ' Dropping onto the same row does nothing except the reset of CellFrom and CellTo at the
        ' end.
        If CellFrom.RowIndex <> CellTo.RowIndex Then

            '出場パターンの確認
            dr = dt.Select("プログラムNO = " & dgvProgramRace.Rows(CellTo.RowIndex).Cells("プログラムNO").Value & " AND 組 = " _
                           & dgvProgramRace.Rows(CellTo.RowIndex).Cells("組").Value & " AND 氏名 IS NULL")
            ' A target row counts as occupied when 選手ID is set and is not -100; -100 is the
            ' placeholder swimmer ID that this method inserts for an emptied lane.
            If dgvProgramRace.Rows(CellTo.RowIndex).Cells("選手ID").Value IsNot DBNull.Value _
                AndAlso dgvProgramRace.Rows(CellTo.RowIndex).Cells("選手ID").Value <> -100 Then
                MessageBox.Show("移動先に既に選手が存在します。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' The current cell position is saved so that each cancel path below can restore
                ' it.
                Dim iRow = dgvProgramRace.CurrentCell.RowIndex
                Dim iCol = dgvProgramRace.CurrentCell.ColumnIndex

                ' Clears the current cell, ending any edit, before the bound rows are rewritten.
                dgvProgramRace.CurrentCell = Nothing

                Dim rowFrom = dgvProgramRace.Rows(CellFrom.RowIndex)
                Dim rowTo = dgvProgramRace.Rows(CellTo.RowIndex)
                Dim sqlList As List(Of String)

                '見込み記録がない場合（欠席届の場合）
                If rowFrom.Cells("プログラムNO2").Value.ToString <> rowTo.Cells("プログラムNO").Value.ToString Then
                    ' The dialog receives the target program number and the source entry's
                    ' DataRow, found by its 記録ID.
                    Dim dlg As New dlgSelectStyle(CInt(dgvProgramRace.Rows(CellTo.RowIndex).Cells("プログラムNO").Value),
                                               dt.Select("記録ID = " & dgvProgramRace.Rows(CellFrom.RowIndex).Cells("記録ID").Value)(0))
                    ' Cancelling abandons the whole move: the drag cells are cleared, the
                    ' selection is restored and the grid is repainted.
                    If dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                        '選択がキャンセルされた場合
                        CellFrom = Nothing
                        CellTo = Nothing
                        dgvProgramRace.CurrentCell = dgvProgramRace.Rows(iRow).Cells(iCol)
                        dgvProgramRace.Invalidate()
                        Exit Sub
                    End If

                    ' The selected event ID drives every lookup below.
                    Dim StyleID = CInt(dlg.cmbStyle.SelectedValue)

                    '同じ種目を選択していないかチェック
                    dr = dt.Select("選手ID = " & dgvProgramRace.Rows(CellFrom.RowIndex).Cells("選手ID").Value & " AND 実泳種目ID = " & StyleID _
                                   & " AND 記録ID <> " & dgvProgramRace.Rows(CellFrom.RowIndex).Cells("記録ID").Value)
                    ' Rejects the event if the same swimmer already has another record (a
                    ' different 記録ID) with that event.
                    If dr.Length <> 0 Then
                        MessageBox.Show("既にエントリーがあるため、選択した種目には変更できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        CellFrom = Nothing
                        CellTo = Nothing
                        dgvProgramRace.CurrentCell = dgvProgramRace.Rows(iRow).Cells(iCol)
                        dgvProgramRace.Invalidate()
                        Exit Sub
                    End If

                    ' A selected value of -1 skips the event rewrite, and the move then continues
                    ' with the entry's existing data.
                    If dlg.cmbStyle.SelectedValue <> -1 Then
                        Dim strClearOriginalID As String = ""

                        ' 元競技ID is cleared in the UPDATE only when the event actually changes.
                        If rowFrom.Cells("実泳種目ID").Value <> StyleID Then
                            strClearOriginalID = ", 元競技ID = NULL"
                        End If

                        '実泳種目の更新
                        rowFrom.Cells("実泳種目ID").Value = StyleID

                        '種目の更新
                        rowFrom.Cells("種目").Value = GetValuefromSQL("SELECT 種目 FROM 種目マスタ WHERE 種目ID = " & StyleID)

                        ' mode is the SQL class predicate: IS NULL with no class, the row's クラスID
                        ' otherwise, and it is overridden by the non-team class named by 特別資格
                        ' unless that value is OP.
                        Dim mode As String = "IS NULL"
                        If Not rowFrom.Cells("クラスID").Value Is DBNull.Value Then mode = "= " & rowFrom.Cells("クラスID").Value.ToString
                        If rowFrom.Cells("特別資格").Value IsNot DBNull.Value AndAlso rowFrom.Cells("特別資格").Value <> "OP" Then
                            mode = "= " & GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE クラス = '" & rowFrom.Cells("特別資格").Value.ToString.Replace("'", "''") & "' AND 団体 = FALSE").ToString
                        End If

                        ' Looks for competitions with this event, the swimmer's 性別ID or 3, and the
                        ' chosen class.
                        Dim dtCompetition = GetTableFromSQL("SELECT 競技ID FROM 競技DB WHERE 種目ID = " & StyleID & " AND 性別ID IN (" _
                                                             & rowFrom.Cells("性別ID").Value.ToString & ", 3) AND クラスID " & mode & " ORDER BY レースID")
                        ' With no matching competition, the classes used by this event and sex are
                        ' listed by クラス基準ID, and the swimmer is placed in the first or the last of
                        ' them.
                        If dtCompetition.Rows.Count = 0 Then
                            Dim dtClass As DataTable
                            Dim sql = "SELECT D.クラス基準ID, B.クラス基準, B.クラスカテゴリID, D.クラスID, C.クラス FROM ((クラスDB D LEFT JOIN クラスマスタ C ON C.クラスID = D.クラスID) "
                            sql &= "LEFT JOIN クラス基準DB B ON B.クラス基準ID = D.クラス基準ID) WHERE D.クラスID IN (SELECT クラスID FROM 競技DB "
                            sql &= "WHERE 種目ID = " & StyleID & " AND 性別ID IN (" & rowFrom.Cells("性別ID").Value.ToString & ", 3)) ORDER BY D.クラス基準ID"
                            dtClass = GetTableFromSQL(sql)

                            ' The middle row is the threshold: with 5 class rows, 5 \ 2 = 2
                            ' selects the third row.
                            Dim classStandard = CStr(dtClass.Rows(dtClass.Rows.Count \ 2)("クラス基準"))
                            Dim age As Integer = 0

                            ' Category 1 standards are ages such as "12歳", giving 12; other
                            ' standards take their index in LIST_GRADE, and stay 0 if not found.
                            If dtClass.Rows(0)("クラスカテゴリID") = 1 Then
                                age = Integer.Parse(classStandard.Replace("歳", ""))
                            Else
                                For j = 0 To LIST_GRADE.Count - 1
                                    If classStandard = LIST_GRADE(j) Then
                                        age = j
                                        Exit For
                                    End If
                                Next
                            End If

                            ' A swimmer younger than the threshold gets the first (lowest) class,
                            ' any other swimmer the last; e.g. with threshold 12, age 10 gets row
                            ' 0.
                            If age > rowFrom.Cells("年齢").Value Then
                                '年齢を満たさない場合（小さい場合）
                                mode = "= " & dtClass.Rows(0)("クラスID")
                                classStandard = dtClass.Rows(0)("クラス")
                            Else
                                mode = "= " & dtClass.Rows(dtClass.Rows.Count - 1)("クラスID")
                                classStandard = dtClass.Rows(dtClass.Rows.Count - 1)("クラス")
                            End If

                            ' The special-qualification class is applied only if the user
                            ' confirms; Cancel abandons the move like the other cancel paths.
                            If MessageBox.Show(dlg.cmbStyle.Text & " はクラス対象外です。" & vbCrLf & classStandard & " クラスとして特別資格を与え、出場することを許可しますか？",
                                               "エントリー", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                                CellFrom = Nothing
                                CellTo = Nothing
                                dgvProgramRace.CurrentCell = dgvProgramRace.Rows(iRow).Cells(iCol)
                                dgvProgramRace.Invalidate()
                                Exit Sub
                            End If
                        End If

                        ' The competition query is ordered by レースID, using the mode chosen above.
                        rowFrom.Cells("競技ID").Value = GetValuefromSQL("SELECT 競技ID FROM 競技DB WHERE 種目ID = " & StyleID _
                                                                        & " AND 性別ID IN (" & rowFrom.Cells("性別ID").Value.ToString & ", 3)" _
                                                                        & " AND クラスID " & mode & " ORDER BY レースID")
                        ' Setting プログラムNO2 to the target program makes CheckProgramError stop
                        ' flagging an event mismatch for this entry.
                        rowFrom.Cells("プログラムNO2").Value = rowTo.Cells("プログラムNO").Value

                        Dim MeetRecord As Object

                        Dim strSQL As String = "SELECT 記録 FROM 大会記録DB WHERE 種目ID = " & StyleID & " AND 性別ID = " & rowFrom.Cells("性別ID").Value _
                             & " AND クラスID " & mode

                        '大会記録がある場合は変更する
                        MeetRecord = GetValuefromSQL(strSQL)
                        ' A missing meet record (Nothing) is stored as DBNull so the grid and
                        ' CheckProgramError treat it as empty.
                        rowFrom.Cells("大会記録").Value = (IIf(MeetRecord Is Nothing, DBNull.Value, MeetRecord))

                        '参加標準記録があれば変更する。
                        rowFrom.Cells("資格級").Value = DBNull.Value
                        ' The qualifying level is recomputed from age, sex, event and record; 資格級
                        ' stays DBNull when no level is returned.
                        Dim level = GetLevel(CInt(rowFrom.Cells("年齢").Value), CInt(rowFrom.Cells("性別ID").Value), CInt(rowFrom.Cells("実泳種目ID").Value), rowFrom.Cells("記録").Value)
                        If level IsNot Nothing AndAlso level IsNot DBNull.Value Then
                            rowFrom.Cells("資格級").Value = Integer.Parse(CStr(level))
                        End If

                        ' Distance comes from the event's 距離マスタ entry and is written to 記録DB
                        ' together with the new competition.
                        Dim Distance = CSng(GetValuefromSQL("SELECT 距離 FROM 種目マスタ S LEFT JOIN 距離マスタ D ON D.距離ID = S.距離ID WHERE S.種目ID = " & StyleID))

                        ' Only competition, distance and possibly 元競技ID are saved here; program,
                        ' heat and lane are written by the statement batch below.
                        UpdateDatabase("UPDATE 記録DB SET 競技ID = " & rowFrom.Cells("競技ID").Value _
                                               & ", 距離 = " & Distance _
                                               & strClearOriginalID _
                                               & " WHERE 記録ID = " & rowFrom.Cells("記録ID").Value)
                        ' Views 0 and 10 are refreshed because the event and competition just
                        ' changed.
                        ResetView0()
                        ResetView10()
                    End If

                End If

                '記録を更新
                sqlList = New List(Of String)
                ' Copies every data column from the source row to the target row and clears it in
                ' the source, skipping the slot columns (program, event, heat, lane, usable flag,
                ' 種目ID). 記録ID moves too, so the target row now carries the moved record. The
                ' grid's column count is used to index dt's columns, so both must have the same
                ' column order.
                For i As Integer = 0 To dgvProgramRace.Columns.Count - 1
                    If {"プログラムNO", "競技", "組", "レーン", "利用", "種目ID"}.Contains(dt.Columns(i).ColumnName) Then Continue For
                    dt.Rows(CellTo.RowIndex).Item(i) = dt.Rows(CellFrom.RowIndex).Item(i)
                    dt.Rows(CellFrom.RowIndex).Item(i) = DBNull.Value
                Next

                ' A target row in heat 0 has that program's heat-0 records deleted and its rows
                ' renumbered to heat 1. The statements below read 組 after this step, so they use
                ' heat 1.
                If dt.Rows(CellTo.RowIndex).Item("組") = 0 Then
                    sqlList.Add("DELETE FROM 記録DB WHERE プログラムNO = " & dgvProgramRace.Rows(CellTo.RowIndex).Cells("プログラムNO").Value _
                                       & " AND 組 = " & dgvProgramRace.Rows(CellTo.RowIndex).Cells("組").Value)

                    dr = dt.Select("プログラムNO = " & dt.Rows(CellTo.RowIndex).Item("プログラムNO") & " AND 組 = " & dt.Rows(CellTo.RowIndex).Item("組"))
                    For Each rw In dr
                        rw.Item("組") = 1
                    Next
                End If
                ' The error markers on both rows are recomputed from their new contents.
                CheckProgramError(CellFrom.RowIndex)
                CheckProgramError(CellTo.RowIndex)

                ' The record currently in the target lane (for example a -100 placeholder) is
                ' deleted before the moved record takes that slot; reversing the order would
                ' delete the moved record.
                sqlList.Add("DELETE FROM 記録DB WHERE プログラムNO = " & dgvProgramRace.Rows(CellTo.RowIndex).Cells("プログラムNO").Value _
                                   & " AND 組 = " & dgvProgramRace.Rows(CellTo.RowIndex).Cells("組").Value _
                                   & " AND レーン = " & dgvProgramRace.Rows(CellTo.RowIndex).Cells("レーン").Value)

                sqlList.Add("UPDATE 記録DB SET プログラムNO = " & dgvProgramRace.Rows(CellTo.RowIndex).Cells("プログラムNO").Value _
                                   & ", 組 = " & dgvProgramRace.Rows(CellTo.RowIndex).Cells("組").Value _
                                   & ", レーン = " & dgvProgramRace.Rows(CellTo.RowIndex).Cells("レーン").Value _
                                   & " WHERE 記録ID = " & dgvProgramRace.Rows(CellTo.RowIndex).Cells("記録ID").Value)
                ' The delete and update statements are executed as a single batch.
                UpdateDatabase(sqlList)

                '出場数変更
                dr = dt.Select("プログラムNO = " & dgvProgramRace.Rows(CellFrom.RowIndex).Cells("プログラムNO").Value _
                               & " AND 組 = " & dgvProgramRace.Rows(CellFrom.RowIndex).Cells("組").Value _
                               & " AND 氏名 IS NOT NULL")
                ' When no named swimmer is left in the source heat, a placeholder record (選手ID and
                ' 競技ID -100, distance 0) is inserted in the vacated lane.
                If dr.Length = 0 Then
                    '移動元が選手１人のみの場合
                    InsertAndGetIdentity("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) VALUES (" _
                                                    & -100 & ", " & -100 & ", 0, NULL, NULL, " _
                                                    & dgvProgramRace.Rows(CellFrom.RowIndex).Cells("プログラムNO").Value & ", " _
                                                    & dgvProgramRace.Rows(CellFrom.RowIndex).Cells("組").Value & ", " _
                                                    & dgvProgramRace.Rows(CellFrom.RowIndex).Cells("レーン").Value & ")")
                End If

                ' dgvProgramSet holds one row per program and heat, with the entrant count in 出場.
                Dim dtProgramSet As DataTable = CType(dgvProgramSet.DataSource, BindingSource).DataSource

                ' The source heat's count drops by one; a matching row must exist, or indexing (0)
                ' throws.
                dtProgramSet.Select("プログラムNO = " & dt.Rows(CellFrom.RowIndex)("プログラムNO") & " AND 組 = " & dt.Rows(CellFrom.RowIndex)("組"))(0)("出場") -= 1

                dr = dtProgramSet.Select("プログラムNO = " & dt.Rows(CellTo.RowIndex)("プログラムNO") & " AND 組 = " & dt.Rows(CellTo.RowIndex)("組"))
                ' A target heat missing from the set gets a new row (program, heat 1, count 0),
                ' and the event grid's 組数 is set to 1. The select is repeated so dr points at the
                ' new row.
                If dr.Length = 0 Then
                    dtProgramSet.Rows.Add(dt.Rows(CellTo.RowIndex)("プログラムNO"), 1, 0)
                    CType(dgvProgramEvent.DataSource, DataTable) _
                          .Select("プログラムNO = " & dt.Rows(CellTo.RowIndex)("プログラムNO"))(0)("組数") = 1
                    dr = dtProgramSet.Select("プログラムNO = " & dt.Rows(CellTo.RowIndex)("プログラムNO") & " AND 組 = " & dt.Rows(CellTo.RowIndex)("組"))
                End If
                ' The target heat's count rises by one.
                dr(0)("出場") += 1

                ' Both rows are marked unchanged, since the database was already updated by the
                ' statements above.
                dt.Rows(CellFrom.RowIndex).AcceptChanges()
                dt.Rows(CellTo.RowIndex).AcceptChanges()
                ' The selection moves to the drop target, and views 2 and 9 are redrawn with the
                ' new counts.
                dgvProgramRace.CurrentCell = CellTo
                ResetView2()
                ResetView9()
            End If
        End If

        ' Reached after a successful move and also after the same-row and occupied cases; it
        ' clears the drag state and repaints.
        CellFrom = Nothing
        CellTo = Nothing
        dgvProgramRace.Invalidate()

    End Sub

#End Region

#Region "プログラムエラーの処理"

    ''' <summary>
    ''' Recomputes the error text on the lane, event and record cells of one grid row from that
    ''' row's current values.
    ''' </summary>
    Private Sub CheckProgramError(ByVal RowIndex As Integer)

        ' Flags a named swimmer in a lane whose 利用 flag is off. And does not short-circuit, so
        ' both operands are evaluated.
        If Not dgvProgramRace.Rows(RowIndex).Cells("利用").Value And dgvProgramRace.Rows(RowIndex).Cells("氏名").Value.ToString <> "" Then
            '利用設定でない場合は入力できない
            dgvProgramRace.Rows(RowIndex).Cells("レーン").ErrorText = "利用設定されていないレーンです。"
        Else
            ' An empty error text removes the lane marker.
            dgvProgramRace.Rows(RowIndex).Cells("レーン").ErrorText = ""
        End If

        '異なるプログラムのセルにデータを入れようとすると警告を出す
        If dgvProgramRace.Rows(RowIndex).Cells("プログラムNO").Value IsNot DBNull.Value _
            AndAlso dgvProgramRace.Rows(RowIndex).Cells("プログラムNO2").Value IsNot DBNull.Value _
            AndAlso dgvProgramRace.Rows(RowIndex).Cells("プログラムNO").Value <> dgvProgramRace.Rows(RowIndex).Cells("プログラムNO2").Value Then
            ' Raised only when both program numbers are present and differ, meaning the swimmer
            ' races an event other than the one this program runs.
            dgvProgramRace.Rows(RowIndex).Cells("種目").ErrorText = "このプログラムで実施される競技と実際に泳ぐ競技が一致しません。"

        Else
            ' A missing program number on either side also clears the event marker.
            dgvProgramRace.Rows(RowIndex).Cells("種目").ErrorText = ""
        End If

        '記録に問題がある場合のエラー表示
        If dgvProgramRace.Rows(RowIndex).Cells("違反").FormattedValue.ToString <> "" Then
            ' The record checks run in order and the first match wins: a violation, OP status,
            ' exclusion or invalidation clears the marker before any comparison with the meet
            ' record.
            dgvProgramRace.Rows(RowIndex).Cells("記録").ErrorText = ""
        ElseIf dgvProgramRace.Rows(RowIndex).Cells("特別資格").FormattedValue.ToString = "OP" Then
            ' OP entrants are never marked as setting a meet record.
            dgvProgramRace.Rows(RowIndex).Cells("記録").ErrorText = ""
        ElseIf dgvProgramRace.Rows(RowIndex).Cells("除外").Value IsNot DBNull.Value AndAlso dgvProgramRace.Rows(RowIndex).Cells("除外").Value Then
            ' Excluded entries are not marked.
            dgvProgramRace.Rows(RowIndex).Cells("記録").ErrorText = ""
        ElseIf dgvProgramRace.Rows(RowIndex).Cells("無効").Value IsNot DBNull.Value AndAlso dgvProgramRace.Rows(RowIndex).Cells("無効").Value Then
            ' Invalidated entries are not marked.
            dgvProgramRace.Rows(RowIndex).Cells("記録").ErrorText = ""
        ElseIf dgvProgramRace.Rows(RowIndex).Cells("記録").Value IsNot DBNull.Value _
            AndAlso dgvProgramRace.Rows(RowIndex).Cells("大会記録").Value IsNot DBNull.Value _
            AndAlso dgvProgramRace.Rows(RowIndex).Cells("記録").Value < dgvProgramRace.Rows(RowIndex).Cells("大会記録").Value Then
            ' A smaller time beats the meet record; e.g. 58.20 against a meet record of 58.45 is
            ' marked as a new meet record.
            dgvProgramRace.Rows(RowIndex).Cells("記録").ErrorText = "大会新記録"
        ElseIf dgvProgramRace.Rows(RowIndex).Cells("記録").Value IsNot DBNull.Value _
            AndAlso dgvProgramRace.Rows(RowIndex).Cells("大会記録").Value IsNot DBNull.Value _
            AndAlso dgvProgramRace.Rows(RowIndex).Cells("記録").Value = dgvProgramRace.Rows(RowIndex).Cells("大会記録").Value _
            AndAlso CBool(GetValuefromSQL("SELECT 同着新記録 FROM 設定マスタ")) Then
            ' A tie counts as a new meet record only when the 同着新記録 setting is true; the setting
            ' is read from the database on each check.
            dgvProgramRace.Rows(RowIndex).Cells("記録").ErrorText = "大会新記録"
        ElseIf dgvProgramRace.Rows(RowIndex).Cells("記録").Value IsNot DBNull.Value _
            AndAlso dgvProgramRace.Rows(RowIndex).Cells("大会記録").Value Is DBNull.Value Then
            ' A record with no meet record on file for the class is marked as a new meet record.
            dgvProgramRace.Rows(RowIndex).Cells("記録").ErrorText = "大会新記録"
        Else
            ' All remaining cases, including rows with no record, carry no marker.
            dgvProgramRace.Rows(RowIndex).Cells("記録").ErrorText = ""
        End If

    End Sub

#End Region

End Class
