' Runs the race grid on the program screen, where each row is one lane of a heat, and keeps it in
' step with the event grid and the heat grid. Deleting an entrant blanks the lane, removes its
' 記録DB row and, once the heat or the whole program has no entrants left, inserts a placeholder row
' with 選手ID -100. Moving an entrant puts the source and target 氏名 cells into CellFrom and CellTo
' before MoveMember runs. RowEnter sets dgvProgramRace.Tag to False while it moves the event and
' heat selection, which stops the heat grid's CurrentCellChanged handler from scrolling the race
' grid. Custom painting merges repeated program number and heat cells, and the validating and
' parsing handlers turn typed record text into stored values.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the current entrant in a fixed order: delete the 記録DB row, blank the grid row,
    ''' renumber or fill the heat, then update the heat and event counts.
    ''' </summary>
    Private Sub btnDeleteMember_Click(sender As Object, e As EventArgs) Handles btnDeleteMember.Click
        Dim _SQL As List(Of String)
        Dim _Table As DataTable
        Dim _Rows As DataRow()
        If dgvProgramRace.CurrentRow Is Nothing Then Exit Sub

        If dgvProgramRace.CurrentRow.Cells("選手ID").Value Is DBNull.Value Then Exit Sub
        ' -100 marks the placeholder rows this method inserts below, so those rows cannot be
        ' deleted or moved.
        If dgvProgramRace.CurrentRow.Cells("選手ID").Value = -100 Then Exit Sub
        If MessageBox.Show(dgvProgramRace.CurrentRow.Cells("氏名").FormattedValue & " を削除しますか？",
                           "選手の削除", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) <> Windows.Forms.DialogResult.OK Then Exit Sub

        _SQL = New List(Of String)  'SQL文

        '記録IDで一致するレコードを削除（記録DB）
        _SQL.Add("DELETE FROM 記録DB WHERE 記録ID = " & dgvProgramRace.CurrentRow.Cells("記録ID").Value)
        Call UpdateDatabase(_SQL)

        '一覧から削除
        _Table = DirectCast(dgvProgramRace.DataSource, BindingSource).DataSource
        ' Keeps only the slot columns, so the lane stays in the list as an empty lane. Every other
        ' column is set to DBNull. The grid row index is used as the DataTable row index, so the
        ' two orders must match.
        For _i As Integer = 0 To dgvProgramRace.Columns.Count - 1
            If {"プログラムNO", "競技", "組", "レーン", "利用", "種目ID"}.Contains(dgvProgramRace.Columns(_i).Name) Then
                Continue For
            Else
                _Table.Rows(dgvProgramRace.CurrentRow.Index)(_i) = DBNull.Value
            End If
        Next

        ' If no row of this program still has a 選手ID, every row of the current heat gets 組 = 0.
        ' For example, after the last entrant of program 5, heat 1 is deleted, those rows move to
        ' heat 0. That includes the current row, so the selects below see 組 = 0.
        _Rows = _Table.Select("プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 選手ID IS NOT NULL")
        If _Rows.Length = 0 Then
            _Rows = _Table.Select("プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 組 = " & dgvProgramRace.CurrentRow.Cells("組").Value)
            For Each _r As DataRow In _Rows
                _r("組") = 0
            Next
        End If

        '氏名のある行が１件もなければ、選手ID=-100を作成（記録DB）
        _Rows = _Table.Select("プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 組 = " & dgvProgramRace.CurrentRow.Cells("組").Value & " AND 氏名 IS NOT NULL")
        ' With no named lane left in the heat, a 記録DB row with 選手ID and 競技ID -100 is added at this
        ' program, heat and lane, so the slot still exists in the database. The returned identity
        ' is not used.
        If _Rows.Length = 0 Then
            Call InsertAndGetIdentity("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン)" &
                                      " VALUES (" & -100 & ", " & -100 & ", 0, NULL, NULL, " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value &
                                      ", " & dgvProgramRace.CurrentRow.Cells("組").Value & ", " & dgvProgramRace.CurrentRow.Cells("レーン").Value & ")")
        End If
        ' Only the blanked row is marked unchanged. The rows given 組 = 0 above keep their pending
        ' state.
        _Table.Rows(dgvProgramRace.CurrentRow.Index).AcceptChanges()

        '個人エラー表示を更新
        Call CheckProgramError(dgvProgramRace.CurrentRow.Index)

        '組一覧の更新
        _Table = DirectCast(dgvProgramSet.DataSource, BindingSource).DataSource
        ' A heat of 0 means the event now has no swimmers. The emptied heat's row, the only one still
        ' counting an entrant, is deleted and the event's 組数 drops by one. Otherwise the heat's
        ' 出場 count drops by one.
        If dgvProgramRace.CurrentRow.Cells("組").Value = 0 Then
            _Table.Select("プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 出場 > 0")(0).Delete()
            ' The event grid is bound straight to a DataTable, not through a BindingSource like
            ' the other grids.
            _Table = dgvProgramEvent.DataSource
            _Rows = _Table.Select("プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value)
            _Rows(0)("組数") -= 1
        Else
            With _Table.Select("プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 組 = " & dgvProgramRace.CurrentRow.Cells("組").Value)(0)
                .Item("出場") -= 1
            End With
        End If

        Call ResetView0()

        Call ResetView2()

        Call ResetView9()

        Call ResetView10()

    End Sub

    ''' <summary>
    ''' Uses the same guards as delete. The dialog picks a target program, heat and lane, and the
    ''' first grid row matching all three becomes CellTo. If no row matches, nothing happens.
    ''' </summary>
    Private Sub btnMoveMember_Click(sender As Object, e As EventArgs) Handles btnMoveMember.Click
        If dgvProgramRace.CurrentRow Is Nothing Then Exit Sub
        If dgvProgramRace.CurrentRow.Cells("選手ID").Value Is DBNull.Value Then Exit Sub
        If dgvProgramRace.CurrentRow.Cells("選手ID").Value = -100 Then Exit Sub

        Dim dlg As New dlgMoveMember
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each _r As DataGridViewRow In dgvProgramRace.Rows
                With _r
                    If .Cells("プログラムNO").Value = dlg.cmbNO.SelectedValue AndAlso .Cells("組").Value = dlg.cmbSet.SelectedValue AndAlso .Cells("レーン").Value = dlg.cmbLane.SelectedValue Then
                        Me.CellFrom = dgvProgramRace.CurrentRow.Cells("氏名")
                        Me.CellTo = _r.Cells("氏名")

                        Call MoveMember()

                        Exit For
                    End If
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows a heat number as, for example, 3 → "3組". Heat 0, the value given to an emptied
    ''' program, is shown blank. A 資格級 of 0 is shown as "-".
    ''' </summary>
    Private Sub dgvProgram_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvProgramSet.CellFormatting, dgvProgramRace.CellFormatting
        Dim _DGV = DirectCast(sender, DataGridView)

        If _DGV.Columns(e.ColumnIndex).Name = "組" Then
            e.Value &= "組"
            If e.Value.ToString = "0組" Then e.Value = ""
            e.FormattingApplied = True
        ElseIf _DGV.Columns(e.ColumnIndex).Name = "資格級" Then
            If e.Value.ToString = "0" Then
                e.Value = "-"
                e.FormattingApplied = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The heat grid has no current cell while its filter changes. Setting the first heat
    ''' afterwards raises dgvProgramSet_CurrentCellChanged for that heat.
    ''' </summary>
    Private Sub dgvProgramEvent_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvProgramEvent.CurrentCellChanged
        If dgvProgramEvent.DataSource Is Nothing Or dgvProgramEvent.CurrentRow Is Nothing Then Exit Sub

        dgvProgramSet.CurrentCell = Nothing
        With DirectCast(dgvProgramSet.DataSource, BindingSource)
            .Filter = "プログラムNO = " & dgvProgramEvent.CurrentRow.Cells("プログラムNO").Value
        End With
        If dgvProgramSet.Rows.Count > 0 Then dgvProgramSet.CurrentCell = dgvProgramSet.Rows(0).Cells("組")
    End Sub

    ''' <summary>
    ''' Scrolls the race grid to the first row of the selected event and heat, and makes it current.
    ''' </summary>
    Private Sub dgvProgramSet_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvProgramSet.CurrentCellChanged
        If dgvProgramEvent.DataSource Is Nothing Then Exit Sub  'フィルタ設定時
        If dgvProgramSet.DataSource Is Nothing OrElse dgvProgramSet.CurrentRow Is Nothing Then Exit Sub
        ' Runs only while Tag holds True. RowEnter clears it while it changes the heat selection
        ' itself, so the race grid is not pulled away from the row being entered.
        If Not dgvProgramRace.Tag Then Exit Sub

        For Each _r As DataGridViewRow In dgvProgramRace.Rows
            With _r
                If .Cells("プログラムNO").Value = dgvProgramEvent.CurrentRow.Cells("プログラムNO").Value _
                    AndAlso .Cells("組").Value = dgvProgramSet.CurrentRow.Cells("組").Value Then
                    dgvProgramRace.FirstDisplayedScrollingRowIndex = .Index
                    dgvProgramRace.CurrentCell = dgvProgramRace.Rows(.Index).Cells("プログラムNO")
                    Exit For
                End If
            End With
        Next
    End Sub

    Private Sub dgvProgramRace_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvProgramRace.ColumnWidthChanged
        ' Column widths are saved only once the event grid has data.
        If dgvProgramEvent.DataSource Is Nothing Then Exit Sub

        Dim _DGV = DirectCast(sender, DataGridView)
        Call SetColumnWidthToSettings(_DGV)
    End Sub

    Private Sub dgvProgramRace_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvProgramRace.KeyDown
        If dgvProgramRace.CurrentCell Is Nothing Then Exit Sub

        If dgvProgramRace.Columns(dgvProgramRace.CurrentCell.ColumnIndex).Name = "記録" Then
            If e.KeyCode = Keys.Enter Then dgvProgramRace.SetProgramCurrentCell(True)
        End If
    End Sub

    ''' <summary>
    ''' Clears the lap grid and team panel, then aligns the event and heat grids with the entered
    ''' row. Laps and team members are loaded only for rows with a non-negative 記録ID.
    ''' </summary>
    Private Sub dgvProgramRace_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvProgramRace.RowEnter
        dgvProgramLap.DataSource = Nothing
        dgvProgramLap.Columns.Clear()
        scProgramView4.Panel2Collapsed = True
        dgvProgramRace.Tag = False  'CurrentCellChanged時は処理をスキップ

        If dgvProgramEvent.CurrentRow IsNot Nothing Then
            ' The event must be synced before the heat. Changing it refilters the heat grid and
            ' selects its first heat, and the heat search below then runs on that filtered list.
            If dgvProgramEvent.CurrentRow.Cells("プログラムNO").Value <> dgvProgramRace.Rows(e.RowIndex).Cells("プログラムNO").Value Then
                For Each _r As DataGridViewRow In dgvProgramEvent.Rows
                    If _r.Cells("プログラムNO").Value = dgvProgramRace.Rows(e.RowIndex).Cells("プログラムNO").Value Then
                        dgvProgramEvent.CurrentCell = _r.Cells("プログラムNO")
                        Exit For
                    End If
                Next
            End If
        End If

        If dgvProgramSet.CurrentRow IsNot Nothing Then
            If dgvProgramSet.CurrentRow.Cells("組").Value <> dgvProgramRace.Rows(e.RowIndex).Cells("組").Value Then
                For Each _r As DataGridViewRow In dgvProgramSet.Rows
                    If _r.Cells("組").Value = dgvProgramRace.Rows(e.RowIndex).Cells("組").Value Then
                        dgvProgramSet.CurrentCell = _r.Cells("組")
                        Exit For
                    End If
                Next
            End If
        End If

        dgvProgramRace.Tag = True   'CurrentCellChanged時から処理を実行

        ' Empty lanes and rows with a negative 記録ID stop here, so the lap grid and team panel stay
        ' cleared.
        If dgvProgramRace.Rows(e.RowIndex).Cells("記録ID").Value Is DBNull.Value OrElse dgvProgramRace.Rows(e.RowIndex).Cells("記録ID").Value < 0 Then Exit Sub

        Call SetdgvProgramLap(e.RowIndex)

        '選手一覧の更新
        scProgramView4.Panel2Collapsed = Not IIf(dgvProgramRace.Rows(e.RowIndex).Cells("団体").Value Is DBNull.Value, False, dgvProgramRace.Rows(e.RowIndex).Cells("団体").Value)
        If scProgramView4.Panel2Collapsed = False Then
            With DirectCast(dgvProgramTeam.DataSource, BindingSource)
                .Filter = "記録ID = " & dgvProgramRace.Rows(e.RowIndex).Cells("記録ID").Value
            End With
            With DirectCast(DirectCast(Me.dgvProgramTeam.Columns("氏名"), DataGridViewComboBoxColumn).DataSource, BindingSource)
                ' Entries with 所属ID -1 stay in the member list whatever the row's 所属ID is.
                .Filter = "所属ID = -1 OR 所属ID = " & dgvProgramRace.Rows(e.RowIndex).Cells("所属ID").Value
            End With
            For Each _r As DataGridViewRow In dgvProgramTeam.Rows
                Call CheckProgramTeamError(e.RowIndex, _r.Index)
            Next
        End If
    End Sub

    Private Sub dgvProgramRace_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvProgramRace.CellBeginEdit
        ' Cells in a lane with no 氏名 cannot be edited.
        If dgvProgramRace.CurrentRow.Cells("氏名").Value Is DBNull.Value Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Shows each program number and heat value only where it starts a group. For rows 5/1, 5/1,
    ''' 5/2, the second row shows both cells blank and the third shows only 2. The heat column reads
    ''' the column to its left, so it must sit right after プログラムNO.
    ''' </summary>
    Private Sub dgvProgramRace_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvProgramRace.CellPainting
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub

        If dgvProgramRace.Columns(e.ColumnIndex).Name = "プログラムNO" Or dgvProgramRace.Columns(e.ColumnIndex).Name = "組" Then
            If e.RowIndex = 0 OrElse e.Value <> dgvProgramRace.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value Then
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            ElseIf e.ColumnIndex <> 0 _
                AndAlso e.Value = dgvProgramRace.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value _
                AndAlso dgvProgramRace.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value.ToString <> dgvProgramRace.Rows(e.RowIndex - 1).Cells(e.ColumnIndex - 1).Value Then
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Else
                e.Paint(e.ClipBounds, DataGridViewPaintParts.Background _
                        Or DataGridViewPaintParts.Border _
                        Or DataGridViewPaintParts.ContentBackground _
                        Or DataGridViewPaintParts.ErrorIcon _
                        Or DataGridViewPaintParts.Focus _
                        Or DataGridViewPaintParts.SelectionBackground)
            End If

            ' When the next row has the same value, the bottom border is painted over in the
            ' background color so merged cells look like one block.
            If e.RowIndex < dgvProgramRace.Rows.Count - 1 Then
                If e.Value = dgvProgramRace.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Value Then
                    Using _pen As New Pen(e.CellStyle.BackColor)
                        e.Graphics.DrawLine(_pen, New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1), New Point(e.CellBounds.Right - 2, e.CellBounds.Bottom - 1))
                    End Using
                End If
            End If
        Else
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
        End If

        ' A 2-pixel black line is drawn under every cell of the last row of each program number.
        If e.RowIndex < dgvProgramRace.Rows.Count - 1 Then
            If dgvProgramRace.Rows(e.RowIndex).Cells("プログラムNO").Value <> dgvProgramRace.Rows(e.RowIndex + 1).Cells("プログラムNO").Value Then
                '線を描く
                Using _pen As New Pen(Color.Black, 2)
                    e.Graphics.DrawLine(_pen, New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1), New Point(e.CellBounds.Right, e.CellBounds.Bottom - 1))
                End Using
            End If
        End If

        ' Default painting is skipped, because e.Paint above already drew the needed parts.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Checks only edited cells. In the 記録 column, a foul code is written into 違反. Any other value
    ''' is converted by GetDatabaseValue and checked by CheckError, and an error cancels the edit.
    ''' The "#,#0,00.00" format flags time columns.
    ''' </summary>
    Private Sub dgvProgramRace_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvProgramRace.CellValidating
        Dim _DGV = DirectCast(sender, DataGridView)
        If Not _DGV.IsCurrentCellDirty Then Exit Sub

        Dim _error As String = ""

        If _DGV.Columns(_DGV.CurrentCell.ColumnIndex).Name = "記録" _
            AndAlso e.FormattedValue <> "" AndAlso (DONOT_LIST.Contains(e.FormattedValue) OrElse DONOT_LIST_KEY.Contains(e.FormattedValue)) Then    '記録
            If DONOT_LIST.Contains(e.FormattedValue) Then
                _DGV.CurrentRow.Cells("違反").Value = e.FormattedValue
            Else
                ' A key typed from DONOT_LIST_KEY is stored as the DONOT_LIST entry at the same
                ' index, so the two arrays must stay aligned.
                _DGV.CurrentRow.Cells("違反").Value = DONOT_LIST(Array.IndexOf(DONOT_LIST_KEY, e.FormattedValue))
            End If
        Else
            Dim _value As String = GetDatabaseValue(e.FormattedValue, _DGV.Columns(e.ColumnIndex).Name, _DGV.Columns(_DGV.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00")
            _error = CheckError(_DGV.Columns(e.ColumnIndex).Name, _value, _DGV.Columns(_DGV.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00")
            If _error <> "" Then
                MessageBox.Show(_error, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs after validation, so for a foul code 違反 is already set and 記録 is stored as 0.0.
    ''' Otherwise an empty result becomes DBNull, time-format columns become Single, and other
    ''' columns keep the string from GetDatabaseValue.
    ''' </summary>
    Private Sub dgvProgramRace_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgvProgramRace.CellParsing
        Dim _DGV = DirectCast(sender, DataGridView)

        If _DGV.Columns(_DGV.CurrentCell.ColumnIndex).Name = "記録" _
            AndAlso e.Value <> "" AndAlso (DONOT_LIST.Contains(e.Value) OrElse DONOT_LIST_KEY.Contains(e.Value)) Then
            e.Value = 0.0F
            e.ParsingApplied = True
        Else
            e.Value = GetDatabaseValue(e.Value, _DGV.Columns(e.ColumnIndex).Name, _DGV.Columns(_DGV.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00")
            If e.Value = "" Then
                e.Value = DBNull.Value
            Else
                If _DGV.Columns(_DGV.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00" Then
                    e.Value = Convert.ToSingle(e.Value)
                End If
            End If
            e.ParsingApplied = True
        End If
    End Sub

End Class
