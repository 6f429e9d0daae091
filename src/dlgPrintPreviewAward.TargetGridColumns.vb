' Configures the four award-target grids on this dialog and supplies a fixed award-type table and
' a shared handler for header check boxes. Each SetDataGridViewColumnAwardMember routine walks one
' grid's columns and styles them by name. Any column it does not name is hidden, so these routines
' must run after the grid's columns exist, for example after binding a data source. The header
' check-box handler writes its state into every row of one column. It turns UpdateFlag off while
' doing so, so that row-by-row database updates are suppressed.
Imports System.ComponentModel

Partial Public Class dlgPrintPreviewAward
    Inherits System.Windows.Forms.Form

    Private Sub SetDataGridViewColumnAwardMember1()
        ' データグリッドビュー個人賞設定

        Dim col As DataGridViewColumn
        ' Only the columns named below stay visible. A new column from the data source stays
        ' hidden unless a case is added for it.
        For Each col In dgvAwardTarget1.Columns
            Select Case col.Name
                ' Column C is the only editable column here (ReadOnly = False), so the user can
                ' change nothing but the check state.
                Case "C"
                    ' チェックボックス列

                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = False
                    col.Width = 40

                Case "順位"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = True
                    col.Width = 40

                ' Fill lets the name column take whatever width the fixed 40-pixel and 80-pixel
                ' columns leave.
                Case "氏名"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = True
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                ' The source column names carry a trailing 1, so the header text is set to show
                ' the name without it.
                Case "性別1"
                    col.HeaderText = "性別"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = True
                    col.Width = 40

                Case "クラス1"
                    col.HeaderText = "クラス"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = True
                    col.Width = 40

                Case "記録"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.Width = 80
                    ' The 00.00 part keeps at least two integer digits and exactly two decimals,
                    ' so 5.3 displays as 05.30 and 65.3 as 65.30.
                    col.DefaultCellStyle.Format = "#,#0,00.00"
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    ' The width and format still apply if Visible is later set to True elsewhere.
                    col.Visible = False

                Case Else
                    col.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Builds the grid's headers from a lookup table rather than from the column names themselves.
    ''' </summary>
    Private Sub SetDataGridViewColumnAwardMember2()
        Dim col As DataGridViewColumn
        ' The table is queried once per call and then reused for every numeric column in the loop
        ' below.
        Dim tblMeiseki As DataTable = GetTableFromSQL(GetSQL_Style(-1))

        For Each col In dgvAwardTarget2.Columns
            ' Columns whose names IsInteger accepts are treated as IDs. Each one is matched
            ' against the 種目ID field of the queried table.
            If IsInteger(col.Name) Then
                ' Every such ID must match at least one row. An empty result makes drw(0) throw,
                ' and only the first match is used.
                Dim drw() As DataRow = tblMeiseki.Select("種目ID = " & col.Name)
                col.HeaderText = drw(0)("種目").ToString
                ' The 距離 value is kept in the header cell's Tag, so other code can read it by
                ' column without querying again.
                col.HeaderCell.Tag = drw(0)("距離").ToString
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.Width = 80
                col.DefaultCellStyle.Format = "#,#0,00.00"
                ' ID columns are styled but hidden, and unlike the named columns their SortMode is
                ' left unchanged.
                col.Visible = False
            Else
                Select Case col.Name
                    Case "C"
                        ' チェックボックス列

                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        col.SortMode = DataGridViewColumnSortMode.NotSortable
                        col.ReadOnly = False
                        col.Width = 40


                    Case "氏名"
                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        col.SortMode = DataGridViewColumnSortMode.NotSortable
                        col.ReadOnly = True
                        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                    Case "生年月日"
                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        col.SortMode = DataGridViewColumnSortMode.NotSortable
                        col.ReadOnly = True
                        col.Width = 80

                    Case "性別"
                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        col.SortMode = DataGridViewColumnSortMode.NotSortable
                        col.ReadOnly = True
                        col.Width = 40

                    ' Any other named column is hidden, just as in the other grids.
                    Case Else
                        col.Visible = False
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same layout rules as the first grid, with a fixed-width 種目 column added and no 性別1
    ''' or クラス1 columns.
    ''' </summary>
    Private Sub SetDataGridViewColumnAwardMember3()
        ' データグリッドビュー個人表彰対象者

        Dim col As DataGridViewColumn
        For Each col In dgvAwardTarget3.Columns
            Select Case col.Name
                Case "C"
                    ' チェックボックス列

                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = False
                    col.Width = 40

                Case "氏名"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = True
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                ' A fixed 100-pixel width keeps this column from competing with the Fill column 氏名
                ' for space.
                Case "種目"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = True
                    col.Width = 100

                Case "順位"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = True
                    col.Width = 40

                Case "記録"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.Width = 80
                    col.DefaultCellStyle.Format = "#,#0,00.00"
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.Visible = False

                Case Else
                    col.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' In this grid 所属 is the Fill column, and only C, 所属 and 順位 stay visible.
    ''' </summary>
    Private Sub SetDataGridViewColumnAwardMember4()
        ' データグリッドビュー団体賞対象選手設定

        Dim col As DataGridViewColumn

        For Each col In dgvAwardTarget4.Columns
            Select Case col.Name
                Case "C"
                    ' チェックボックス列

                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = False
                    col.Width = 40


                Case "所属"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = True
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                Case "順位"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ReadOnly = True
                    col.Width = 40

                Case Else
                    col.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Builds a new in-memory table on each call, holding four fixed rows with IDs 1 to 4. 種類ID is
    ''' typed Integer, so a filter or lookup against it must use a number rather than a string.
    ''' </summary>
    Private Function GetTableAwardType() As DataTable
        'データテーブル作成

        Dim tbl As New DataTable
        tbl.Columns.Add("種類ID", GetType(Integer))
        tbl.Columns.Add("種類", GetType(String))

        tbl.Rows.Add(New Object() {1, "賞状"})
        tbl.Rows.Add(New Object() {2, "記録証"})
        tbl.Rows.Add(New Object() {3, "新記録"})
        tbl.Rows.Add(New Object() {4, "チーム表彰"})

        Return tbl
    End Function

    ''' <summary>
    ''' The sender must be a CheckBox placed directly on the grid, since its Parent is cast to
    ''' DataGridView. Its Tag must hold the name of the grid column it controls.
    ''' </summary>
    Private Sub dgvAwardTargetCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'データグリッドビュー内にチェックボックスが設けられており、ヘッダーにもチェックボックスが設けられている。
        'ヘッダーのチェックボックスをチェックすると、列のすべてのセルのチェックボックスがオンになり、UpdateFlagがTrueであると
        'データベースまで更新されてしまう。
        'この為、ヘッダーチェックボックスがクリックされた時はデータベース更新動作を停止する。
        UpdateFlag = False
        ' CType throws an InvalidCastException if the handler is attached to anything other than a
        ' CheckBox.
        Dim Cbox As System.Windows.Forms.CheckBox = CType(sender, System.Windows.Forms.CheckBox)
        Dim dgv As System.Windows.Forms.DataGridView = CType(Cbox.Parent, System.Windows.Forms.DataGridView)

        ' カレントセルを一時的に記録
        Dim tmp_cell = dgv.CurrentCell
        ' データグリッドビューのカレントセルを一時的に解除
        dgv.CurrentCell = Nothing


        ' Clearing CurrentCell first ends any cell edit in progress. Without that, a cell open in
        ' the editor could keep showing its old value instead of the one written below.
        Dim Row As DataGridViewRow
        For Each Row In dgv.Rows
            ' Every row gets the same Boolean, so checking the header checks all rows and
            ' unchecking it clears them all.
            Row.Cells(Cbox.Tag.ToString).Value = Cbox.Checked
        Next

        ' データグリッドビューの一時記録しておいたカレントセルに戻す
        dgv.CurrentCell = tmp_cell
        ' Select moves focus to the grid itself and away from the check box.
        dgv.Select()    'チェックボックスクリック後に行選択状態を解除


        ' Updates are turned back on only after every row has been written, so database writes
        ' stay suppressed for the whole loop.
        UpdateFlag = True
    End Sub

End Class
