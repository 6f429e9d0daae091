' Handles editing in the entry grids: dgvOrderGroup, whose current row picks the affiliation (所属),
' and the individual and team grids, which share one set of begin-edit, validating and parsing
' handlers. Each typed value is converted by GetDatabaseValue and checked by CheckError before it
' is accepted, and CellParsing repeats the same conversion so the stored value matches what was
' validated. Edits that would move a row out of the active name, sex or class filter are refused,
' and changing a birth date, grade or event fills the dependent age, ID and count cells. New
' affiliation rows carry ID -1 until RowValidated inserts them, writes back the real identity,
' accepts the row and resets the other views. dgvOrderGroup.Tag acts as a one-shot flag: the first
' edit after it holds True warns when rankings or a program already exist.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '以下、グリッド共通イベント処理
    'FormattedValue:表示されているデータ
    'Value:セル内にあるデータ

#Region "dgvOrderIndividual,dgvOrderTeam共通"
    ''' <summary>
    ''' Runs before any cell edit in either grid. A missing or new affiliation row cancels the edit,
    ''' but the handler still goes on to the Tag check below.
    ''' </summary>
    Private Sub dgvOrder_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvOrderIndividual.CellBeginEdit, dgvOrderTeam.CellBeginEdit
        If dgvOrderGroup.CurrentRow Is Nothing OrElse dgvOrderGroup.CurrentRow.IsNewRow Then
            MessageBox.Show("所属が選択されていません。" & vbCrLf & "1チームのみの競技会の場合でも、所属の入力が必要です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If
        ' The Tag must hold a Boolean or the text "True"/"False" for the parse to work. It is
        ' cleared at the end, so the database check runs only once until something sets it back to
        ' True.
        If Boolean.Parse(CStr(dgvOrderGroup.Tag)) Then
            Dim dt As DataTable
            ' A non-null rank on any record means rankings already exist; that warning takes
            ' priority over the program warning below.
            Dim sql As String = "SELECT * FROM 記録DB WHERE 順位 IS NOT NULL"
            dt = GetTableFromSQL(sql)
            If dt.Rows.Count <> 0 Then
                If MessageBox.Show("参加者一覧の編集を行いますか？" & vbCrLf & vbCrLf & "ランキングが既に作成されています。" & vbCrLf & "参加者一覧を編集し、ランキングに反映させる場合は再度ランキング作成を実行する必要があります。", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            Else
                Dim dgv = CType(sender, DataGridView)
                ' Team-grid columns whose names are integers hold member selections. Edits there
                ' skip the program warning, and only other columns or the individual grid are
                ' checked against existing heat (組) assignments.
                If dgv Is dgvOrderIndividual OrElse Not IsInteger(dgv.Columns(dgv.CurrentCell.ColumnIndex).Name) Then
                    sql = "SELECT * FROM 記録DB WHERE 組 IS NOT NULL"
                    dt = GetTableFromSQL(sql)
                    If dt.Rows.Count <> 0 Then
                        If MessageBox.Show("参加者一覧の編集を行いますか？" & vbCrLf & vbCrLf & "プログラムが既に作成されています。" & vbCrLf & "選手追加や種目の変更など、プログラムに反映させる場合は再度プログラム作成を実行する必要があります。", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                            e.Cancel = True
                        End If
                    End If
                End If
            End If
            dgvOrderGroup.Tag = False
        End If
    End Sub

    ''' <summary>
    ''' Validates a committed edit in either grid in stages. The stages are the type and range
    ''' check, the warning for a birth date with no class, the filter checks, and then the writes to
    ''' dependent cells. Each stage exits once e.Cancel is set, so later stages never see a refused
    ''' value.
    ''' </summary>
    Private Sub dgvOrder_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvOrderIndividual.CellValidating, dgvOrderTeam.CellValidating
        ' While the affiliation grid is unbound, the forms are still loading, so nothing is
        ' validated.
        If dgvOrderGroup.DataSource Is Nothing Then
            Exit Sub
        End If

        Dim dgv = CType(sender, DataGridView)
        ' The Boolean flag tells GetDatabaseValue and CheckError that the column uses the
        ' "#,#0,00.00" display format. CellParsing tests the same format to store the value as a
        ' Single.
        Dim value = GetDatabaseValue(e.FormattedValue, dgv.Columns(e.ColumnIndex).Name, dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00")
        Dim errMessage As String

        errMessage = CheckError(dgv.Columns(e.ColumnIndex).Name, value, dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00")
        If errMessage <> "" Then
            MessageBox.Show(errMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub
        End If

        '大会で使用されるクラスに該当しない生年月日の選手の確認処理
        If Not dgv.CurrentRow.IsNewRow AndAlso cmbOrderFilterClassIndividual.Items.Count <> 1 AndAlso dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "生年月日" Then
            Dim fromDate As Date
            fromDate = GetValuefromSQL("SELECT 基準日 FROM 大会マスタ")
            If IsDBNull(GetClass(value, fromDate, "")) Then
                If MessageBox.Show("入力された生年月日は大会に出場できるクラスがありません。エントリーを続行しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            End If
        End If
        ' A cancelled confirmation must not reach the filter checks, which could show a second
        ' message for the same value.
        If e.Cancel Then Exit Sub

        ' The filter checks apply only to existing rows. They refuse a value that would hide the
        ' row under the current filter, so the user never edits a row that then disappears.
        If dgv Is dgvOrderIndividual AndAlso Not dgv.CurrentRow.IsNewRow Then
            ' The name filter matches either the name or the furigana. A new name is refused only
            ' when neither it nor the row's current furigana contains the filter text. For
            ' example, filter "山" with the new name "田中" passes if the furigana contains "山".
            If dgv.Columns(e.ColumnIndex).Name = "氏名" AndAlso txtOrderFilterName.Text <> "" AndAlso Not e.FormattedValue.ToString.Contains(txtOrderFilterName.Text) AndAlso Not dgv.CurrentRow.Cells("ﾌﾘｶﾞﾅ").FormattedValue.ToString.Contains(txtOrderFilterName.Text) Then
                MessageBox.Show("この氏名はフィルタによる表示対象でないため、入力ができません。" & vbCrLf & "入力にはフィルタの解除が必要です。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            ElseIf dgv.Columns(e.ColumnIndex).Name = "ﾌﾘｶﾞﾅ" AndAlso txtOrderFilterName.Text <> "" AndAlso Not e.FormattedValue.ToString.Contains(txtOrderFilterName.Text) AndAlso Not dgv.CurrentRow.Cells("氏名").FormattedValue.ToString.Contains(txtOrderFilterName.Text) Then
                MessageBox.Show("このﾌﾘｶﾞﾅはフィルタによる表示対象でないため、入力ができません。" & vbCrLf & "入力にはフィルタの解除が必要です。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            ElseIf dgv.Columns(e.ColumnIndex).Name = "性別" AndAlso cmbOrderFilterSex.Text <> "" AndAlso cmbOrderFilterSex.Text <> e.FormattedValue Then
                MessageBox.Show("この性別はフィルタによる表示対象でないため、入力ができません。" & vbCrLf & "入力にはフィルタの解除が必要です。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            ElseIf cmbOrderFilterClassIndividual.Items.Count <> 1 AndAlso dgv.Columns(e.ColumnIndex).Name = "生年月日" AndAlso cmbOrderFilterClassIndividual.Text <> "" Then
                Dim fromDate As Date
                fromDate = GetValuefromSQL("SELECT 基準日 FROM 大会マスタ")
                Dim classid As Object = GetClass(value, fromDate, "")
                If Not classid Is Nothing Then
                    If cmbOrderFilterClassIndividual.Text <> GetValuefromSQL("SELECT クラス FROM クラスマスタ WHERE クラスID = " & classid.ToString) Then
                        MessageBox.Show("この生年月日のクラスはフィルタによる表示対象でないため、入力ができません。" & vbCrLf & "入力にはフィルタの解除が必要です。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                    End If
                End If

            End If
        ElseIf dgv Is dgvOrderTeam AndAlso Not dgv.CurrentRow.IsNewRow Then
            '専用プログラム
            '現在、セル編集中なので、選択されている場合、選択前の値が取得される
            Dim ary = CType(CType(CType(dgv.Columns("競技"), DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource, DataTable).Select("競技 = '" & Convert.ToString(e.FormattedValue).Replace("'", "''") & "'")
            ' An event belonging to a different sex or class than the active team filter would
            ' drop the row from view, so it is refused.
            If dgv.Columns(e.ColumnIndex).Name = "競技" AndAlso ary.Length <> 0 AndAlso cmbOrderFilterSex.Text <> "" AndAlso cmbOrderFilterSex.Text <> ary(0)("性別") Then
                MessageBox.Show("この競技はフィルタによる表示対象でないため、入力ができません。" & vbCrLf & "入力にはフィルタの解除が必要です。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            ElseIf dgv.Columns(e.ColumnIndex).Name = "競技" AndAlso ary.Length <> 0 AndAlso cmbOrderFilterClassTeam.Text <> "" AndAlso cmbOrderFilterClassTeam.Text <> ary(0)("クラス").ToString Then
                MessageBox.Show("この競技はフィルタによる表示対象でないため、入力ができません。" & vbCrLf & "入力にはフィルタの解除が必要です。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End If
        If e.Cancel Then Exit Sub

        ' Comparing the cell's old displayed value with the new value means the age, grade ID and
        ' class ID are recomputed only on a real change. All three are derived from the birth date
        ' at the reference date read from 大会マスタ.
        If dgv.Columns(e.ColumnIndex).Name = "生年月日" AndAlso dgv.CurrentCell.FormattedValue <> value Then
            '年齢、学年ID、クラスIDセット
            '他人の誕生日に入力した場合を考慮して判定
            Dim fromDate As Date
            fromDate = GetValuefromSQL("SELECT 基準日 FROM 大会マスタ")
            dgv.Rows(e.RowIndex).Cells("年齢").Value = GetAge(value, fromDate)
            dgv.Rows(e.RowIndex).Cells("学年ID").Value = GetGrade(value, fromDate)
            dgv.Rows(e.RowIndex).Cells("クラスID").Value = GetClass(value, fromDate, "")
            ' Refresh redraws the dependent cells written during validation, which the grid would
            ' not otherwise show until the row repaints.
            dgv.Refresh()
        ElseIf dgv.Columns(e.ColumnIndex).Name = "学年" AndAlso dgv.CurrentCell.FormattedValue <> value Then
            Dim fromDate As Date
            fromDate = GetValuefromSQL("SELECT 基準日 FROM 大会マスタ")
            ' A changed grade recomputes only the class ID. It passes the row's birth date
            ' together with the grade ID found by name in 学年マスタ, so GetClass can take the grade
            ' into account.
            dgv.Rows(e.RowIndex).Cells("クラスID").Value = GetClass(dgv.Rows(e.RowIndex).Cells("生年月日").FormattedValue, fromDate, GetValuefromSQL("SELECT 学年ID FROM 学年マスタ WHERE 学年 = '" & value.Replace("'", "''") & "'"))
            dgv.Refresh()
        ElseIf dgv.Columns(e.ColumnIndex).Name = "競技" Then
            '種目IDを取得するためにitemValue()ではなくselect()を実行
            Dim ary = CType(CType(CType(dgv.Columns("競技"), DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource, DataTable).Select("競技 = '" & Convert.ToString(e.FormattedValue).Replace("'", "''") & "'")
            ' Text that matches no event leaves the dependent cells as they are.
            If ary.Length = 0 Then
                Exit Sub
            End If
            If dgv.Rows(e.RowIndex).Cells("種目ID").Value.ToString <> ary(0)("種目ID").ToString Then
                dgv.Rows(e.RowIndex).Cells("種目ID").Value = ary(0)("種目ID")
            End If
            If dgv.Rows(e.RowIndex).Cells("性別ID").Value.ToString <> ary(0)("性別ID").ToString Then
                dgv.Rows(e.RowIndex).Cells("性別ID").Value = ary(0)("性別ID")
            End If
            If dgv.Rows(e.RowIndex).Cells("クラスID").Value.ToString <> ary(0)("クラスID").ToString Then
                dgv.Rows(e.RowIndex).Cells("クラスID").Value = ary(0)("クラスID")
            End If
            '種目が個人→団体、団体→個人などの場合に状態に応じて人数を更新
            If dgv.Rows(e.RowIndex).Cells("人数").Value.ToString <> ary(0)("人数").ToString Then
                dgv.Rows(e.RowIndex).Cells("人数").Value = ary(0)("人数")
            End If
            dgv.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the grid's own parsing so the stored value is the same conversion CellValidating
    ''' checked. An empty result is stored as DBNull, and a time-format column is stored as a
    ''' Single.
    ''' </summary>
    Private Sub dgvOrder_CellParsing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs) Handles dgvOrderIndividual.CellParsing, dgvOrderTeam.CellParsing
        Dim dgv = CType(sender, DataGridView)
        e.Value = GetDatabaseValue(e.Value, dgv.Columns(e.ColumnIndex).Name, dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00")
        If e.Value = "" Then
            e.Value = DBNull.Value
        Else
            If dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00" Then
                e.Value = Convert.ToSingle(e.Value)
            End If
        End If

        ' Setting ParsingApplied stops the grid from applying its default type conversion on top
        ' of this value.
        e.ParsingApplied = True
    End Sub

#End Region

    ''' <summary>
    ''' Reapplies the entry filter whenever the affiliation selection moves. When the team panel is
    ''' shown, it also reloads the member lists for the selected affiliation.
    ''' </summary>
    Private Sub dgvOrderGroup_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvOrderGroup.CurrentCellChanged
        '所属を変更した直後に所属選択が反映されない問題の対策
        SetFilterOrder()

        '2015/06/13
        'dgvOrderIndividualはCurrentCellChanged。CurrentRowChanged時までに処理される
        '従って動的に変更する処理は考慮が必要
        If dgvOrderGroup.CurrentRow Is Nothing OrElse dgvOrderGroup.CurrentRow.IsNewRow OrElse Convert.ToString(dgvOrderGroup.CurrentRow.Cells("所属ID").Value) = "" Then
            Exit Sub
        End If

        If scOrderView2.Panel2Collapsed Then
            Exit Sub
        End If
        '専用プログラム(選手一覧表示) 2016/04/18追加
        '個人一覧の場合はNewMemberValidateing内、チーム一覧の場合はRownValidated内で設定
        Dim dt = GetTableFromSQL("SELECT * FROM 選手マスタ WHERE 所属ID = " & dgvOrderGroup.CurrentRow.Cells("所属ID").Value.ToString & " ORDER BY ﾌﾘｶﾞﾅ")
        For Each dgvcol As DataGridViewColumn In dgvOrderTeam.Columns
            If IsInteger(dgvcol.Name) Then
                CType(dgvcol, DataGridViewComboBoxColumn).DataSource = dt
            End If
        Next

    End Sub

#Region "dgvOrderGroup_第1画面"
    ''' <summary>
    ''' ID -1 marks a row that has not been inserted yet. RowValidated later replaces it with the
    ''' database identity.
    ''' </summary>
    Private Sub dgvOrderGroup_DefaultValuesNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvOrderGroup.DefaultValuesNeeded
        e.Row.Cells("所属ID").Value = -1
        e.Row.Cells("人数").Value = 0
    End Sub

    ''' <summary>
    ''' Untouched cells are skipped. Edited names go through the same CheckError rules as other
    ''' fields, under the field name 所属.
    ''' </summary>
    Private Sub dgvOrderGroup_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvOrderGroup.CellValidating
        If Not dgvOrderGroup.IsCurrentCellDirty Then
            Exit Sub
        End If

        Dim value = GetDatabaseValue(e.FormattedValue, "所属", False)
        Dim errMessage As String
        errMessage = CheckError("所属", value, False)
        If errMessage <> "" Then
            MessageBox.Show(errMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub dgvOrderGroup_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvOrderGroup.RowValidating
        If dgvOrderGroup.DataSource Is Nothing Then
            Exit Sub
        End If

        If Not dgvOrderGroup.IsCurrentRowDirty Then
            Exit Sub
        End If

        ' An empty name is refused before the duplicate check, so no empty affiliation is saved.
        If dgvOrderGroup.CurrentRow.Cells("所属").FormattedValue = "" Then
            MessageBox.Show("所属が入力されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If
        If e.Cancel Then Exit Sub

        Dim dt = CType(dgvOrderGroup.DataSource, DataTable)
        ' Looks for another row with the same name by excluding this row's own ID. A new row still
        ' has ID -1, so the filter "所属 = 'A' AND 所属ID <> -1" matches any saved row already named
        ' A.
        Dim strfilter = "所属 = '" & dgvOrderGroup.CurrentRow.Cells("所属").Value.ToString.Replace("'", "''") & "' AND 所属ID <> " & dgvOrderGroup.CurrentRow.Cells("所属ID").Value
        Dim dr() As DataRow
        dr = dt.Select(strfilter)
        If dr.Length > 0 Then
            MessageBox.Show("この所属は既に登録があります。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Writes the validated affiliation row to the database. The row's RowState decides whether to
    ''' insert, update or do nothing.
    ''' </summary>
    Private Sub dgvOrderGroup_RowValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOrderGroup.RowValidated
        If dgvOrderGroup.CurrentRow.IsNewRow Then
            Exit Sub
        End If
        If dgvOrderGroup.CurrentRow.Cells("所属ID").Value Is Nothing Then
            Exit Sub
        End If
        Dim dt = CType(dgvOrderGroup.DataSource, DataTable)

        '元の仕様では所属の入力のみで作成だったので
        Dim dr() As DataRow
        dr = dt.Select("所属ID = " & dgvOrderGroup.CurrentRow.Cells("所属ID").Value)
        ' Unchanged means nothing was edited or the row was already saved, so no database write or
        ' view reset is needed.
        If dr(0).RowState = DataRowState.Unchanged Then
            '所属名セルから遷移してきた場合はここで終了
            Exit Sub
        ElseIf dr(0).RowState = DataRowState.Added Then
            'sqlにinsertしてidityを取得、dataSource更新
            Dim sql = "INSERT INTO 所属マスタ (所属) VALUES ('" & dr(0)("所属").ToString.Replace("'", "''") & "')"
            ' The insert returns the new identity, which replaces the -1 placeholder. Players and
            ' the filter can then use the real ID.
            dr(0)("所属ID") = InsertAndGetIdentity(sql)
        Else
            'sqlにupdateする
            Dim sqls As New List(Of String)
            sqls.Add("UPDATE 所属マスタ SET 所属 = '" & dr(0)("所属").ToString.Replace("'", "''") & "' WHERE 所属ID = " & dr(0)("所属ID").ToString)
            UpdateDatabase(sqls)
        End If
        ' Accepting the changes marks the row as saved, so the next validation of the same row
        ' takes the Unchanged path and does not insert it twice.
        dr(0).AcceptChanges()
        '他の画面の項目更新
        ResetView1()
        ResetView2()
        ResetView3()
        ResetView4()
        ResetView6()
        ResetView9()

    End Sub

    Private Sub dgvOrderGroup_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvOrderGroup.UserDeletingRow
        ' DeleteGroup's return value becomes e.Cancel, so a True result keeps the row in the grid.
        e.Cancel = DeleteGroup(e.Row.Cells("所属").Value, e.Row.Cells("所属ID").Value)
    End Sub
#End Region

#Region "dgvOrderIndividual_第1画面"

    Private Sub dgvOrderIndividual_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvOrderIndividual.KeyDown
        If dgvOrderIndividual.CurrentCell Is Nothing Then
            Exit Sub
        End If
        ' Enter or Tab on the sex or age column calls SetOrderCurrentCell(True). The call is
        ' skipped when the sex value does not match the sex filter, and CellValidating then shows
        ' the refusal.
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Tab Then
            If dgvOrderIndividual.Columns(dgvOrderIndividual.CurrentCell.ColumnIndex).Name = "性別" OrElse dgvOrderIndividual.Columns(dgvOrderIndividual.CurrentCell.ColumnIndex).Name = "年齢" Then
                If dgvOrderIndividual.Columns(dgvOrderIndividual.CurrentCell.ColumnIndex).Name = "性別" AndAlso cmbOrderFilterSex.Text <> "" AndAlso cmbOrderFilterSex.Text <> dgvOrderIndividual.CurrentCell.FormattedValue Then
                    'エラー処理は CellValidating内
                ElseIf cmbOrderFilterClassIndividual.Items.Count <> 1 AndAlso dgvOrderIndividual.Columns(dgvOrderIndividual.CurrentCell.ColumnIndex).Name = "生年月日" AndAlso cmbOrderFilterClassIndividual.Text <> "" Then
                    Dim registDate As Date
                    registDate = GetValuefromSQL("SELECT 基準日 FROM 大会マスタ")
                    Dim classid As String = GetClass(dgvOrderIndividual.CurrentCell.FormattedValue, registDate, "").ToString
                    If classid <> "" Then
                        If cmbOrderFilterClassIndividual.Text <> GetValuefromSQL("SELECT クラス FROM クラスマスタ WHERE クラスID = " & classid) Then
                            'エラー処理は CellValidating内
                        End If
                    End If
                Else
                    dgvOrderIndividual.SetOrderCurrentCell(True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Without a selected affiliation, a new player row gets no defaults, and CellBeginEdit refuses
    ''' the edit.
    ''' </summary>
    Private Sub dgvOrderIndividual_DefaultValuesNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvOrderIndividual.DefaultValuesNeeded
        If dgvOrderGroup.CurrentRow Is Nothing OrElse dgvOrderGroup.CurrentRow.IsNewRow Then
            Exit Sub
        End If
        ' ID -1 marks a player who has not been saved. The birth date starts at the current date
        ' so the date cell has a valid value.
        e.Row.Cells("選手ID").Value = -1
        e.Row.Cells("生年月日").Value = Now
        '性別は前の人の値を初期として保持
        If e.Row.Index <> 0 Then
            e.Row.Cells("性別ID").Value = dgvOrderIndividual.Rows(e.Row.Index - 1).Cells("性別").Value
            e.Row.Cells("性別").Value = dgvOrderIndividual.Rows(e.Row.Index - 1).Cells("性別").Value
        Else
            e.Row.Cells("性別ID").Value = CType(CType(CType(dgvOrderIndividual.Columns("性別"), DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource, DataTable).Rows(0)("性別ID")
            e.Row.Cells("性別").Value = CType(CType(CType(dgvOrderIndividual.Columns("性別"), DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource, DataTable).Rows(0)("性別ID")
        End If
        ' The new player belongs to the affiliation currently selected in the affiliation grid.
        e.Row.Cells("所属ID").Value = dgvOrderGroup.CurrentRow.Cells("所属ID").Value
        e.Row.Cells("年齢").Value = "0"
    End Sub

#End Region

End Class
