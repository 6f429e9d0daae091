' Saves the main form's individual and team entry grids to the database when the user leaves a
' row. For an individual row, the bound DataRow's state picks the path. An added player is
' inserted into 選手マスタ and its new identity is read back. A modified player is updated. Each
' numbered event column becomes an insert, update or delete in 記録DB, and the statements are sent
' through UpdateDatabase before the row's changes are accepted. 競技IDs are resolved from 競技DB by
' event, sex and class, with a class chosen from the class standards when no race matches;
' afterwards the views and the team grid's member lists are refreshed. Team rows get defaults from
' the first listed event and are checked for entry time, duplicate events and race type before
' they may be left.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "dgvOrderIndividual（東西対抗エントリー入力）処理"

    ''' <summary>
    ''' Runs after the user leaves a row of the individual grid. It only writes when the bound
    ''' DataRow for the row's 選手ID is Added or Modified, so leaving an untouched row again sends no
    ''' SQL.
    ''' </summary>
    Private Sub dgvOrderIndividual_RowValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOrderIndividual.RowValidated
        ' 準備

        ' 団体データが存在しない時は無効
        If dgvOrderGroup.DataSource Is Nothing Then Exit Sub

        Dim table As DataTable
        Dim rows() As DataRow
        Dim query As String
        Dim records As List(Of String)

        ' 行が最終行の時は無効
        If dgvOrderIndividual.CurrentRow.IsNewRow Then Exit Sub
        ' 選手IDが未入力の時は無効
        If dgvOrderIndividual.CurrentRow.Cells("選手ID").Value Is Nothing Then Exit Sub

        ' The grid is bound through a BindingSource, so the DataTable is taken from it, and the
        ' row is then found by 選手ID with DataTable.Select rather than by grid index.
        table = DirectCast(dgvOrderIndividual.DataSource, BindingSource).DataSource
        ' 既存の行のデータを取得し、行が存在しない時（新規行の時）は無効
        rows = table.Select("選手ID = " & dgvOrderIndividual.CurrentRow.Cells("選手ID").Value)
        If rows.Length = 0 Then Exit Sub

        ' 行に変更がない時は無効
        If rows(0).RowState = DataRowState.Unchanged Then Exit Sub

        ' 処理

        If rows(0).RowState = DataRowState.Added Then
            ' 選手を登録する時

            ' 選手マスタへの登録
            query = "INSERT INTO 選手マスタ (氏名, ﾌﾘｶﾞﾅ, 生年月日, 性別ID, 所属ID, 年齢, 学年ID, クラスID, 特別資格, 備考) VALUES ('" & rows(0)("氏名").ToString().Replace("'", "''") & "', "
            ' Text values are quoted with single quotes doubled, and the birth date is rewritten
            ' as a #yyyy/MM/dd# literal. A value Date.Parse cannot read throws here, before
            ' anything is written.
            query &= "'" & rows(0)("ﾌﾘｶﾞﾅ").ToString().Replace("'", "''") & "', #" & Date.Parse(CStr(rows(0)("生年月日"))).ToString("yyyy/MM/dd") & "#, "
            ' 所属ID comes from the selected row of the group grid, not from the player row, so the
            ' player is filed under the group currently shown.
            query &= rows(0)("性別ID").ToString() & ", " & dgvOrderGroup.CurrentRow.Cells("所属ID").Value & ", '" & rows(0)("年齢").ToString().Replace("'", "''") & "', "
            ' Empty grade, class, special status and note cells become SQL NULL. IIf evaluates
            ' both branches, which only builds strings here.
            query &= IIf(rows(0)("学年ID").ToString() = "", "NULL", rows(0)("学年ID").ToString()) & ", "
            query &= IIf(rows(0)("クラスID").ToString() = "", "NULL", rows(0)("クラスID").ToString()) & ", "
            query &= IIf(rows(0)("特別資格").ToString() = "", "NULL", "'" & rows(0)("特別資格").ToString().Replace("'", "''") & "'") & ", "
            query &= IIf(rows(0)("備考").ToString() = "", "NULL", "'" & rows(0)("備考").ToString().Replace("'", "''") & "'") & ")"
            ' The new identity replaces the row's 選手ID before the 記録DB inserts below are built,
            ' because each of them uses it.
            rows(0)("選手ID") = InsertAndGetIdentity(query)
            ' 表示用項目の更新
            rows(0)("性別") = dgvOrderIndividual.CurrentRow.Cells("性別").FormattedValue.ToString()
            rows(0)("学年") = dgvOrderIndividual.CurrentRow.Cells("学年").FormattedValue.ToString()
            rows(0)("クラス") = dgvOrderIndividual.CurrentRow.Cells("クラス").FormattedValue.ToString()

            ' 記録DBへの登録
            records = New List(Of String)
            ' Event columns are the ones whose names are integers. The name is used as the 種目ID,
            ' the header cell's Tag supplies the 距離, and a DBNull cell means no entry for that
            ' event.
            For j As Integer = 0 To table.Columns.Count - 1
                If Not IsInteger(table.Columns(j).ColumnName) Then
                    Continue For
                End If

                If rows(0)(j) Is DBNull.Value Then
                    Continue For
                End If
                Dim query2 As String
                ' The class filter defaults to IS NULL for players without a class. A special
                ' status other than OP replaces it with the 特別資格ID found in the 特別資格 combo
                ' column's own table, which is then matched against クラスID.
                Dim class_sign As String = "IS NULL"
                If Not rows(0)("クラスID").ToString() = "" Then class_sign = "= " & rows(0)("クラスID").ToString()
                If Not rows(0)("特別資格").ToString() = "" AndAlso Not rows(0)("特別資格").ToString() = "OP" Then
                    Dim table_op As DataTable = DirectCast(dgvOrderIndividual.Columns("特別資格"), DataGridViewComboBoxColumn).DataSource

                    class_sign = "= " & table_op.Select("特別資格 = '" & rows(0)("特別資格").ToString() & "'")(0)("特別資格ID").ToString()
                End If
                ' Races for sex 3 are accepted alongside the player's own sex, and ordering by
                ' レースID fixes which match comes first when several races fit.
                Dim raceid As Object = GetValuefromSQL("SELECT 競技ID FROM 競技DB WHERE 種目ID = " & table.Columns(j).ColumnName & " AND 性別ID IN (" & rows(0)("性別ID").ToString() & ", 3) AND クラスID " & class_sign & " ORDER BY レースID")
                ' When no race fits the player's class, a class is chosen instead from all classes
                ' that hold this event for the player's sex, ordered by クラス基準ID.
                If raceid Is Nothing Then
                    Dim query_err As String = "SELECT D.クラス基準ID, B.クラス基準, B.クラスカテゴリID, D.クラスID, C.クラス FROM ((クラスDB D LEFT JOIN クラスマスタ C ON C.クラスID = D.クラスID) "
                    query_err &= "LEFT JOIN クラス基準DB B ON B.クラス基準ID = D.クラス基準ID) WHERE D.クラスID IN (SELECT クラスID FROM 競技DB "
                    query_err &= "WHERE 種目ID = " & table.Columns(j).ColumnName & " AND 性別ID IN (" & rows(0)("性別ID").ToString() & ", 3)) ORDER BY D.クラス基準ID"
                    Dim table_err As DataTable = GetTableFromSQL(query_err)

                    ' The middle row's standard is the threshold; with 5 rows, 5 \ 2 = 2 picks the
                    ' third. Category 1 standards such as 12歳 parse to 12. Other categories use
                    ' their position in LIST_GRADE and stay 0 when no entry matches.
                    Dim class_err As String = CStr(table_err.Rows(table_err.Rows.Count \ 2)("クラス基準"))
                    Dim age_err As Integer = 0
                    If table_err.Rows(0)("クラスカテゴリID") = 1 Then
                        age_err = Integer.Parse(class_err.Replace("歳", ""))
                    Else
                        For age_num As Integer = 0 To LIST_GRADE.Count - 1
                            If class_err = LIST_GRADE(age_num) Then
                                age_err = age_num
                                Exit For
                            End If
                        Next
                    End If

                    ' If the threshold is above the player's 年齢 cell, the first class is used,
                    ' otherwise the last. For example, threshold 12 and age 10 give the first
                    ' row's クラスID. The age is read through e.RowIndex, not CurrentRow.
                    If age_err > dgvOrderIndividual.Rows(e.RowIndex).Cells("年齢").Value Then
                        class_err = CStr(table_err.Rows(0)("クラスID"))
                    Else
                        class_err = CStr(table_err.Rows(table_err.Rows.Count - 1)("クラスID"))
                    End If

                    ' The retry matches the player's own sex only, without sex 3.
                    raceid = GetValuefromSQL("SELECT 競技ID FROM 競技DB WHERE 種目ID = " & table.Columns(j).ColumnName & " AND 性別ID = " & rows(0)("性別ID").ToString() & " AND クラスID = " & class_err & " ORDER BY レースID")
                End If
                ' Statements are only collected here; nothing reaches 記録DB until UpdateDatabase
                ' runs after the loop.
                query2 = "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー) VALUES (" & rows(0)("選手ID").ToString() & ", "
                query2 &= raceid.ToString() & ", " & dgvOrderIndividual.Columns(table.Columns(j).ColumnName).HeaderCell.Tag.ToString() & ", " & rows(0)(j).ToString() & ")"
                records.Add(query2)
            Next
            UpdateDatabase(records)
            ' Accepting marks the row Unchanged, so the next validation of this row exits early
            ' instead of inserting the player again.
            rows(0).AcceptChanges()

            ' 団体名の更新
            table = DirectCast(dgvOrderGroup.DataSource, DataTable)
            ' The group's head count is the grid row count minus the trailing new-entry row; four
            ' grid rows give 人数 = 3. Accepting keeps this display change from looking like an edit
            ' of the group row.
            rows = table.Select("所属ID = " & dgvOrderGroup.CurrentRow.Cells("所属ID").Value)
            rows(0)("人数") = dgvOrderIndividual.Rows.Count - 1
            rows(0).AcceptChanges()
        ElseIf rows(0).RowState = DataRowState.Modified Then
            ' 選手を変更する時

            ' 選手マスタへの登録
            records = New List(Of String)
            ' Uses the same quoting and NULL rules as the insert, and the WHERE clause uses the
            ' identity the modified row already holds.
            Dim query2 As String = "UPDATE 選手マスタ SET 氏名 = '" & rows(0)("氏名").ToString().Replace("'", "''") & "', ﾌﾘｶﾞﾅ = '" & rows(0)("ﾌﾘｶﾞﾅ").ToString().Replace("'", "''")
            query2 &= "', 生年月日 = #" & Date.Parse(CStr(rows(0)("生年月日"))).ToString("yyyy/MM/dd") & "#, 性別ID = " & rows(0)("性別ID").ToString()
            query2 &= ", 所属ID = " & dgvOrderGroup.CurrentRow.Cells("所属ID").Value & ", 年齢 = '" & rows(0)("年齢").ToString().Replace("'", "''") & "', 学年ID = " & IIf(rows(0)("学年ID").ToString() = "", "NULL", rows(0)("学年ID").ToString()) & ", クラスID = "
            query2 &= IIf(rows(0)("クラスID").ToString() = "", "NULL", rows(0)("クラスID").ToString()) & ", 特別資格 = "
            query2 &= IIf(rows(0)("特別資格").ToString() = "", "NULL", "'" & rows(0)("特別資格").ToString().Replace("'", "''") & "'")
            query2 &= ", 備考 = " & IIf(rows(0)("備考").ToString() = "", "NULL", "'" & rows(0)("備考").ToString().Replace("'", "''") & "'") & " WHERE 選手ID = " & rows(0)("選手ID").ToString()
            records.Add(query2)

            ' 表示用項目のの更新
            rows(0)("性別") = dgvOrderIndividual.CurrentRow.Cells("性別").FormattedValue.ToString()
            rows(0)("クラス") = dgvOrderIndividual.CurrentRow.Cells("クラス").FormattedValue.ToString()

            ' 記録DBへの登録
            For j As Integer = 0 To table.Columns.Count - 1
                If Not IsInteger(table.Columns(j).ColumnName) Then
                    Continue For
                End If

                ' Both row versions are still readable because AcceptChanges has not run yet. A
                ' column that was empty before and after needs no statement.
                If rows(0)(j, DataRowVersion.Original).ToString() = "" AndAlso rows(0)(j, DataRowVersion.Current).ToString() = "" Then
                    Continue For
                End If
                Dim class_sign As String = "IS NULL"
                If Not rows(0)("クラスID").ToString() = "" Then class_sign = "= " & rows(0)("クラスID").ToString()
                If Not rows(0)("特別資格").ToString() = "" AndAlso Not rows(0)("特別資格").ToString() = "OP" Then
                    Dim table_op As DataTable = DirectCast(dgvOrderIndividual.Columns("特別資格"), DataGridViewComboBoxColumn).DataSource

                    class_sign = "= " & table_op.Select("特別資格 = '" & rows(0)("特別資格").ToString() & "'")(0)("特別資格ID").ToString()
                End If

                ' The two versions choose the statement. A cleared entry deletes the player's
                ' records for this event, reaching 種目ID through 競技DB. A newly filled entry inserts
                ' as for a new player, and a changed entry updates the existing record.
                If rows(0)(j, DataRowVersion.Current) Is DBNull.Value Then
                    query2 = "DELETE R.* FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID WHERE 選手ID = " & rows(0)("選手ID").ToString() & " AND 種目ID = " & table.Columns(j).ColumnName
                    records.Add(query2)
                ElseIf rows(0)(j, DataRowVersion.Original) Is DBNull.Value Then
                    Dim raceid As Object = GetValuefromSQL("SELECT 競技ID FROM 競技DB WHERE 種目ID = " & table.Columns(j).ColumnName & " AND 性別ID IN (" & rows(0)("性別ID").ToString() & ", 3) AND クラスID " & class_sign & " ORDER BY レースID")
                    If raceid Is Nothing Then
                        Dim query_err As String = "SELECT D.クラス基準ID, B.クラス基準, B.クラスカテゴリID, D.クラスID, C.クラス FROM ((クラスDB D LEFT JOIN クラスマスタ C ON C.クラスID = D.クラスID) "
                        query_err &= "LEFT JOIN クラス基準DB B ON B.クラス基準ID = D.クラス基準ID) WHERE D.クラスID IN (SELECT クラスID FROM 競技DB "
                        query_err &= "WHERE 種目ID = " & table.Columns(j).ColumnName & " AND 性別ID IN (" & rows(0)("性別ID").ToString() & ", 3)) ORDER BY D.クラス基準ID"
                        Dim table_err As DataTable = GetTableFromSQL(query_err)

                        Dim class_err As String = CStr(table_err.Rows(table_err.Rows.Count \ 2)("クラス基準"))
                        Dim age_err As Integer = 0
                        If table_err.Rows(0)("クラスカテゴリID") = 1 Then
                            age_err = Integer.Parse(class_err.Replace("歳", ""))
                        Else
                            For age_num As Integer = 0 To LIST_GRADE.Count - 1
                                If class_err = LIST_GRADE(age_num) Then
                                    age_err = age_num
                                    Exit For
                                End If
                            Next
                        End If

                        If age_err > dgvOrderIndividual.Rows(e.RowIndex).Cells("年齢").Value Then
                            class_err = CStr(table_err.Rows(0)("クラスID"))
                        Else
                            class_err = CStr(table_err.Rows(table_err.Rows.Count - 1)("クラスID"))
                        End If

                        raceid = GetValuefromSQL("SELECT 競技ID FROM 競技DB WHERE 種目ID = " & table.Columns(j).ColumnName & " AND 性別ID = " & rows(0)("性別ID").ToString() & " AND クラスID = " & class_err & " ORDER BY レースID")
                    End If
                    query2 = "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー) VALUES (" & rows(0)("選手ID").ToString() & ", "
                    query2 &= raceid.ToString() & ", " & dgvOrderIndividual.Columns(table.Columns(j).ColumnName).HeaderCell.Tag.ToString() & ", " & rows(0)(j).ToString() & ")"
                    records.Add(query2)
                Else
                    ' The existing record is found by player and event before the race is resolved
                    ' again, so a changed class or sex can move the record to another 競技ID while
                    ' it keeps its 記録ID.
                    Dim recordid As String = CStr(GetValuefromSQL("SELECT 記録ID FROM 記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID WHERE 選手ID = " & rows(0)("選手ID").ToString() & " AND 種目ID = " & table.Columns(j).ColumnName))
                    Dim raceid As Object = GetValuefromSQL("SELECT 競技ID FROM 競技DB WHERE 種目ID = " & table.Columns(j).ColumnName & " AND 性別ID IN (" & rows(0)("性別ID").ToString() & ", 3) AND クラスID " & class_sign & " ORDER BY レースID")
                    If raceid Is Nothing Then
                        Dim query_err As String = "SELECT D.クラス基準ID, B.クラス基準, B.クラスカテゴリID, D.クラスID, C.クラス FROM ((クラスDB D LEFT JOIN クラスマスタ C ON C.クラスID = D.クラスID) "
                        query_err &= "LEFT JOIN クラス基準DB B ON B.クラス基準ID = D.クラス基準ID) WHERE D.クラスID IN (SELECT クラスID FROM 競技DB "
                        query_err &= "WHERE 種目ID = " & table.Columns(j).ColumnName & " AND 性別ID IN (" & rows(0)("性別ID").ToString() & ", 3)) ORDER BY D.クラス基準ID"
                        Dim table_err As DataTable = GetTableFromSQL(query_err)

                        Dim class_err As String = CStr(table_err.Rows(table_err.Rows.Count \ 2)("クラス基準"))
                        Dim age_err As Integer = 0
                        If table_err.Rows(0)("クラスカテゴリID") = 1 Then
                            age_err = Integer.Parse(class_err.Replace("歳", ""))
                        Else
                            For age_num As Integer = 0 To LIST_GRADE.Count - 1
                                If class_err = LIST_GRADE(age_num) Then
                                    age_err = age_num
                                    Exit For
                                End If
                            Next
                        End If

                        If age_err > dgvOrderIndividual.Rows(e.RowIndex).Cells("年齢").Value Then
                            class_err = CStr(table_err.Rows(0)("クラスID"))
                        Else
                            class_err = CStr(table_err.Rows(table_err.Rows.Count - 1)("クラスID"))
                        End If

                        raceid = GetValuefromSQL("SELECT 競技ID FROM 競技DB WHERE 種目ID = " & table.Columns(j).ColumnName & " AND 性別ID = " & rows(0)("性別ID").ToString() & " AND クラスID = " & class_err & " ORDER BY レースID")
                    End If

                    query2 = "UPDATE 記録DB SET エントリー = " & rows(0)(j).ToString() & ", 競技ID = "
                    query2 &= raceid & " WHERE 記録ID = " & recordid
                    records.Add(query2)
                End If
            Next
            ' All statements of this branch go in one UpdateDatabase call, with the 選手マスタ update
            ' first in the list.
            UpdateDatabase(records)
            rows(0).AcceptChanges()
        End If
        ' These refresh calls come after UpdateDatabase, so anything they read from the database
        ' already includes this row's changes.
        ResetView1()
        ResetView2()
        ResetView3()
        ResetView4()
        ResetView6()
        ResetView9()
        ResetView10()

        '選手関連のコンボボックスのデータを更新
        table = GetTableFromSQL("SELECT * FROM 選手マスタ WHERE 所属ID = " & dgvOrderGroup.CurrentRow.Cells("所属ID").Value.ToString() & " ORDER BY ﾌﾘｶﾞﾅ")
        For Each column As DataGridViewColumn In dgvOrderTeam.Columns
            If Not IsInteger(column.Name) Then
                Continue For
            End If
            DirectCast(column, DataGridViewComboBoxColumn).DataSource = table
        Next

        ' The entry check runs last, against the row just saved.
        CheckOrderError(Me.dgvOrderIndividual, Me.dgvOrderIndividual.CurrentRow.Index)
    End Sub

    ''' <summary>
    ''' DeleteIndividual's result becomes e.Cancel: True keeps the row in the grid, and False lets
    ''' the grid remove it.
    ''' </summary>
    Private Sub dgvOrderIndividual_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvOrderIndividual.UserDeletingRow
        ' 選手を削除
        e.Cancel = DeleteIndividual(CStr(e.Row.Cells("氏名").Value), CInt(e.Row.Cells("選手ID").Value))
    End Sub
#End Region

#Region "dgvOrderTeam（団体エントリー入力）処理"

    ''' <summary>
    ''' Fills a new team row from the first row of the 競技 combo column's table, read through its
    ''' BindingSource, and from the selected group. Nothing is filled while no saved group row is
    ''' selected.
    ''' </summary>
    Private Sub dgvOrderTeam_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvOrderTeam.DefaultValuesNeeded
        If dgvOrderGroup.CurrentRow Is Nothing OrElse dgvOrderGroup.CurrentRow.IsNewRow Then Exit Sub

        Dim table As DataTable
        table = DirectCast(DirectCast(dgvOrderTeam.Columns("競技"), DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource

        ' -1 stands for a row with no saved record. RowValidating filters on 記録ID <> this value,
        ' so rows holding -1 are left out of the duplicate search.
        e.Row.Cells("記録ID").Value = -1
        e.Row.Cells("競技ID").Value = table.Rows(0)("競技ID")
        ' The hidden 競技ID and the visible 競技 combo get the same ID, so the combo shows the first
        ' event.
        e.Row.Cells("競技").Value = table.Rows(0)("競技ID")
        ' 競技のセルを通らずに保存しても標準記録の確認（CheckOrderError）ができるように
        e.Row.Cells("種目ID").Value = table.Rows(0)("種目ID")
        e.Row.Cells("性別ID").Value = table.Rows(0)("性別ID")
        e.Row.Cells("クラスID").Value = table.Rows(0)("クラスID")
        e.Row.Cells("所属ID").Value = dgvOrderGroup.CurrentRow.Cells("所属ID").Value
        e.Row.Cells("人数").Value = table.Rows(0)("人数")
    End Sub

    ''' <summary>
    ''' Blocks leaving an edited team row until it has an entry time, and asks for confirmation
    ''' before a duplicate event, or a race other than レースID 1 or 2, is accepted. Answering Cancel
    ''' sets e.Cancel and keeps the user on the row.
    ''' </summary>
    Private Sub dgvOrderTeam_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvOrderTeam.RowValidating

        ' 準備

        Dim table As DataTable
        Dim rows() As DataRow

        ' 団体データが存在しない時は無効
        If dgvOrderGroup.DataSource Is Nothing Then Exit Sub

        ' 行の編集がない時は無効
        If Not dgvOrderTeam.IsCurrentRowDirty Then Exit Sub

        ' エントリータイムがない時は入力を促す
        If dgvOrderTeam.CurrentRow.Cells("エントリー").FormattedValue = "" Then
            MessageBox.Show("エントリータイムが入力されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If

        ' Without an entry time the event checks below are skipped, so only one message is shown.
        If e.Cancel Then Exit Sub

        ' 同じ所属で同じ競技をエントリーする場合はメッセージを表示
        If Not dgvOrderTeam.CurrentRow.Cells("記録ID").Value Is Nothing Then
            Dim query As String

            table = DirectCast(dgvOrderTeam.DataSource, BindingSource).DataSource
            ' Searches the grid's table for other rows of the same group with the same event,
            ' excluding this row's own 記録ID.
            query = "競技ID = " & dgvOrderTeam.CurrentRow.Cells("競技ID").Value & " AND 所属ID = " & dgvOrderTeam.CurrentRow.Cells("所属ID").Value & " AND 記録ID <> " & dgvOrderTeam.CurrentRow.Cells("記録ID").Value
            rows = table.Select(query)
            If rows.Length > 0 Then
                ' No prompt is shown when this row already existed with the same original 競技ID, so
                ' re-editing a saved duplicate does not ask again. A row missing from the table is
                ' treated as new and is asked about.
                rows = table.Select("記録ID = " & dgvOrderTeam.CurrentRow.Cells("記録ID").Value.ToString())
                If rows.Length = 0 OrElse rows(0)("競技ID", DataRowVersion.Original) <> dgvOrderTeam.CurrentRow.Cells("競技ID").Value Then
                    If MessageBox.Show("この競技は既にエントリーされています。" & vbCrLf & "重複してエントリーできる場合は登録を進めてください。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                        e.Cancel = True
                    End If
                End If
            End If
        End If

        ' If the lookup returns Nothing, CInt gives 0, which is neither 1 nor 2 and so leads to
        ' the prompt below.
        Dim r_id As Integer = CInt(GetValuefromSQL("SELECT レースID FROM 競技DB WHERE 競技ID = " & dgvOrderTeam.CurrentRow.Cells("競技ID").Value))

        ' 変更された行がT決勝、T予選以外であればメッセージを表示
        If Not r_id = 1 AndAlso Not r_id = 2 Then
            table = DirectCast(dgvOrderTeam.DataSource, BindingSource).DataSource
            rows = table.Select("記録ID = " & dgvOrderTeam.CurrentRow.Cells("記録ID").Value.ToString())
            ' Uses the same exemption as the duplicate check: only a new row or a changed event is
            ' asked about. This check runs even when the duplicate prompt was already answered
            ' with Cancel.
            If rows.Length = 0 OrElse rows(0)("競技ID", DataRowVersion.Original) <> dgvOrderTeam.CurrentRow.Cells("競技ID").Value Then
                If MessageBox.Show("T決勝または予選以外の競技をエントリーしようとしています。" & vbCrLf & "問題ない場合は登録を進めてください。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

#End Region
End Class
