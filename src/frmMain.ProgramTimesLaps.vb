' Handles editing in three linked grids: race results, the laps of the selected race row, and the
' team order. Each RowValidated handler finds the edited DataRow in the bound DataTable, writes it
' to 記録DB or 団体オーダーDB with SQL built by string concatenation, then calls AcceptChanges so the same
' row is not written twice, and reruns error checks and ResetView refreshes. A save on the last
' lap row is copied back into the race row, and a team edit reloads the lap grid. Race rows can be
' reordered by dragging a 氏名 cell: MouseDown sets CellFrom, DragOver tracks CellTo and scrolls,
' RowPostPaint draws the drop marker, and DragDrop calls MoveMember.
Imports System.Data.SqlClient

Imports Spire.Pdf
Imports Spire.Pdf.Graphics
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.IO.Compression

Partial Public Class frmMain
    Inherits Form


    'Race

    Private Sub dgvProgramRace_RowValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvProgramRace.RowValidated

        '1.一覧表となるDataGridViewをコントロールする。
        If dgvProgramRace.DataSource Is Nothing Then
            Exit Sub
        End If
        ' A row without 記録ID cannot be matched in the DataTable, so nothing is written.
        If dgvProgramRace.CurrentRow.Cells("記録ID").Value Is Nothing OrElse dgvProgramRace.CurrentRow.Cells("記録ID").Value Is DBNull.Value Then Exit Sub 'VBの意味ないnull判定（DB側はNullで判定）
        ' The grid is bound through a BindingSource whose DataSource is the DataTable; the row is
        ' looked up there so its RowState shows whether this edit was already saved.
        Dim dt As DataTable = CType(dgvProgramRace.DataSource, BindingSource).DataSource
        Dim dr() As DataRow = dt.Select("記録ID = " & dgvProgramRace.CurrentRow.Cells("記録ID").Value) '主キー
        Dim queries As New List(Of String)

        ' Only Modified rows go on: Unchanged means nothing was edited or AcceptChanges already
        ' ran at the end of an earlier pass, and Added or Deleted rows are not handled here.
        If dr(0).RowState = DataRowState.Unchanged OrElse dr(0).RowState = DataRowState.Added OrElse dr(0).RowState = DataRowState.Deleted Then Exit Sub

        '2.DBをアップデートする。
        If dr(0)("記録") IsNot DBNull.Value AndAlso dr(0)("記録") = 0.0F Then dr(0)("記録") = DBNull.Value

        ' A time of 0 was turned into DBNull just above, so entering 0 counts the same as clearing
        ' the time and takes this branch.
        If dr(0)("記録").ToString = "" Then
            '記録が入力されていない。
            '1-.資格級をクリア。
            dr(0)("資格級") = DBNull.Value
            '2-.棄権・違反を制限。
            Dim contentViolation As String = "NULL"
            If dr(0)("違反").ToString <> "" Then
                ' Text is wrapped in quotes with each single quote doubled, e.g. O'Neil becomes
                ' 'O''Neil'; an empty value is written as the literal NULL.
                contentViolation = "'" & dr(0)("違反").ToString.Replace("'", "''") & "'"
            End If
            Dim contentRemarks As String = "NULL"
            If dr(0)("備考").ToString <> "" Then
                contentRemarks = "'" & dr(0)("備考").ToString.Replace("'", "''") & "'"
            End If
            ' 親記録ID is set to the row's own 記録ID, the same value the lap INSERTs use as their
            ' parent.
            queries.Add("UPDATE 記録DB SET 記録 = NULL, 資格級 = NULL, 違反 = " & contentViolation & ", 備考 = " & contentRemarks & ", 親記録ID = " & dr(0)("記録ID") & " WHERE 記録ID = " & dr(0)("記録ID"))
        Else
            '1-.資格級をセット。
            dr(0)("資格級") = 0
            ' 資格級 was preset to 0, so a timed swimmer with no age, or with no level returned, is
            ' stored with level 0 rather than NULL.
            If dr(0)("年齢") IsNot DBNull.Value Then
                ' GetLevel takes age, 性別ID, 実泳種目ID and the time; when it returns Nothing or DBNull
                ' the 0 set above stays.
                Dim expectedLevel As Object = GetLevel(CType(dr(0)("年齢"), Integer), CType(dr(0)("性別ID"), Integer), CType(dr(0)("実泳種目ID"), Integer), dr(0)("記録"))
                If expectedLevel IsNot Nothing AndAlso expectedLevel IsNot DBNull.Value Then
                    dr(0)("資格級") = Integer.Parse(CStr(expectedLevel))
                End If
            End If

            '2-.棄権・違反を再計算。
            Dim contentLevel As String = "0"
            If dr(0)("資格級") IsNot DBNull.Value Then contentLevel = CStr(dr(0)("資格級"))
            Dim contentViolation As String = "NULL"
            If dr(0)("違反").ToString <> "" Then
                contentViolation = "'" & dr(0)("違反").ToString.Replace("'", "''") & "'"
            End If
            Dim contentRemarks As String = "NULL"
            If dr(0)("備考").ToString <> "" Then
                contentRemarks = "'" & dr(0)("備考").ToString.Replace("'", "''") & "'"
            End If
            ' Unlike the empty-time branch, 資格級 here is never NULL: it is the computed level or 0.
            Dim contentQuery As String = "UPDATE 記録DB SET 記録 = " & dr(0)("記録").ToString & ", 資格級 = " & contentLevel & ", 違反 = " & contentViolation & ", 備考 = " & contentRemarks &
                                         ", 親記録ID = " & dr(0)("記録ID") & " WHERE 記録ID = " & dr(0)("記録ID")
            queries.Add(contentQuery)
        End If

        ' The statements go to UpdateDatabase as a list; this handler only ever adds one.
        UpdateDatabase(queries)

        '値の変更当該行のView更新
        ResetView0()
        ResetView2()
        ResetView3()
        ResetView8()
        ResetView9()

        '3.エラーをチェックする。
        CheckProgramError(dgvProgramRace.CurrentRow.Index)
        ' A time together with a 違反 entry is still saved, but the user is told it counts only as a
        ' reference record outside the rankings.
        If dr(0)("違反").ToString <> "" AndAlso dr(0)("記録").ToString <> "" Then
            MessageBox.Show("棄権や違反による失格者、またはオープン参加の記録は参考記録となります。" & vbCrLf & "ランキングの対象にはなりません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' AcceptChanges marks the row Unchanged, so the RowState check exits on later RowValidated
        ' events until the row is edited again.
        dr(0).AcceptChanges()

    End Sub


    '/////////// (ここより下は記録順変更)/////////
    Private Sub dgvProgramRace_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgvProgramRace.MouseDown

        '既存の選択状態はクリアする
        If CellFrom IsNot Nothing Or CellTo IsNot Nothing Then
            ' A new click drops any earlier drag source and target and repaints so the old drop
            ' line disappears.
            CellFrom = Nothing
            CellTo = Nothing
            dgvProgramRace.Invalidate()
        End If

        '左ボタンによるドラッグのみ受け付ける
        If e.Button <> MouseButtons.Left Then Exit Sub

        'クリックされた位置からセルを取得
        Dim range As DataGridView.HitTestInfo = dgvProgramRace.HitTest(e.X, e.Y)
        ' HitTest gives -1 for headers and empty space, which cannot start a drag.
        If range.RowIndex = -1 OrElse range.ColumnIndex = -1 Then Exit Sub
        ' Rows with no 氏名 have no swimmer to move.
        If dgvProgramRace.Rows(range.RowIndex).Cells("氏名").Value Is DBNull.Value Then Exit Sub
        If dgvProgramRace.Columns(range.ColumnIndex).Name = "氏名" Then
            '起点となるセルを選択し、ドラッグを開始する
            CellFrom = dgvProgramRace.Rows(range.RowIndex).Cells(range.ColumnIndex)
            ' DoDragDrop does not return until the drag ends; the grid itself is the drag data,
            ' received by DragOver and DragDrop on the same grid.
            dgvProgramRace.DoDragDrop(dgvProgramRace, DragDropEffects.Move)
        End If

    End Sub

    ''' <summary>
    ''' Runs repeatedly while dragging: it keeps the source row selected, scrolls near the top and
    ''' bottom edges, and records the cell under the cursor as CellTo.
    ''' </summary>
    Private Sub dgvProgramRace_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles dgvProgramRace.DragOver

        'ドロップ可能であれば、カーソルを変更
        e.Effect = DragDropEffects.Move

        If CellFrom Is Nothing Then
            ' Without a source cell from MouseDown the drop is refused.
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        dgvProgramRace.Rows(CellFrom.RowIndex).Selected = True
        'マウスカーソルの座標を取得してクライアント座標に変換
        Dim point As Point = dgvProgramRace.PointToClient(New Point(e.X, e.Y))
        'マウスカーソルの座標からDataGridView.HitTest()を利用してセルを特定
        Dim range As DataGridView.HitTestInfo = dgvProgramRace.HitTest(point.X, point.Y)

        ' Outside any cell CellTo keeps its previous value.
        If range.RowIndex = -1 OrElse range.ColumnIndex = -1 Then
            Exit Sub
        Else
            ' Hovering on the first shown row scrolls up one row; hovering within the last two
            ' shown rows scrolls down one. Example: first shown row 10 and 15 rows counted as
            ' displayed, so row 23 gives 23 - 10 = 13 >= 13 and scrolls.
            If range.RowIndex = dgvProgramRace.FirstDisplayedScrollingRowIndex Then
                '一番上のセルまでドラッグしたときはスクロールする
                If dgvProgramRace.FirstDisplayedScrollingRowIndex > 0 Then dgvProgramRace.FirstDisplayedScrollingRowIndex -= 1
            ElseIf range.RowIndex - dgvProgramRace.FirstDisplayedScrollingRowIndex >= dgvProgramRace.Rows.GetRowCount(DataGridViewElementStates.Displayed) - 2 Then
                '一番下のセルまでドラッグしたときはスクロールする
                dgvProgramRace.FirstDisplayedScrollingRowIndex += 1
            End If
        End If

        'ドロップ可能なセルかチェック
        If CellTo IsNot Nothing AndAlso CellTo Is dgvProgramRace.Rows(range.RowIndex).Cells(range.ColumnIndex) Then
            'すでに候補となっているセルに戻ってきたときは何もしない
            Exit Sub
        Else
            '前回の候補と現在の候補とを区別する準備
            If CellTo IsNot Nothing Then
                ' The old target row is repainted to erase its line, then the new one is repainted
                ' so RowPostPaint draws the line there.
                dgvProgramRace.InvalidateRow(CellTo.RowIndex)
            End If
            CellTo = dgvProgramRace.Rows(range.RowIndex).Cells(range.ColumnIndex)
            dgvProgramRace.InvalidateRow(CellTo.RowIndex)
        End If

    End Sub

    Private Sub dgvProgramRace_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles dgvProgramRace.DragDrop
        'マウスボタンのリリース時に移動先が決定していれば移動する
        If CellFrom Is Nothing OrElse CellTo Is Nothing Then Exit Sub
        ' Both cells must be set; the target is the last CellTo recorded in DragOver, even if the
        ' cursor has since left the cells.
        MoveMember()
    End Sub

    Private Sub dgvProgramRace_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles dgvProgramRace.RowPostPaint
        '移動先として選択された行にラインを引く
        If CellFrom Is Nothing OrElse CellTo Is Nothing Then Exit Sub
        ' The line is drawn only on the target row, and not when the drop would land on the source
        ' row itself.
        If e.RowIndex = CellTo.RowIndex AndAlso CellFrom.RowIndex <> CellTo.RowIndex Then
            ' The pen is as wide as the row is high, so the line fills the row as a band in the
            ' selection colour at alpha 128.
            Using pen As New System.Drawing.Pen(Color.FromArgb(128, dgvProgramRace.DefaultCellStyle.SelectionBackColor), e.RowBounds.Height)
                ' Width starts at 1 and adds each visible column's width, so the band stops at the
                ' end of the visible columns.
                Dim width As Integer = 1
                For Each column As DataGridViewColumn In dgvProgramRace.Columns
                    If column.Visible Then width += column.Width
                Next
                ' y is the vertical middle of the row, so a pen as thick as the row covers it from
                ' top to bottom.
                Dim y As Integer = e.RowBounds.Y + (e.RowBounds.Height \ 2)
                e.Graphics.DrawLine(pen, e.RowBounds.X, y, width, y)
            End Using
        End If
    End Sub


    'Lap

    Private Sub dgvProgramlap_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dgvProgramLap.KeyDown

        '0.セル参照不可ならExit
        If dgvProgramLap.CurrentCell Is Nothing Then Exit Sub

        '1.タイム000.00入力のときは次のtimeへ
        If dgvProgramLap.Columns(dgvProgramLap.CurrentCell.ColumnIndex).Name = "記録" AndAlso dgvProgramLap.CurrentCell.RowIndex = dgvProgramLap.Rows.Count - 1 Then
            ' Enter on the 記録 cell of the last lap row goes to SetProgramCurrentCell on the race
            ' grid, and Handled stops the lap grid's own Enter move.
            If e.KeyCode = Keys.Enter Then
                dgvProgramRace.SetProgramCurrentCell(False)
                e.Handled = True
            End If
        End If

    End Sub

    Private Sub dgvProgramLap_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles dgvProgramLap.CellFormatting

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        If dgv.Columns(e.ColumnIndex).Name = "距離" Then
            ' Distances display with a unit, e.g. 50 shows as 50m; the stored value is unchanged.
            e.Value &= "m"
            e.FormattingApplied = True
        ElseIf dgv.Columns(e.ColumnIndex).Name = "ラップタイム" Then
            ' A negative lap time is shown as -- instead of the number; DBNull is tested first so
            ' the comparison only runs on a value.
            If dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot DBNull.Value AndAlso dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value < 0 Then '「<」:単に空白でもvalidated。
                e.Value = "--"
                e.FormattingApplied = True
            End If
        End If

    End Sub

    Private Sub dgvProgramLap_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dgvProgramLap.CellValidating

        Dim dgv As DataGridView = CType(sender, DataGridView)
        ' Unedited cells skip the check, so moving across existing values never raises an error.
        If dgv.IsCurrentCellDirty = False Then '前回値と異なる入力であるとき。値の前処理。
            Exit Sub
        End If

        ' The typed text is converted the same way CellParsing converts it, and CheckError returns
        ' an empty string when the value is accepted.
        Dim tmpValidated As String = GetDatabaseValue(e.FormattedValue, dgv.Columns(e.ColumnIndex).Name, True)
        Dim msg As String = CheckError(dgv.Columns(e.ColumnIndex).Name, tmpValidated, True)
        If msg <> "" Then
            MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Cancel keeps the user in the cell until the value passes.
            e.Cancel = True
        Else
        End If

    End Sub

    Private Sub dgvProgramLap_CellParsing(ByVal sender As Object, ByVal e As DataGridViewCellParsingEventArgs) Handles dgvProgramLap.CellParsing

        Dim dgv = CType(sender, DataGridView)

        '内部コード共通変換
        e.Value = GetDatabaseValue(e.Value, dgv.Columns(e.ColumnIndex).Name, True)

        '0チェック
        If e.Value = "" Then   '@NULL優先採用のとき
            ' An empty converted value is stored as DBNull, which the RowValidated branches treat
            ' as no time.
            e.Value = DBNull.Value
        Else

            '2.個別ごとの内部コード変換
            '1).記録列における値の編集ー単位付加

            If dgv.Columns(dgv.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00" Then
                ' Only columns formatted #,#0,00.00 are converted to Single; the format checked is
                ' that of the current cell's column.
                e.Value = Convert.ToSingle(e.Value)
            End If

        End If

        ' ParsingApplied stops the grid from parsing the value again by its own rules.
        e.ParsingApplied = True

    End Sub

    ''' <summary>
    ''' Writes one lap row to 記録DB; the action depends on whether the row already has a 記録ID and
    ''' whether it has a time.
    ''' </summary>
    Private Sub dgvProgramLap_RowValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvProgramLap.RowValidated

        '1.一覧表となるDataGridViewをコントロールする。
        '◆記録IDがNullの場合にDBを記録DBをINSERTし、取得された記録IDをdtに上書きする。
        '0.データグリッドを取得
        If dgvProgramLap.DataSource Is Nothing Then
            Exit Sub
        End If
        Dim dt As DataTable = CType(dgvProgramLap.DataSource, BindingSource).DataSource
        ' Distance identifies a lap row within this table, so it serves as the key.
        Dim dr() As DataRow = dt.Select("距離 = " & dgvProgramLap.CurrentRow.Cells("距離").Value) '主キー
        Dim valLevel As Object = DBNull.Value

        If dr(0).RowState = DataRowState.Unchanged Then
            Exit Sub
        End If

        '2.DBをアップデートする。
        If dr(0)("記録ID") IsNot DBNull.Value And dr(0)("記録") Is DBNull.Value Then
            '削除処理
            If dgvProgramLap.CurrentRow.Index = dgvProgramLap.Rows.Count - 1 Then 'ラップ入力中の時でもDELETEしない。
                ' The last lap row holds the full-distance time: clearing it only blanks 記録 and
                ' 資格級 and keeps the record row, while an earlier lap is deleted.
                UpdateDatabase("UPDATE 記録DB SET 記録 = NULL, 資格級 = NULL WHERE 記録ID = " & dr(0)("記録ID"))
            Else
                UpdateDatabase("DELETE FROM 記録DB WHERE 記録ID = " & dr(0)("記録ID"))
                ' Clearing 記録ID lets a time entered later take the insert branch.
                dr(0)("記録ID") = DBNull.Value '上書き
            End If

        ElseIf dr(0)("記録ID") Is DBNull.Value And dr(0)("記録") IsNot DBNull.Value Then
            '挿入処理
            If (dgvProgramRace.CurrentRow.Cells("団体").Value AndAlso dr(0)("距離") = dr(0)("距離1泳") AndAlso dr(0)("年齢") IsNot DBNull.Value) Then '距離は今クリックしてるラップ行の距離を1泳にして比較_チェックしてオプションの合計sumをセット。
                '年齢が両方存在する
                valLevel = GetLevel(CType(dr(0)("年齢"), Integer), CType(dr(0)("性別ID"), Integer), CType(dr(0)("種目ID"), Integer), dr(0)("記録"))
            ElseIf (Not dgvProgramRace.CurrentRow.Cells("団体").Value AndAlso dr(0)("距離") = dr(0)("競技距離") AndAlso dgvProgramRace.CurrentRow.Cells("年齢").Value IsNot DBNull.Value) Then
                '個人のときは距離は競技の距離と=^-^=　実泳種目はdgvProgramRace.CurrentRow.Cells("実泳種目ID").Value
                valLevel = GetLevel(CType(dgvProgramRace.CurrentRow.Cells("年齢").Value, Integer), CType(dgvProgramRace.CurrentRow.Cells("性別ID").Value, Integer), CType(dgvProgramRace.CurrentRow.Cells("実泳種目ID").Value, Integer), dr(0)("記録"))
            End If
            ' 資格級 is computed only on one distance: for a team, the row whose 距離 equals 距離1泳,
            ' using that row's age, 性別ID and 種目ID; for an individual, the 競技距離 row, using age,
            ' 性別ID and 実泳種目ID from the race row. Other laps insert NULL.
            Dim valLevelText As String = "NULL"
            If valLevel IsNot Nothing AndAlso valLevel IsNot DBNull.Value Then valLevelText = valLevel.ToString
            ' 親記録ID is the race row's 記録ID, which ties each inserted lap to that race record.
            Dim adRec As String = "INSERT INTO 記録DB (選手ID, 競技ID, 距離, 記録, プログラムNO, 組, レーン, 資格級, 親記録ID) VALUES ("
            adRec &= dgvProgramRace.CurrentRow.Cells("選手ID").Value
            adRec &= ", " & dgvProgramRace.CurrentRow.Cells("競技ID").Value & ", " & dr(0)("距離") & ", " & dr(0)("記録")
            adRec &= ", " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value &
                                ", " & dgvProgramRace.CurrentRow.Cells("組").Value & ", " & dgvProgramRace.CurrentRow.Cells("レーン").Value
            adRec &= ", " & valLevelText & ", " & dgvProgramRace.CurrentRow.Cells("記録ID").Value & ")"
            ' The new identity is stored back in the row so the next edit takes the update branch.
            dr(0)("記録ID") = InsertAndGetIdentity(adRec)

        ElseIf dr(0)("記録ID") IsNot DBNull.Value And dr(0)("記録") IsNot DBNull.Value Then
            '更新処理
            '5.記録IDをdrに設定し、DBのUPDATEをする。
            If (dgvProgramRace.CurrentRow.Cells("団体").Value AndAlso dr(0)("距離") = dr(0)("距離1泳") AndAlso dr(0)("年齢") IsNot DBNull.Value) Then '距離は今クリックしてるラップ行の距離を1泳にして比較_チェックしてオプションの合計sumをセット。
                '年齢が両方存在する
                '新たな資格級の算出
                valLevel = GetLevel(CType(dr(0)("年齢"), Integer), CType(dr(0)("性別ID"), Integer), CType(dr(0)("種目ID"), Integer), dr(0)("記録"))
            ElseIf (Not dgvProgramRace.CurrentRow.Cells("団体").Value AndAlso dr(0)("距離") = dr(0)("競技距離") AndAlso dgvProgramRace.CurrentRow.Cells("年齢").Value IsNot DBNull.Value) Then
                '個人のときは距離は競技の距離と=^-^=　実泳種目はdgvProgramRace.CurrentRow.Cells("実泳種目ID").Value
                valLevel = GetLevel(CType(dgvProgramRace.CurrentRow.Cells("年齢").Value, Integer), CType(dgvProgramRace.CurrentRow.Cells("性別ID").Value, Integer), CType(dgvProgramRace.CurrentRow.Cells("実泳種目ID").Value, Integer), dr(0)("記録"))
            End If

            '更新文
            Dim valLevelText As String = "0"
            ' The update branch writes 0 when no level was computed, while the insert branch
            ' writes NULL.
            If valLevel IsNot Nothing AndAlso valLevel IsNot DBNull.Value Then valLevelText = valLevel.ToString
            UpdateDatabase("UPDATE 記録DB SET 記録 = " & dr(0)("記録") & ", 資格級 = " & valLevelText & ", 親記録ID = " & dgvProgramRace.CurrentRow.Cells("記録ID").Value & " WHERE 記録ID = " & dr(0)("記録ID"))
        End If

        'DataGridViewの時間表記を修正
        SetLapTime(dgvProgramLap)
        'エラー修正（値をやり直す）
        CheckProgramLapError(dgvProgramRace.CurrentRow.Index, dgvProgramLap.CurrentRow.Index)

        ' After the last lap row is saved, its time becomes the race row's 記録, and 資格級 becomes
        ' NULL without a time, 0 with a time, or the computed level when there is one.
        If dgvProgramLap.CurrentRow.Index = dgvProgramLap.Rows.Count - 1 Then
            '記録の確定
            dt = CType(dgvProgramRace.DataSource, BindingSource).DataSource
            dr = dt.Select("記録ID = " & dgvProgramRace.CurrentRow.Cells("記録ID").Value)
            dr(0)("記録") = dgvProgramLap.CurrentRow.Cells("記録").Value
            dr(0)("資格級") = DBNull.Value 'リセット
            If dgvProgramLap.CurrentRow.Cells("記録").Value.ToString <> "" Then
                dr(0)("資格級") = 0
            End If
            If valLevel IsNot Nothing AndAlso valLevel IsNot DBNull.Value Then
                dr(0)("資格級") = Integer.Parse(CStr(valLevel))
            End If
            ' AcceptChanges on the race row keeps the race grid's RowValidated from writing it
            ' again, since this handler already saved it.
            dr(0).AcceptChanges()
            CheckProgramError(dgvProgramRace.CurrentRow.Index)
        End If

        ResetView2()
        ResetView3()
        ResetView8()
        ResetView9()

    End Sub

    Private Sub dgvProgramLap_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvProgramLap.CellValueChanged
        ' Completing the last 記録 cell passes to SetProgramCurrentCell on the race grid, as Enter
        ' does in KeyDown.
        If dgvProgramLap.CurrentCell Is dgvProgramLap.Rows(dgvProgramLap.Rows.Count - 1).Cells("記録") Then
            dgvProgramRace.SetProgramCurrentCell(False)
        End If
    End Sub



    'Team

    Private Sub dgvProgramTeam_RowValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvProgramTeam.RowValidated

        '1.一覧表となるDataGridViewをコントロールする。
        '0.データグリッドを取得
        If dgvProgramTeam.DataSource Is Nothing Then
            Exit Sub
        End If
        Dim dt As DataTable = CType(dgvProgramTeam.DataSource, BindingSource).DataSource
        ' A team order row is keyed by 記録ID and 順序 together.
        Dim dr() As DataRow = dt.Select("記録ID = " & dgvProgramTeam.CurrentRow.Cells("記録ID").Value & " AND 順序 = " & dgvProgramTeam.CurrentRow.Cells("順序").Value) '主キー

        If dr(0).RowState = DataRowState.Unchanged Then
            Exit Sub
        End If

        '2.DBをアップデートする。
        '対応される記録IDのデータをテーブル：団体オーダー項 から削除する。
        'ただし選手:IDが入力されていれば（未入力でないと）それらを更新する。

        Dim queries As New List(Of String)

        ' The slot is always deleted first and inserted again only when a swimmer is chosen; a 氏名
        ' value of -1 leaves the slot empty.
        queries.Add("DELETE FROM 団体オーダーDB WHERE 記録ID = " & dr(0)("記録ID") & " AND 順序 = " & dr(0)("順序"))
        If dgvProgramTeam.CurrentRow.Cells("氏名").Value <> -1 Then
            queries.Add("INSERT INTO 団体オーダーDB (記録ID, 順序, 選手ID) VALUES (" & dr(0)("記録ID") & ", " & dr(0)("順序") & ", " & dr(0)("選手ID") & ")")
        End If

        ' Both statements go in one call, DELETE before INSERT.
        UpdateDatabase(queries)

        ' Swimmer details come from the DataTable behind the 氏名 combo column, matched by 選手ID, and
        ' are copied into the order row so it shows the new member's data.
        Dim dtMember As DataTable = CType(CType(dgvProgramTeam.Columns("氏名"), Windows.Forms.DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource
        Dim drMember() As DataRow = dtMember.Select("選手ID = " & dgvProgramTeam.CurrentRow.Cells("選手ID").Value)
        dr(0)("所属ID") = drMember(0)("所属ID")
        dr(0)("性別ID") = drMember(0)("性別ID")
        dr(0)("年齢") = drMember(0)("年齢")
        dr(0)("学年ID") = drMember(0)("学年ID")
        dr(0)("学年") = drMember(0)("学年")
        dr(0)("クラスID") = drMember(0)("クラスID")
        dr(0)("クラス") = drMember(0)("クラス")
        dr(0)("特別資格") = drMember(0)("特別資格")
        ' AcceptChanges keeps this row from being written again on the next RowValidated.
        dr(0).AcceptChanges()

        'ラップタイムのリロード
        dgvProgramLap.DataSource = Nothing
        ' The lap grid loses its source and columns before SetdgvProgramLap rebuilds it for the
        ' current race row, so lap rows are rebuilt after the member change.
        dgvProgramLap.Columns.Clear()
        SetdgvProgramLap(dgvProgramRace.CurrentRow.Index)

        ' e.RowIndex is the team row just validated.
        CheckProgramTeamError(dgvProgramRace.CurrentRow.Index, e.RowIndex)

        ResetView0()
        ResetView2()
        ResetView3()
        ResetView8()
        ResetView9()

    End Sub

End Class
