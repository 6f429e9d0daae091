' Sets up the main form's program-setting grids: the race list, the lap/split list and the team
' member list. It also builds the column show/hide checkboxes, shades the race rows in lane-sized
' bands and works out the target row when a row is dragged. Each column is configured by its name,
' and any column not named is hidden. SetDataGridViewColumnProgramRace stores a Boolean in each
' race column's Tag, and SetmiViewProgram reads those Tags, so the column setup must run before
' the menu is built. SetdgvProgramLap loads splits for the chosen race row, fills in missing
' distances, binds them and then calls SetDataGridViewColumnProgramLap on the generated columns.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "DataGridView Method"
    ''' DataGridViewの列の設定を行う関数（プログラム設定-競技）
    Private Sub SetDataGridViewColumnProgramRace()
        ' Columns are matched by name. A Tag of True puts the column into the show/hide checkbox
        ' list built by SetmiViewProgram; a Tag of False keeps it out of that list.
        For Each colGrid As DataGridViewColumn In dgvProgramRace.Columns
            Select Case colGrid.Name
                ' Only this case replaces the header text, so every other column keeps the header
                ' it already had.
                Case "プログラムNO"                '列ヘッダーのテキスト
                    colGrid.HeaderText = "No."
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.ReadOnly = True                     '編集できなくフラグを変更
                    colGrid.Width = 40
                    colGrid.Tag = False
                Case "競技"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.ReadOnly = True                     '編集できなくフラグを変更
                    colGrid.Width = 200
                    colGrid.Tag = False
                Case "組", "レーン"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.ReadOnly = True                     '編集できなくフラグを変更
                    colGrid.Width = 40
                    colGrid.Tag = False
                Case "氏名", "ﾌﾘｶﾞﾅ", "所属", "種目"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.ReadOnly = True                     '編集できなくフラグを変更
                    colGrid.Width = 160
                    colGrid.Tag = True
                Case "性別", "年齢", "学年", "クラス", "資格級"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.ReadOnly = True                     '編集できなくフラグを変更
                    colGrid.Width = 60
                    colGrid.Tag = True
                Case "エントリー", "大会記録"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.ReadOnly = True                     '編集できなくフラグを変更
                    ' The entry and meet-record columns use the same format string as 記録 here and
                    ' in the lap grid, so all these times display alike.
                    colGrid.DefaultCellStyle.Format = "#,#0,00.00"
                    colGrid.Width = 80
                    colGrid.Tag = True
                Case "記録"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    ' 記録 is the only column in this grid that is explicitly made editable. 違反 and
                    ' 備考 set no ReadOnly value, so they keep whatever setting they already had.
                    colGrid.ReadOnly = False
                    colGrid.DefaultCellStyle.Format = "#,#0,00.00"
                    colGrid.Width = 80
                    colGrid.Tag = True
                    ' The tooltip text comes from the project resources rather than being written
                    ' in the code.
                    colGrid.ToolTipText = My.Resources.Column_ProgramRace_Record
                Case "違反"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.Width = 60
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.Tag = True
                    colGrid.ToolTipText = My.Resources.Column_ProgramRace_Donot
                Case "特別資格"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.ReadOnly = True                     '編集できなくフラグを変更
                    colGrid.Width = 60
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.Tag = True
                Case "備考"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    colGrid.Width = 240
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.Tag = True
                Case Else
                    ' Columns not named above are hidden, not removed, so their cells can still be
                    ' read. SetdgvProgramLap, for example, reads 記録ID from this grid.
                    colGrid.Visible = False
                    colGrid.Tag = False
            End Select
        Next
        '行の背景色を設定する
        SetDataGridViewRaceBackColor(0)
    End Sub

    ''' DataGridViewの列の設定を行う関数（プログラム設定-ラップタイム）
    ''' <param name="RowIndex">選択DataGridView行</param>
    Private Sub SetdgvProgramLap(ByVal RowIndex As Integer)
        ' The lap rows are queried by the 記録ID of the chosen race row, which stays readable even
        ' though that column is hidden.
        Dim tblLap As DataTable = ModuleMain.GetTableFromSQL(ModuleSQL.GetSQL_ProgramLap(dgvProgramRace.Rows(RowIndex).Cells("記録ID").Value, 99999999))
        Dim bsLap As BindingSource

        '行がない（※最後の空白行）なら終了
        If tblLap.Rows.Count = 0 Then Exit Sub

        ' The lap time column exists only in this in-memory table. It is added before binding so
        ' the grid generates a column for it.
        tblLap.Columns.Add("ラップタイム", GetType(System.Single))

        ' The split interval is 25 unless the first row's 水路ID is 2, in which case it is 50.
        Dim distance As Integer = 25
        If tblLap.Rows(0)("水路ID") = 2 Then distance = 50

        ' A null race distance, or one no longer than a single split, ends the method before
        ' binding, so the lap grid keeps whatever it showed before.
        If tblLap.Rows(0)("競技距離") Is DBNull.Value OrElse _
           tblLap.Rows(0)("競技距離") <= distance Then Exit Sub

        '距離の抜けているデータがある場合はデータを追加する
        For i As Integer = 1 To tblLap.Rows(0)("競技距離") \ distance
            ' For example, a distance of 200 at 25 gives i from 1 to 8, checking 25, 50 and so on
            ' up to 200. Each missing distance gets a new row that copies the race-level fields
            ' from the first row, so it lines up with the stored splits.
            If tblLap.Select("距離 = " & distance * i).Length = 0 Then
                Dim dr As DataRow = tblLap.NewRow
                dr("距離") = distance * i
                dr("水路ID") = tblLap.Rows(0)("水路ID")
                dr("競技距離") = tblLap.Rows(0)("競技距離")
                dr("種目ID") = tblLap.Rows(0)("種目ID")
                dr("距離1泳") = tblLap.Rows(0)("距離1泳")
                tblLap.Rows.Add(dr)
            End If
        Next

        '「途中記録の入力」チェックがない場合
        If chkProgramLap.Checked = False AndAlso distance = 25 Then
            ' When the box is unchecked, only 50-step splits remain. For 200 the loop deletes 25,
            ' 75, 125 and 175, leaving 50, 100, 150 and 200. Indexing with (0) relies on the fill
            ' loop above having guaranteed a row at each of these distances.
            For i As Integer = 25 To tblLap.Rows(0)("競技距離") Step 50
                tblLap.Select("距離 = " & i)(0).Delete()
            Next
        End If
        ' AcceptChanges drops the deleted rows from the table and marks the added rows as
        ' unchanged before the table is bound.
        tblLap.AcceptChanges()

        'DataGridViewにデータを設定
        bsLap = New BindingSource() With {.DataSource = tblLap}
        ' Sorting on 距離 places the appended filler rows in distance order instead of at the end.
        bsLap.Sort = "距離"
        dgvProgramLap.DataSource = bsLap
        SetDataGridViewColumnProgramLap()
        ' 記録 is moved to the last display position, to the right of the lap time column.
        dgvProgramLap.Columns("記録").DisplayIndex = dgvProgramLap.Columns.Count - 1

        ModuleMain.SetLapTime(dgvProgramLap)
        ' CurrentRow is used right after binding, so this step depends on the bound grid having a
        ' current row.
        CheckProgramLapError(RowIndex, dgvProgramLap.CurrentRow.Index)
        dgvProgramLap.CellMoveVertical = True
        '基点更新
        If dgvProgramLap.Rows.Count <> 0 Then
            ' The starting cell is the first split's editable 記録 cell.
            dgvProgramLap.CurrentCell = dgvProgramLap.Rows(0).Cells("記録")
        End If
    End Sub
    ''' DataGridViewの列の設定を行う関数（プログラム設定-距離・スプリット・記録）
    Private Sub SetDataGridViewColumnProgramLap()
        For Each colGrid As DataGridViewColumn In dgvProgramLap.Columns
            Select Case colGrid.Name
                Case "距離"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.ReadOnly = True     '編集できなくフラグを変更
                    ' 距離 takes up the remaining width, while the two time columns are fixed at 80.
                    colGrid.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case "ラップタイム"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.ReadOnly = True
                    colGrid.DefaultCellStyle.Format = "#,#0,00.00"
                    colGrid.Width = 80
                Case "記録"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.ReadOnly = False
                    colGrid.DefaultCellStyle.Format = "#,#0,00.00"
                    colGrid.Width = 80
                Case Else
                    ' Everything else, including the race-level fields copied into the filler
                    ' rows, is hidden.
                    colGrid.Visible = False
            End Select
        Next
    End Sub

    ''' DataGridViewの列の設定を行う関数（プログラム設定-種目関連）
    Private Sub SetDataGridViewColumnProgramTeam()
        For Each colGrid As DataGridViewColumn In dgvProgramTeam.Columns
            Select Case colGrid.Name
                Case "氏名"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    ' 氏名 fills the spare width and is not made read-only, unlike the age and grade
                    ' columns.
                    colGrid.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    colGrid.ToolTipText = My.Resources.Column_ProgramTeam_Name
                Case "年齢", "学年"
                    colGrid.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colGrid.SortMode = DataGridViewColumnSortMode.NotSortable
                    colGrid.ReadOnly = True                     '編集できなくフラグを変更
                    colGrid.Width = 40
                Case Else
                    colGrid.Visible = False
            End Select
        Next
    End Sub

    ''' 表示メニューの項目を作成する関数（プログラム設定-競技）
    Private Sub SetmiViewProgram()
        Dim chkItem As CheckBox
        ' The outer loop walks the display positions and the inner loop finds the column at each
        ' one. This makes the checkboxes follow the on-screen column order even when DisplayIndex
        ' differs from collection order.
        For i As Integer = 0 To dgvProgramRace.Columns.Count - 1
            For Each colGrid As DataGridViewColumn In dgvProgramRace.Columns
                If i = colGrid.DisplayIndex Then
                    ' Columns whose Tag was set to False by SetDataGridViewColumnProgramRace get
                    ' no checkbox. Continue For moves on to the next column.
                    If Not colGrid.Tag Then Continue For
                    chkItem = New CheckBox
                    chkItem.Text = colGrid.HeaderText
                    ' The Tag joins the grid name and the column name with a comma, tying the
                    ' checkbox to one column.
                    chkItem.Tag = dgvProgramRace.Name & "," & colGrid.Name
                    ' The initial check state mirrors the column's current visibility.
                    chkItem.Checked = colGrid.Visible
                    chkItem.Dock = DockStyle.Left
                    chkItem.AutoSize = True
                    chkItem.AutoEllipsis = True
                    AddHandler chkItem.CheckedChanged, AddressOf chkView_CheckedChanged
                    tlpMenuView.Controls.Add(chkItem)
                End If
            Next
        Next
        ' The "show all" box is added after all the column boxes. Its Tag is True, and it reacts
        ' to Click rather than CheckedChanged.
        chkItem = New CheckBox
        chkItem.Text = "すべて表示"
        chkItem.Tag = True
        chkItem.Dock = DockStyle.Left
        chkItem.AutoSize = True
        chkItem.AutoEllipsis = True
        AddHandler chkItem.Click, AddressOf chkViewAll_Click
        tlpMenuView.Controls.Add(chkItem)
    End Sub

    ''' DataGridView行の背景色を白/水色に設定する関数
    Private Sub SetDataGridViewRaceBackColor(ByVal RowIndex As Integer)
        'レーン数を取得
        Dim cntLane As Integer = GetValuefromSQL("SELECT COUNT(レーン) FROM レーンマスタ")

        ' Clearing the alternating style leaves the per-row colors below as the only shading.
        dgvProgramRace.AlternatingRowsDefaultCellStyle.BackColor = Nothing

        ' Only rows from RowIndex onward are recolored; the column setup passes 0 to shade the
        ' whole grid.
        For i As Integer = RowIndex To dgvProgramRace.Rows.Count - 1
            ' Rows are shaded in bands of one lane count. With 8 lanes, rows 0–7 stay default,
            ' rows 8–15 turn pale cyan and rows 16–23 go back to default. A lane count of zero
            ' makes the integer division throw.
            If i \ cntLane Mod 2 = 1 Then
                dgvProgramRace.Rows(i).DefaultCellStyle.BackColor = Color.FromArgb(240, 255, 255)
            Else
                dgvProgramRace.Rows(i).DefaultCellStyle.BackColor = Nothing
            End If
        Next
    End Sub

    ''' DataGridViewのドラッグ時の行の移動
    Private Function DecideDropDestinationRowIndex( _
        ByVal grid As DataGridView, ByVal _
        e As DragEventArgs, _
        ByRef indexRowFrom As Integer, _
        ByRef indexRowTo As Integer, _
        ByRef flgAnotherRow As Boolean) As Boolean

        'Grid の移動元行インデックス取得
        indexRowFrom = DirectCast(e.Data.GetData(GetType(Integer)), Integer)

        '移動元が行ヘッダー左上の場合は、処理をとばす
        If grid.NewRowIndex <> -1 And grid.NewRowIndex = indexRowFrom Then
            ' A drag that starts from the new-row line is treated as no move.
            indexRowTo = 0
            flgAnotherRow = False
            Return False
        End If

        ' The drag event gives screen coordinates, which must be converted to grid client
        ' coordinates before the hit test.
        Dim ptClientPosition As Point = grid.PointToClient(New Point(e.X, e.Y))
        Dim htTargetTest As DataGridView.HitTestInfo = grid.HitTest(ptClientPosition.X, ptClientPosition.Y)
        '移動先行インデックスの取得
        indexRowTo = htTargetTest.RowIndex
        '移動先行インデックスが取得できない場合（エラー又は最大値を超える場合）
        If indexRowTo = -1 Then
            '列ヘッダーの高さの取得
            Dim ColumnHeadersHeight As Integer = IIf( _
                grid.ColumnHeadersVisible, grid.ColumnHeadersHeight, 0) + 1
            ' When the pointer is over no row and is above the header bottom plus one pixel, the
            ' target is the first displayed row. Otherwise the pointer is taken to be below the
            ' last row.
            If ColumnHeadersHeight > ptClientPosition.Y Then
                '   移動先行＝最上行のインデックス
                indexRowTo = grid.FirstDisplayedCell.RowIndex
            Else
                ' Rows.Count - 1 is the new row when the grid has one, and the check below then
                ' steps it back. For example, with 5 data rows and the new row at 5, this gives 5,
                ' then 4. Dragging from row 2 then counts as a downward move and returns True.
                indexRowTo = grid.Rows.Count - 1
            End If
        End If

        '行追加の行の入れ替えの場合
        If indexRowTo = grid.NewRowIndex Then
            '   移動先行インデックス＝空行の一つ前の行のインデックス
            indexRowTo -= 1
        End If

        '移動先が移動元より下にある場合
        flgAnotherRow = indexRowTo > indexRowFrom

        '移動先行は移動元行と異なっているか
        Return indexRowFrom <> indexRowTo
    End Function
#End Region

End Class
