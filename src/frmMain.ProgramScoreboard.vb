' Runs the scoreboard panel of the main form, which shows one heat of the race grid as an unbound
' grid with two scoreboard rows per lane. It also handles the race grid's right-click selection
' and context menu, the start-list print, the view reset and the column setup for the event and
' set grids. The race grid's current cell is the shared state: it is kept on the heat's first row,
' and scoreboard row r maps to race row (current row + r \ 2 - 1). Showing the panel or pressing
' Prev or Next first moves that cell and then calls SetDataGridViewScoreboard. Edits made on the
' scoreboard are parsed and checked, then written back to the race grid's DataTable when the row
' is validated.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "合成 - プログラムコントロール - スコアボードタブ"

    '--- スコアボード - クライアント領域変更時
    Private Sub pnlProgramScoreboard4_Resize(sender As Object, e As EventArgs) Handles pnlProgramScoreboard4.Resize

        ' Stretches the caption box across the panel and centres it vertically; integer division
        ' drops an odd pixel.
        txtProgramScoreboard.Left = 0
        txtProgramScoreboard.Width = pnlProgramScoreboard4.Width
        txtProgramScoreboard.Top = (pnlProgramScoreboard4.Height - txtProgramScoreboard.Height) \ 2

        Dim g As Graphics = txtProgramScoreboard.CreateGraphics

        ' Tries sizes from 36 pt downwards and stops at the first one whose measured text width
        ' fits the client width; if nothing fits, the loop ends at 1 pt.
        For intFontSize As Integer = 36 To 1 Step -1
            txtProgramScoreboard.Font = New Font(txtProgramScoreboard.Font.Name, intFontSize)
            If g.MeasureString(txtProgramScoreboard.Text, txtProgramScoreboard.Font).Width < txtProgramScoreboard.ClientSize.Width Then Exit For
        Next intFontSize
        g.Dispose() ' not left to the finalizer (see frmMain.LevelExportEntryView.vb)

        ' Height left for the grid rows once the menu, the status bar, the button panel and the
        ' outer panel's vertical padding are taken from the form's client height.
        Dim intRowHeight As Integer = (Me.ClientSize.Height _
                                    - msMenu.Height _
                                    - ssStatus.Height _
                                    - pnlProgramScoreboard3.Height _
                                    - pnlProgramScoreboard2.Padding.Top _
                                    - pnlProgramScoreboard2.Padding.Bottom)

        For Each r As DataGridViewRow In dgvProgramScoreboard.Rows
            ' Shares that height evenly and drops the remainder, e.g. 600 px over 18 rows gives 33
            ' px per row. With no rows the loop body never runs, so there is no division by zero.
            r.Height = intRowHeight \ dgvProgramScoreboard.Rows.Count
        Next r

        If dgvProgramScoreboard.Rows.Count <> 0 Then

            g = dgvProgramScoreboard.CreateGraphics
            For intFontSize As Integer = 36 To 1 Step -1
                dgvProgramScoreboard.DefaultCellStyle.Font = New Font(dgvProgramScoreboard.DefaultCellStyle.Font.Name, intFontSize)
                ' Picks the largest size at or below 36 pt whose digit height is under half a row,
                ' e.g. under 20 px for a 40 px row.
                If g.MeasureString("1", dgvProgramScoreboard.DefaultCellStyle.Font).Height < (dgvProgramScoreboard.Rows(0).Height * 50 / 100) Then Exit For
            Next intFontSize
            g.Dispose() ' not left to the finalizer (see frmMain.LevelExportEntryView.vb)

            For Each r As DataGridViewRow In dgvProgramScoreboard.Rows
                For i As Integer = 0 To dgvProgramScoreboard.Columns.Count - 1
                    ' The chosen font is also put on each cell's own Style, because a font set
                    ' there takes precedence over DefaultCellStyle.
                    r.Cells(i).Style.Font = dgvProgramScoreboard.DefaultCellStyle.Font
                Next i
            Next r

        End If

        ' Column widths are set last so they use the new fonts.
        SetDataGridViewColumnProgramScoreboardWidth()

    End Sub

    '--- スコアボード - 表示状態変更時
    Private Sub pnlProgramScoreboard_VisibleChanged(sender As Object, e As EventArgs) Handles pnlProgramScoreboard.VisibleChanged

        ' Only showing the panel reloads it; hiding it does nothing.
        If pnlProgramScoreboard.Visible Then

            If dgvProgramRace.CurrentCell Is Nothing Then
                ' With no current cell, the race grid's first row is taken, so the grid needs at
                ' least one row here.
                dgvProgramRace.CurrentCell = dgvProgramRace.Rows(0).Cells("プログラムNO")
            End If

            Dim intMaxLane As Integer = CInt(GetValuefromSQL("SELECT MAX(レーン) FROM レーンマスタ"))

            ' Snaps to the first row of the heat, treating each heat as MAX(レーン) consecutive race
            ' rows, e.g. with 8 lanes row 13 becomes 13 - 5 = 8.
            dgvProgramRace.CurrentCell = dgvProgramRace.Rows(dgvProgramRace.CurrentCell.RowIndex - dgvProgramRace.CurrentCell.RowIndex Mod intMaxLane).Cells("プログラムNO")

            SetDataGridViewScoreboard()

        End If

    End Sub

    '--- スコアボード - セル編集開始時
    Private Sub dgvProgramScoreboard_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvProgramScoreboard.CellBeginEdit

        ' ヘッダーの場合、氏名がない場合、セル編集をキャンセル
        e.Cancel = Not (e.RowIndex >= 2 AndAlso dgvProgramScoreboard.CurrentRow.Cells("氏名").Value IsNot Nothing) OrElse dgvProgramScoreboard.CurrentRow.Cells("氏名").Value Is DBNull.Value

    End Sub

    '--- スコアボード - セル描画時
    Private Sub dgvProgramScoreboard_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvProgramScoreboard.CellPainting

        ' Header cells leave Handled false, so the grid paints them itself.
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub

        ' The time cells are the 記録 cells on even rows from 2 on, one per lane.
        If e.ColumnIndex = dgvProgramScoreboard.Columns("記録").Index And e.RowIndex >= 2 And e.RowIndex Mod 2 = 0 Then
            ' タイムのセル
            Dim paintParts As DataGridViewPaintParts = e.PaintParts And Not DataGridViewPaintParts.Focus
            ' Draws the cell normally but without the focus rectangle, then adds an underline.
            e.Paint(e.ClipBounds, paintParts)

            Dim p As Pen = Pens.Gold
            ' The underline is gold, or white when the cell is selected so it shows on the
            ' selection colour.
            If dgvProgramScoreboard.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then p = Pens.White

            Dim rect As New Rectangle(e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Width, e.CellBounds.Height)
            ' Insets by 2 px on each side so the line sits inside the cell border.
            rect.Inflate(-2, -2)

            e.Graphics.DrawLine(p, rect.Left, rect.Bottom, rect.Right, rect.Bottom)

        ElseIf e.RowIndex = 0 AndAlso e.ColumnIndex = 2 Then
            ' 単位のセル
            Dim rect As New Rectangle(e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Width, e.CellBounds.Height)
            Dim p As Color = e.CellStyle.ForeColor

            If dgvProgramScoreboard.Rows(0).Cells(2).Selected Then p = Color.White

            ' The unit text in row 0 is laid over columns 2 to 4: it starts after the widths of
            ' cells 0 and 1 plus 1 px, and its width is the three cells' widths plus 2 px for
            ' gridlines. Cells 3 and 4 of row 0 paint nothing, so they leave this text in place.
            rect.X = dgvProgramScoreboard.Rows(e.RowIndex).Cells(0).Size.Width
            rect.X += dgvProgramScoreboard.Rows(e.RowIndex).Cells(1).Size.Width + 1
            rect.Width = dgvProgramScoreboard.Rows(e.RowIndex).Cells(2).Size.Width
            rect.Width += dgvProgramScoreboard.Rows(e.RowIndex).Cells(3).Size.Width + 1
            rect.Width += dgvProgramScoreboard.Rows(e.RowIndex).Cells(4).Size.Width + 1

            ' The background is filled first because Handled is set and no default painting
            ' follows.
            Using b As New SolidBrush(e.CellStyle.BackColor)
                e.Graphics.FillRectangle(b, rect)
            End Using

            ' The unit text is drawn left-aligned and vertically centred.
            TextRenderer.DrawText(e.Graphics, e.FormattedValue.ToString(), e.CellStyle.Font, rect, p, TextFormatFlags.VerticalCenter)

        ElseIf e.RowIndex = 0 AndAlso (e.ColumnIndex = 3 OrElse e.ColumnIndex = 4) Then
            ' 何もしない

        ElseIf e.ColumnIndex = dgvProgramScoreboard.Columns("違反").Index Then
            ' 記録マークのセル

            Dim rect As New Rectangle(e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Width, e.CellBounds.Height)
            ' The 違反 column shows either the violation value or a drawn GR mark.
            Dim p As Color = e.CellStyle.ForeColor

            If dgvProgramScoreboard.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then p = Color.White

            ' The background is filled first, so the branches that draw nothing leave a blank
            ' cell.
            Using b As New SolidBrush(e.CellStyle.BackColor)
                e.Graphics.FillRectangle(b, rect)
            End Using

            ' Checked in order: header row with a record gives GR; no name or rows 0 and 1 give
            ' blank; a violation is shown as entered; otherwise a record gives GR when the lane's
            ' 大会記録 is null, when it is lower, or when it equals it and the 同着新記録 setting is true.
            ' The last check queries the setting on each paint of that cell.
            If e.RowIndex = 0 AndAlso Convert.ToString(dgvProgramScoreboard.Rows(e.RowIndex).Cells("記録").Value) <> "" Then
                ' GR
                TextRenderer.DrawText(e.Graphics, "GR", e.CellStyle.Font, rect, p, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)

            ElseIf dgvProgramScoreboard.Rows(e.RowIndex).Cells("氏名").Value Is Nothing OrElse dgvProgramScoreboard.Rows(e.RowIndex).Cells("氏名").Value.ToString = "" Then
                ' 何もしない
            ElseIf e.RowIndex < 2 Then
                ' 何もしない
            ElseIf dgvProgramScoreboard.Rows(e.RowIndex).Cells("違反").Value IsNot Nothing AndAlso dgvProgramScoreboard.Rows(e.RowIndex).Cells("違反").Value.ToString <> "" Then
                ' 違反の場合
                Dim paintParts As DataGridViewPaintParts = e.PaintParts And Not DataGridViewPaintParts.Focus
                ' A violation takes the place of any GR mark.
                e.Paint(e.ClipBounds, paintParts)

            ElseIf dgvProgramScoreboard.Rows(e.RowIndex).Cells("記録").Value.ToString <> "" AndAlso dgvProgramRace.Rows(dgvProgramRace.CurrentRow.Index + e.RowIndex \ 2 - 1).Cells("大会記録").Value Is DBNull.Value Then
                ' GR
                TextRenderer.DrawText(e.Graphics, "GR", e.CellStyle.Font, rect, p, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)

            ElseIf dgvProgramScoreboard.Rows(e.RowIndex).Cells("記録").Value.ToString <> "" AndAlso dgvProgramScoreboard.Rows(e.RowIndex).Cells("記録").Value < dgvProgramRace.Rows(dgvProgramRace.CurrentRow.Index + e.RowIndex \ 2 - 1).Cells("大会記録").Value Then
                ' GR
                TextRenderer.DrawText(e.Graphics, "GR", e.CellStyle.Font, rect, p, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)

            ElseIf dgvProgramScoreboard.Rows(e.RowIndex).Cells("記録").Value.ToString <> "" AndAlso (dgvProgramScoreboard.Rows(e.RowIndex).Cells("記録").Value = dgvProgramRace.Rows(dgvProgramRace.CurrentRow.Index + e.RowIndex \ 2 - 1).Cells("大会記録").Value AndAlso CBool(GetValuefromSQL("SELECT 同着新記録 FROM 設定マスタ"))) Then
                ' GR
                TextRenderer.DrawText(e.Graphics, "GR", e.CellStyle.Font, rect, p, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)

            Else
                ' 記録マークなし
                Dim paintParts As DataGridViewPaintParts = e.PaintParts And Not DataGridViewPaintParts.Focus
                ' A record that beats nothing keeps the default painting.
                e.Paint(e.ClipBounds, paintParts)
            End If

        Else
            ' 上記以外のセルは背景色を設定しない
            Dim paintParts As DataGridViewPaintParts = e.PaintParts And Not DataGridViewPaintParts.Focus
            ' Cells in other columns are painted by default apart from the focus rectangle.
            e.Paint(e.ClipBounds, paintParts)

        End If

        ' Every non-header cell has now been drawn here, so the grid's own painting is suppressed.
        e.Handled = True

    End Sub

    '--- スコアボード - カレントセル変更時
    Private Sub dgvProgramScoreboard_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvProgramScoreboard.CurrentCellChanged

        ' Repaints the whole grid because the custom colours depend on selection, and the unit
        ' text spans more than one cell.
        dgvProgramScoreboard.Invalidate()

    End Sub

    '--- スコアボード - セル検証時
    Private Sub dgvProgramScoreboard_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvProgramScoreboard.CellValidating

        With DirectCast(sender, DataGridView)
            ' Cells the user did not change are not checked again.
            If Not .IsCurrentCellDirty Then Exit Sub
            ' The last argument is true when the current column uses the time format "#,#0,00.00";
            ' the same flag goes to CheckError.
            Dim strEditValue As String = GetDatabaseValue(e.FormattedValue, .Columns(e.ColumnIndex).Name, .Columns(.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00")
            Dim strMessage As String = CheckError(.Columns(e.ColumnIndex).Name, strEditValue, .Columns(.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00")

            If strMessage <> "" Then
                MessageBox.Show(strMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Cancelling keeps the editor open on the rejected value.
                e.Cancel = True
            End If
        End With

    End Sub

    '--- スコアボード - セルパース時
    Private Sub dgvProgramScoreboard_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgvProgramScoreboard.CellParsing

        With DirectCast(sender, DataGridView)
            ' Converts the typed text with the same rules as validation, so the stored value
            ' matches what was checked.
            e.Value = GetDatabaseValue(e.Value, .Columns(e.ColumnIndex).Name, .Columns(.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00")

            If e.Value = "" Then
                ' An empty result is stored as DBNull so the record is cleared.
                e.Value = DBNull.Value
            ElseIf .Columns(.CurrentCell.ColumnIndex).DefaultCellStyle.Format = "#,#0,00.00" Then
                ' Values in time-format columns are stored as Single.
                e.Value = Convert.ToSingle(e.Value)
            End If
        End With

        ' Stops the grid from running its own parsing over the converted value.
        e.ParsingApplied = True

    End Sub

    '--- スコアボード - 行検証時
    Private Sub dgvProgramScoreboard_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvProgramScoreboard.RowValidating

        If dgvProgramScoreboard.DataSource Is Nothing Then Exit Sub

    End Sub

    '--- Cellsコレクションの指定された列に関するセルを含む行が検証された後
    Private Sub dgvProgramScoreboard_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvProgramScoreboard.RowValidated

        If dgvProgramRace.CurrentCell Is Nothing Then Exit Sub
        If e.RowIndex = 0 Then Exit Sub
        ' Only even lane rows from 2 on are written back; row 0 and the odd rows are skipped.
        If e.RowIndex Mod 2 <> 0 Then Exit Sub

        ' The first race row of the heat on display.
        Dim intRowIndex As Integer = dgvProgramRace.CurrentCell.RowIndex
        ' Maps the scoreboard's current row to its lane, e.g. scoreboard row 6 gives heat row + 2.
        ' Lanes without a 記録ID are not written.
        If dgvProgramRace.Rows(intRowIndex + dgvProgramScoreboard.CurrentCell.RowIndex \ 2 - 1).Cells("記録ID").Value Is Nothing OrElse dgvProgramRace.Rows(intRowIndex + dgvProgramScoreboard.CurrentCell.RowIndex \ 2 - 1).Cells("記録ID").Value Is DBNull.Value Then Exit Sub

        With dgvProgramRace.Rows(intRowIndex + dgvProgramScoreboard.CurrentCell.RowIndex \ 2 - 1)
            ' Nothing is written when neither the record nor the displayed violation has changed.
            If .Cells("記録").Value.ToString = dgvProgramScoreboard.CurrentRow.Cells("記録").Value.ToString AndAlso .Cells("違反").FormattedValue.ToString = dgvProgramScoreboard.CurrentRow.Cells("違反").FormattedValue.ToString Then Exit Sub

            ' The race grid's current cell goes to the target row during the write. Afterwards it
            ' is cleared and put back on the heat's first row, where the scoreboard mapping
            ' expects it.
            dgvProgramRace.CurrentCell = .Cells("プログラムNO")

            Dim dtProgramRace As DataTable = DirectCast(DirectCast(dgvProgramRace.DataSource, BindingSource).DataSource, DataTable)
            ' The DataTable row is indexed by the grid row index, so the bound rows must be in the
            ' table's order.
            dtProgramRace.Rows(.Index)("記録") = dgvProgramScoreboard.CurrentRow.Cells("記録").Value
            dtProgramRace.Rows(.Index)("違反") = dgvProgramScoreboard.CurrentRow.Cells("違反").Value

            dgvProgramRace.CurrentCell = Nothing
            dgvProgramRace.CurrentCell = dgvProgramRace.Rows(intRowIndex).Cells("プログラムNO")

        End With

    End Sub

    '--- スコアボード - 前へボタンクリック時
    Private Sub btnProgramScoreboardPrev_Click(sender As Object, e As EventArgs) Handles btnProgramScoreboardPrev.Click

        Dim intMaxLane As Integer = CInt(GetValuefromSQL("SELECT MAX(レーン) FROM レーンマスタ"))

        ' Stays on the first heat, e.g. with 8 lanes row 0 - 8 < 0 leaves the view unchanged,
        ' while row 8 moves to 0.
        If (dgvProgramRace.CurrentCell.RowIndex - intMaxLane) < 0 Then Exit Sub

        dgvProgramRace.CurrentCell = dgvProgramRace.Rows(dgvProgramRace.CurrentCell.RowIndex - intMaxLane).Cells("プログラムNO")

        SetDataGridViewScoreboard()

        ' Repaints so the GR marks are worked out again for the new heat.
        dgvProgramScoreboard.Invalidate()

    End Sub

    '--- スコアボード - 次へボタンクリック時
    Private Sub btnProgramScoreboardNext_Click(sender As Object, e As EventArgs) Handles btnProgramScoreboardNext.Click

        Dim intMaxLane As Integer = CInt(GetValuefromSQL("SELECT MAX(レーン) FROM レーンマスタ"))

        ' Stops when no heat starts past the current one, e.g. with 20 rows and 8 lanes row 16
        ' stays, while row 8 moves to 16, a last partial heat of four lanes.
        If (dgvProgramRace.CurrentCell.RowIndex + intMaxLane) >= dgvProgramRace.Rows.Count Then Exit Sub

        dgvProgramRace.CurrentCell = dgvProgramRace.Rows(dgvProgramRace.CurrentCell.RowIndex + intMaxLane).Cells("プログラムNO")

        SetDataGridViewScoreboard()

        dgvProgramScoreboard.Invalidate()

    End Sub

    '--- スコアボード - 閉じるボタンクリック時
    Private Sub btnProgramScoreboardExit_Click(sender As Object, e As EventArgs) Handles btnProgramScoreboardExit.Click

        ' Hiding the panel raises VisibleChanged, which does nothing when the panel is hidden.
        pnlProgramScoreboard.Visible = False

    End Sub

    '--- フルスクリーン - キー押下時
    Private Sub dgvProgramFullScreen_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvProgramFullScreen.KeyDown

        If dgvProgramFullScreen.CurrentCell Is Nothing Then Exit Sub

        ' Escape restores the menu, the status bar, the sizable maximised window and the normal
        ' grids.
        If e.KeyCode = Keys.Escape Then
            msMenu.Visible = True
            ssStatus.Visible = True
            FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            WindowState = Windows.Forms.FormWindowState.Maximized
            dgvProgramFullScreen.Visible = False
        End If

    End Sub

#End Region

#Region "合成 - プログラムコントロール - 種目別タブ"

    '--- マウスボタン押下時
    Private Sub dgvProgramRace_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvProgramRace.CellMouseDown

        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        ' Header clicks (index -1) are ignored.
        If e.ColumnIndex = -1 OrElse e.RowIndex = -1 Then Exit Sub

        ' A right click selects only the clicked cell, so the context menu acts on it.
        dgvProgramRace.ClearSelection()
        dgvProgramRace.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True

    End Sub

#Region "メニュー - コンテキストメニュー"

    '--- 組追加
    Private Sub tsmiProgramAddSet_Click(sender As Object, e As EventArgs) Handles tsmiProgramAddSet.Click

        ' Each menu item clicks its matching button, so the work is done only in the button
        ' handlers.
        btnAddSet.PerformClick()

    End Sub

    '--- 組挿入
    Private Sub tsmiProgramInsertSet_Click(sender As Object, e As EventArgs) Handles tsmiProgramInsertSet.Click

        btnInsertSet.PerformClick()

    End Sub

    '--- 組削除
    Private Sub tsmiProgramDeleteSet_Click(sender As Object, e As EventArgs) Handles tsmiProgramDeleteSet.Click

        btnDeleteSet.PerformClick()

    End Sub

    '--- メンバー追加
    Private Sub tsmiProgramAddMember_Click(sender As Object, e As EventArgs) Handles tsmiProgramAddMember.Click

        btnAddMember.PerformClick()

    End Sub

    '--- メンバー削除
    Private Sub tsmiDeleteMember_Click(sender As Object, e As EventArgs) Handles tsmiProgramDeleteMember.Click

        btnDeleteMember.PerformClick()

    End Sub

    '--- メンバー移動
    Private Sub tsmiProgramMoveMember_Click(sender As Object, e As EventArgs) Handles tsmiProgramMoveMember.Click

        btnMoveMember.PerformClick()

    End Sub

    '--- 種目別提示印刷
    Private Sub tsmiProgramStartList_Click(sender As Object, e As EventArgs) Handles tsmiProgramStartList.Click

        If tscbSelectView.Items.Count = 0 Then Exit Sub
        ' Printing is skipped when there are no views or when the menu is disabled.
        If Not msMenu.Enabled Then Exit Sub

        ' intPrintType is saved, set to -1 while the start-list dialog runs, and restored after
        ' the dialog is disposed.
        Dim intPrintTypeCache As Integer = intPrintType

        intPrintType = -1

        Using frmDialog As New dlgPrintPreviewStartList(Me)

            ' The dialog is shown only when CheckPrinter returns true.
            If CheckPrinter() Then frmDialog.ShowDialog()
        End Using

        intPrintType = intPrintTypeCache

    End Sub

#End Region

#End Region

    '--- ビュー再設定
    Private Sub ResetView1()

        ' Each bound grid is unbound before its columns are cleared, so the next binding builds
        ' new columns.
        dgvProgramEvent.DataSource = Nothing
        dgvProgramEvent.Columns.Clear()

        dgvProgramSet.DataSource = Nothing
        dgvProgramSet.Columns.Clear()

        dgvProgramRace.DataSource = Nothing
        dgvProgramRace.Columns.Clear()

        dgvProgramLap.DataSource = Nothing
        dgvProgramLap.Columns.Clear()

        dgvProgramTeam.DataSource = Nothing
        dgvProgramTeam.Columns.Clear()

        ' スコアボードを初期化
        dgvProgramScoreboard.Columns.Clear()

        ' The scoreboard is unbound, so its rows are cleared directly.
        dgvProgramScoreboard.Rows.Clear()

        ' Hiding the scoreboard means it is filled again when it is next shown.
        pnlProgramScoreboard.Visible = False

    End Sub

    '--- DataGridViewプログラム種目のカラムの設定
    Private Sub SetDataGridViewColumnProgramEvent()

        ' Known columns get their header, alignment, width and read-only setting; any other column
        ' from the data source is hidden.
        For Each c As DataGridViewColumn In dgvProgramEvent.Columns
            Select Case c.Name
                Case "プログラムNO"
                    c.HeaderText = "No."
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.ReadOnly = True
                    c.Width = 40

                Case "プログラム"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.ReadOnly = True
                    c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                Case "組数"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.ReadOnly = True
                    c.Width = 40

                Case "予定時刻"
                    c.HeaderText = "時刻"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.ReadOnly = True
                    c.Width = 50
                    ' Shows only hours and minutes.
                    c.DefaultCellStyle.Format = "HH:mm"

                Case Else
                    c.Visible = False

            End Select
        Next
        ' Mono sizes the Fill column when it is set and again only on layout, not when the columns after it are hidden.
        dgvProgramEvent.PerformLayout()

    End Sub

    '--- DataGridViewプログラム組のカラムの設定
    Private Sub SetDataGridViewColumnProgramSet()

        ' 組 fills the remaining width, 出場 is fixed at 40 px, and all other columns are hidden.
        For Each c As DataGridViewColumn In dgvProgramSet.Columns
            Select Case c.Name
                Case "組"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.ReadOnly = True
                    c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                Case "出場"
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                    c.ReadOnly = True
                    c.Width = 40

                Case Else
                    c.Visible = False

            End Select
        Next

    End Sub

End Class
