' Validates an edited row of the individual entry grid before the grid commits it, and cancels the
' row change through an error or confirmation dialog when a check fails. The required cells are
' checked first. The bound DataTable is then searched for another row describing the same person.
' Each entered event column is then matched against races in the database for the row's gender and
' class, and when no race fits, the user may accept a special qualification in the lowest or
' highest class for that event. Setting e.Cancel keeps the user on the row, and the messages say
' ESC abandons the edit.
Option Explicit On

Imports System.Security.AccessControl
Imports System.Environment

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "個人"
    Private Sub dgvOrderIndividual_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) _
        Handles dgvOrderIndividual.RowValidating
        ' Nothing is checked until a group is loaded and the current row has unsaved changes, so
        ' leaving an untouched row raises no dialog.
        If dgvOrderGroup.DataSource Is Nothing OrElse Not dgvOrderIndividual.IsCurrentRowDirty Then Exit Sub

        ' Only the first missing required field is reported, because the ElseIf chain stops at it.
        If dgvOrderIndividual.CurrentRow.Cells("氏名").FormattedValue = "" Then
            MessageBox.Show("氏名が入力されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf dgvOrderIndividual.CurrentRow.Cells("ﾌﾘｶﾞﾅ").FormattedValue = "" Then
            MessageBox.Show("ﾌﾘｶﾞﾅが入力されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf dgvOrderIndividual.CurrentRow.Cells("生年月日").FormattedValue = "" Then
            MessageBox.Show("生年月日が入力されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf dgvOrderIndividual.CurrentRow.Cells("性別").FormattedValue = "" Then
            MessageBox.Show("性別が入力されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If

        ' Later steps parse 生年月日 and read these cells, so they run only when all four are filled.
        If e.Cancel Then Exit Sub

        If dgvOrderIndividual.CurrentRow.Cells("選手ID").Value IsNot Nothing Then
            'すでに登録のある選手でないか？
            Dim dt As DataTable = CType(CType(dgvOrderIndividual.DataSource, BindingSource).DataSource, DataTable)
            Dim select_string As String = ""

            ' Quotes in the names are doubled so the filter expression stays valid, and 選手ID <>
            ' current keeps the row from matching itself.
            select_string = "氏名 = '" & Convert.ToString(dgvOrderIndividual.CurrentRow.Cells("氏名").Value).Replace("'", "''") & "' AND ﾌﾘｶﾞﾅ = '" & Convert.ToString(dgvOrderIndividual.CurrentRow.Cells("ﾌﾘｶﾞﾅ").Value).Replace("'", "''") & "' AND 生年月日 = #"
            ' Dates in a DataTable filter go between # marks, so the birth date is rewritten as
            ' yyyy/MM/dd.
            select_string &= DateTime.Parse(CStr(dgvOrderIndividual.CurrentRow.Cells("生年月日").FormattedValue)).ToString("yyyy/MM/dd") & "# AND 性別ID = " & dgvOrderIndividual.CurrentRow.Cells("性別ID").Value
            select_string &= " AND 所属ID = " & dgvOrderIndividual.CurrentRow.Cells("所属ID").Value & " AND 選手ID <> " & dgvOrderIndividual.CurrentRow.Cells("選手ID").Value
            Dim dr() As DataRow = dt.Select(select_string)

            ' A duplicate cancels the row, but the event checks below still run.
            If dr.Length > 0 Then
                MessageBox.Show("この選手は既に登録があります。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End If

        ' Columns whose names are integers are event columns, and the name is the 種目ID placed in
        ' the SQL.
        For Each c As DataGridViewColumn In dgvOrderIndividual.Columns
            If Not IsInteger(c.Name) Then Continue For
            ' A DBNull cell means the person is not entered in that event.
            If dgvOrderIndividual.CurrentRow.Cells(c.Index).Value Is DBNull.Value Then Continue For
            Dim select_string As String = "IS NULL"
            ' An empty クラスID gives "IS NULL", so races without a class match.
            If dgvOrderIndividual.CurrentRow.Cells("クラスID").Value.ToString <> "" Then select_string = "= " & dgvOrderIndividual.CurrentRow.Cells("クラスID").Value.ToString
            ' A special qualification other than OP overrides the class: its ID is found by its
            ' display text in the combo column's own table and used as the class to match.
            If dgvOrderIndividual.CurrentRow.Cells("特別資格").FormattedValue.ToString <> "" _
            AndAlso dgvOrderIndividual.CurrentRow.Cells("特別資格").FormattedValue.ToString <> "OP" Then
                Dim dt_tok As DataTable = CType(CType(dgvOrderIndividual.Columns("特別資格"), DataGridViewComboBoxColumn).DataSource, DataTable)
                select_string = "= " & dt_tok.Select("特別資格 = '" & dgvOrderIndividual.CurrentRow.Cells("特別資格").FormattedValue.ToString & "'")(0)("特別資格ID")
            End If

            ' Races whose 性別ID is 3 match regardless of the row's gender.
            Dim dt As DataTable = GetTableFromSQL("SELECT 競技ID FROM 競技DB WHERE 種目ID = " & c.Name _
             & " AND 性別ID IN (" & dgvOrderIndividual.CurrentRow.Cells("性別ID").Value.ToString & ", 3)" _
             & " AND クラスID " & select_string & " ORDER BY レースID")

            If dt.Rows.Count = 0 Then '対象のクラスでなければ、特別資格を与える
                '一番上と下のクラスをもってくる
                Dim flg_Accept As Boolean = True
                ' Lists each class that has a race for this event and gender, ordered by クラス基準ID,
                ' so the first and last rows are the ends of the range.
                Dim search_qry As String = "SELECT D.クラス基準ID, B.クラス基準, B.クラスカテゴリID, D.クラスID, C.クラス FROM ((クラスDB D LEFT JOIN クラスマスタ C ON C.クラスID = D.クラスID) "
                search_qry &= "LEFT JOIN クラス基準DB B ON B.クラス基準ID = D.クラス基準ID) WHERE D.クラスID IN (SELECT クラスID FROM 競技DB "
                search_qry &= "WHERE 種目ID = " & c.Name & " AND 性別ID IN (" & dgvOrderIndividual.CurrentRow.Cells("性別ID").Value.ToString & ", 3)) ORDER BY D.クラス基準ID"
                Dim dt1 As DataTable = GetTableFromSQL(search_qry)
                ' With no class at all there is nothing to offer, so the row is cancelled and the
                ' remaining events are skipped.
                If dt1.Rows.Count = 0 Then
                    MessageBox.Show(c.HeaderText & " は対象のレースがありません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True : Exit For
                End If
                ' The middle row picks the side: with 5 rows, 5 \ 2 = 2 selects the third row.
                Dim str_Class As String = CType(dt1.Rows(dt1.Rows.Count \ 2)("クラス基準"), String)
                Dim class_num As Integer = 0
                ' In category 1 the standards are ages, so "40歳" gives 40; otherwise the
                ' standard's position in LIST_GRADE is used.
                If dt1.Rows(0)("クラスカテゴリID") = 1 Then
                    class_num = Integer.Parse(str_Class.Replace("歳", ""))
                Else
                    For i As Integer = 0 To LIST_GRADE.Count - 1
                        If str_Class = LIST_GRADE(i) Then
                            class_num = i : Exit For
                        End If
                    Next
                End If
                ' If the middle standard exceeds the age, as 40 > 35, the first class is offered;
                ' otherwise the last one is, as for age 45.
                If class_num > dgvOrderIndividual.Rows(e.RowIndex).Cells("年齢").Value Then
                    str_Class = CStr(dt1.Rows(0)("クラス"))
                Else
                    str_Class = CStr(dt1.Rows(dt1.Rows.Count - 1)("クラス"))
                End If
                ' Cancel refuses the qualification and stops checking further events, while OK
                ' lets this event pass.
                If MessageBox.Show(c.HeaderText & " はクラス対象外です。" & vbCrLf _
                 & str_Class & " クラスとして特別資格を与え、出場することを許可しますか？" & vbCrLf & "（ESCキーでキャンセル）", "エントリー", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True : Exit For
                End If
            End If
        Next

    End Sub

#End Region

End Class
