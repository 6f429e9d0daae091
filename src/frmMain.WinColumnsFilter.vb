' Lays out, filters and builds the view menu for four grids: dgvWinStyle, dgvWinView, dgvWinNew
' and dgvWinMVP. ResetView9 unbinds and empties all four grids so they can be bound again. The
' SetDataGridViewColumn methods then style the generated columns and set each column's Tag to True
' for columns the user may toggle, or False for columns kept hidden. SetmiViewWin reads those Tags
' and the Visible flags to add checkboxes to tlpMenuView, so it must run after the column setup.
' SetFilterWin turns three combo boxes into a filter on the BindingSource behind dgvWinMVP, and
' does nothing until that grid is bound.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '新記録
    Private Sub ResetView9()
        ' The source is detached before the columns are cleared, so the next binding regenerates
        ' its columns from scratch and the setup methods start with no Tag, width or visibility
        ' left from the previous layout.
        dgvWinStyle.DataSource = Nothing
        dgvWinStyle.Columns.Clear()

        dgvWinView.DataSource = Nothing
        dgvWinView.Columns.Clear()

        dgvWinNew.DataSource = Nothing
        dgvWinNew.Columns.Clear()

        dgvWinMVP.DataSource = Nothing
        dgvWinMVP.Columns.Clear()
    End Sub

    '選手別MVPのフィルター設定
    Private Sub SetFilterWin()
        ' An unbound grid has nothing to filter, so the method returns before touching the combo
        ' boxes.
        If dgvWinMVP.DataSource Is Nothing Then
            Exit Sub
        End If
        ' Each combo whose SelectedValue is -1 adds no condition; the others are joined with AND.
        ' For example, group 3 and sex 1 give "所属ID = 3 AND 性別ID = 1". If all three are -1, the
        ' empty string is assigned below, which removes any earlier filter.
        Dim _filter As String = ""
        If cmbWinFilterGroup.SelectedValue <> -1 Then
            _filter = "所属ID = " + cmbWinFilterGroup.SelectedValue.ToString
        End If
        If cmbWinFilterSex.SelectedValue <> -1 Then
            If _filter <> "" Then
                _filter += " AND "
            End If
            _filter += "性別ID = " + cmbWinFilterSex.SelectedValue.ToString
        End If
        If cmbWinFilterClass.SelectedValue <> -1 Then
            If _filter <> "" Then
                _filter += " AND "
            End If
            ' The class condition sits in parentheses so its OR stays inside it. A row matches if
            ' it has no 特別資格ID and its クラスID equals the value, or if its 特別資格ID equals the value.
            ' With value 5 the text is "(特別資格ID IS NULL AND クラスID = 5 OR 特別資格ID IS NOT NULL AND
            ' 特別資格ID = 5)".
            _filter += "(特別資格ID IS NULL AND " + _
                        "クラスID = " + cmbWinFilterClass.SelectedValue.ToString + " OR "
            _filter += "特別資格ID IS NOT NULL AND " + _
                        "特別資格ID = " + cmbWinFilterClass.SelectedValue.ToString + ")"
        End If
        ' DirectCast expects the DataSource to be a BindingSource; the filter is applied through
        ' it rather than through the grid.
        Dim _bs As BindingSource = DirectCast(dgvWinMVP.DataSource, BindingSource)
        If _bs Is Nothing = False Then
            _bs.Filter = _filter
        End If
    End Sub

    '新記録
    Private Sub SetDataGridViewColumnWinStyle()
        ' Only the カテゴリ column stays visible and fills the grid width. The index of this grid's
        ' current row later decides which menu SetmiViewWin builds.
        For Each _col As DataGridViewColumn In dgvWinStyle.Columns
            Select Case _col.Name
                Case "カテゴリ"
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case Else
                    _col.Visible = False
            End Select
        Next
    End Sub

    '新記録
    Private Sub SetDataGridViewColumnWinView()
        ' Columns whose names contain 選手 must begin with a two-digit rank, which is parsed for the
        ' header: "03-1選手" becomes "3位". SetmiViewWin later looks these columns up as "NN-1選手" for
        ' ranks 1 to 10. A name that does not start with two digits makes Integer.Parse throw.
        For Each _col As DataGridViewColumn In dgvWinView.Columns
            If _col.Name.Contains("選手") Then
                _col.HeaderText = Integer.Parse(_col.Name.Substring(0, 2)) & "位"
                _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                _col.Width = 120
                _col.SortMode = DataGridViewColumnSortMode.NotSortable
                _col.Tag = True
            ElseIf _col.Name.Contains("記録2") Then
                _col.HeaderText = ""
                _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                _col.Width = 80
                _col.SortMode = DataGridViewColumnSortMode.NotSortable
                _col.DefaultCellStyle.Format = "#,#0,00.00"
                _col.Tag = True
            Else
                ' Any column not matched by name is hidden, and its Tag of False keeps it out of
                ' the view menu.
                Select Case _col.Name
                    Case "種目"
                        _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        _col.Width = 160
                        _col.SortMode = DataGridViewColumnSortMode.NotSortable
                        _col.Tag = True
                    Case "性別", "クラス"
                        _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        _col.Width = 60
                        _col.SortMode = DataGridViewColumnSortMode.NotSortable
                        _col.Tag = True
                    Case Else
                        _col.Visible = False
                        _col.Tag = False
                End Select
            End If
        Next
    End Sub

    '新記録
    Private Sub SetDataGridViewColumnWinNew()
        ' Every listed column is read-only except 無効 and 認定, which stay editable. Two headers are
        ' renamed here, プログラムNO to "No." and 無効 to "認定不可". Any column not named is hidden with a
        ' Tag of False.
        For Each _col As DataGridViewColumn In dgvWinNew.Columns
            Select Case _col.Name
                Case "種目"
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.ReadOnly = True
                    _col.Width = 160
                    _col.Tag = True
                Case "氏名", "ﾌﾘｶﾞﾅ", _
                    "所属"
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.ReadOnly = True
                    _col.Width = 160
                    _col.Tag = True
                Case "性別", "学年", _
                    "クラス", "年齢"
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.ReadOnly = True
                    _col.Width = 60
                    _col.Tag = True
                Case "記録", "大会記録"
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.DefaultCellStyle.Format = "#,#0,00.00"
                    _col.ReadOnly = True
                    _col.Width = 80
                    _col.Tag = True
                Case "プログラムNO"
                    _col.HeaderText = "No."
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.ReadOnly = True
                    _col.Width = 40
                    _col.Tag = True
                Case "組", "レーン", "順位"
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.ReadOnly = True
                    _col.Width = 40
                    _col.Tag = True
                Case "特別資格"
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.ReadOnly = True
                    _col.Width = 60
                    _col.Tag = True
                Case "備考"
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.ReadOnly = True
                    _col.Width = 240
                    _col.Tag = True
                Case "無効"
                    _col.HeaderText = "認定不可"
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.Width = 80
                    _col.Tag = True
                    ' The tooltip text comes from the project resources, not from the column name.
                    _col.ToolTipText = My.Resources.Column_WinNew_Disabled
                Case "認定"
                    _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    _col.SortMode = DataGridViewColumnSortMode.NotSortable
                    _col.Width = 100
                    _col.Tag = True
                Case Else
                    _col.Visible = False
                    _col.Tag = False
            End Select
        Next
    End Sub

    '選手別MVP
    Private Sub SetDataGridViewColumnWinMVP()
        ' Contains matches let every numbered copy of a per-event column share one style. The
        ' order of the tests decides the style: a name containing both 種目 and 記録 is styled as 種目.
        ' Unlike the other grids, these columns use automatic sorting, and only the 記録 columns are
        ' made read-only.
        For Each _col As DataGridViewColumn In dgvWinMVP.Columns
            If _col.Name.Contains("種目") Then
                _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                _col.Width = 160
                _col.SortMode = DataGridViewColumnSortMode.Automatic
                _col.Tag = True
            ElseIf _col.Name.Contains("記録") Then
                _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                _col.SortMode = DataGridViewColumnSortMode.Automatic
                _col.DefaultCellStyle.Format = "#,#0,00.00"
                _col.ReadOnly = True
                _col.Width = 80
                _col.Tag = True
            ElseIf _col.Name.Contains("資格級") Then
                _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                _col.Width = 60
                _col.SortMode = DataGridViewColumnSortMode.Automatic
                _col.Tag = True
            ElseIf _col.Name.Contains("順位") Then
                _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                _col.Width = 60
                _col.SortMode = DataGridViewColumnSortMode.Automatic
                _col.Tag = True
            Else
                Select Case _col.Name
                    Case "氏名", "ﾌﾘｶﾞﾅ", _
                        "所属"
                        _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        _col.Width = 160
                        _col.SortMode = DataGridViewColumnSortMode.Automatic
                        _col.Tag = True
                    Case "生年月日"
                        _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        _col.Width = 100
                        _col.SortMode = DataGridViewColumnSortMode.Automatic
                        _col.Tag = True
                    Case "性別", "クラス", _
                        "学年", "年齢", _
                        "特別資格"
                        _col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        _col.Width = 60
                        _col.SortMode = DataGridViewColumnSortMode.Automatic
                        _col.Tag = True
                    Case Else
                        _col.Visible = False
                        _col.Tag = False
                End Select
            End If
        Next
    End Sub

    '新記録
    Private Sub SetmiViewWin()
        Dim _chk As CheckBox
        ' Row 0 builds the menu for dgvWinNew, row 3 for dgvWinMVP, and any other row for
        ' dgvWinView. dgvWinStyle must have a current row, or CurrentRow.Index throws. Checkboxes
        ' are only appended to tlpMenuView here; none are removed.
        If dgvWinStyle.CurrentRow.Index = 0 Then
            ' The outer loop walks display positions and the inner loop finds the column at each
            ' position. This adds the checkboxes in on-screen order rather than collection order,
            ' at a cost of about n squared steps. Continue For skips only to the next column in
            ' the inner loop.
            For _i As Integer = 0 To dgvWinNew.Columns.Count - 1
                For Each _col As DataGridViewColumn In dgvWinNew.Columns
                    If _i = _col.DisplayIndex Then
                        If Not _col.Tag Then
                            Continue For
                        End If
                        _chk = New CheckBox
                        _chk.Text = _col.HeaderText
                        ' The Tag holds the grid name and the column name separated by a comma, so
                        ' one shared CheckedChanged handler can find the target column. The
                        ' initial Checked state copies the column's current visibility.
                        _chk.Tag = dgvWinNew.Name + "," + _col.Name
                        _chk.Checked = _col.Visible
                        _chk.Dock = DockStyle.Left
                        _chk.AutoSize = True
                        _chk.AutoEllipsis = True
                        AddHandler _chk.CheckedChanged, AddressOf chkView_CheckedChanged
                        tlpMenuView.Controls.Add(_chk)
                    End If
                Next
            Next
            ' This "すべて表示" checkbox carries a Boolean True in its Tag instead of a "grid,column"
            ' string. It is wired to Click rather than CheckedChanged, so setting the other boxes
            ' in code does not trigger it.
            _chk = New CheckBox
            _chk.Text = "すべて表示"
            _chk.Tag = True
            _chk.Dock = DockStyle.Left
            _chk.AutoSize = True
            _chk.AutoEllipsis = True
            AddHandler _chk.Click, AddressOf chkViewAll_Click
            tlpMenuView.Controls.Add(_chk)
        ElseIf dgvWinStyle.CurrentRow.Index = 3 Then
            Dim _col As DataGridViewColumn
            For _i As Integer = 0 To dgvWinMVP.Columns.Count - 1
                For Each _col In dgvWinMVP.Columns
                    If _i = _col.DisplayIndex Then
                        If Not _col.Tag Then
                            Continue For
                        End If
                        ' Per-event columns are left out one by one here; the five group
                        ' checkboxes below toggle them instead.
                        If _col.Name.Contains("資格級") OrElse _
                            _col.Name.Contains("順位") OrElse _
                            _col.Name.Contains("記録") OrElse _
                            _col.Name.Contains("種目") Then
                            Continue For
                        End If
                        _chk = New CheckBox
                        _chk.Text = _col.HeaderText
                        _chk.Tag = dgvWinMVP.Name + "," + _col.Name
                        _chk.Checked = _col.Visible
                        _chk.Dock = DockStyle.Left
                        _chk.AutoSize = True
                        _chk.AutoEllipsis = True
                        AddHandler _chk.CheckedChanged, AddressOf chkView_CheckedChanged
                        tlpMenuView.Controls.Add(_chk)
                    End If
                Next
            Next
            ' Each group checkbox carries "dgvWinMVP,N", with the event number in place of a
            ' column name. For example, _i = 2 gives the Tag "dgvWinMVP,2" and reads its state
            ' from the column "資格級-2". A column with that name must exist for each N from 1 to 5,
            ' or the indexer returns Nothing and .Visible throws.
            For _i As Integer = 1 To 5
                _chk = New CheckBox
                _chk.Text = "種目" + _i.ToString
                _chk.Tag = dgvWinMVP.Name + "," & _i
                _chk.Checked = dgvWinMVP.Columns("資格級-" + _i.ToString).Visible
                _chk.Dock = DockStyle.Left
                _chk.AutoSize = True
                _chk.AutoEllipsis = True
                AddHandler _chk.CheckedChanged, AddressOf chkView_CheckedChanged
                tlpMenuView.Controls.Add(_chk)
            Next
            _chk = New CheckBox
            _chk.Text = "すべて表示"
            _chk.Tag = True
            _chk.Dock = DockStyle.Left
            _chk.AutoSize = True
            _chk.AutoEllipsis = True
            AddHandler _chk.Click, AddressOf chkViewAll_Click
            tlpMenuView.Controls.Add(_chk)
        Else
            ' Ten rank checkboxes carry "dgvWinView,N". Their state comes from the first player
            ' column of that rank, formatted with two digits: _i = 7 reads "07-1選手".
            For _i As Integer = 1 To 10
                _chk = New CheckBox
                _chk.Text = _i.ToString + "位"
                _chk.Tag = dgvWinView.Name + "," & _i
                _chk.Checked = dgvWinView.Columns(_i.ToString("00") + "-1選手").Visible
                _chk.Dock = DockStyle.Left
                _chk.AutoSize = True
                _chk.AutoEllipsis = True
                AddHandler _chk.CheckedChanged, AddressOf chkView_CheckedChanged
                tlpMenuView.Controls.Add(_chk)
            Next
            _chk = New CheckBox
            _chk.Text = "すべて表示"
            _chk.Tag = True
            _chk.Dock = DockStyle.Left
            _chk.AutoSize = True
            _chk.AutoEllipsis = True
            AddHandler _chk.Click, AddressOf chkViewAll_Click
            tlpMenuView.Controls.Add(_chk)
        End If
    End Sub

End Class
