' Builds the ranking screen from two grids: an event list of program, kind of style and lap, and a
' list of ranked entries. Both are filled from SQL the first time the panel is shown. Choosing an
' event row filters the ranking grid's BindingSource to that program, event and race, then calls
' CheckRankingError for each remaining row. Edits to 得点 and 備考 are written to 記録DB when the row is
' validated, and views 0 and 4 are then reset. Custom cell painting merges runs of equal values in
' the grouped columns, and ResetView2 clears both grids so the next show reloads them.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.Odbc

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "View2 Ranking"
    Private Sub pnlView2_VisibleChanged(sender As Object, e As EventArgs) Handles pnlView2.VisibleChanged

        ' Data loads only once per reset: showing the panel again keeps the current data and
        ' filter until ResetView2 sets DataSource back to Nothing.
        If Not pnlView2.Visible Then Return

        If dgvRankingView.DataSource IsNot Nothing Then Return

        'Get ranking list.
        Dim rankingViewTable As DataTable = GetTableFromSQL(GetSQL_RankingView)
        ' The table is wrapped in a BindingSource because the event grid's CurrentCellChanged and
        ' this grid's RowValidated both cast DataSource to BindingSource; binding the DataTable
        ' directly would make those casts fail.
        Dim bindingSource = New BindingSource()
        bindingSource.DataSource = rankingViewTable
        dgvRankingView.DataSource = bindingSource

        'Set DataGridView.
        SetDataGridViewColumnRankingView()
        ' Stored widths are applied after SetDataGridViewColumnRankingView, so they override the
        ' fixed widths set there; the screen ID is looked up through VIEW_LIST_INDEX using the
        ' selected view.
        SetColumnWidthFromSettings(dgvRankingView, GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex)))

        'Get event list (Program, kind of style, lap).
        Dim rankingEventTable As DataTable = GetTableFromSQL(GetSQL_RankingEvent)
        ' The event grid is bound only after the ranking BindingSource exists, so the filter
        ' handler fired by this binding or by the current cell below always has a source to
        ' filter.
        dgvRankingEvent.DataSource = rankingEventTable

        'Set DataGridView.
        SetDataGridViewColumnRankingEvent()
        ' Moving to the first row raises CurrentCellChanged and applies the first filter; Rows(0)
        ' requires the event query to return at least one row.
        dgvRankingEvent.CurrentCell = dgvRankingEvent.Rows(0).Cells("プログラム")

        scRankingView1.SplitterDistance = 400
        ' The wider 400 px split is kept only while the 競技 column is shown;
        ' SetDataGridViewColumnRankingEvent hides it when every program has exactly one row.
        If Not dgvRankingEvent.Columns("競技").Visible Then
            'If no match play, display resize splitter (Event width).
            scRankingView1.SplitterDistance = 300
        End If


    End Sub

    Private Sub dgvRankingEvent_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvRankingEvent.CurrentCellChanged

        ' Returns while the event grid is unbound or has no current row, which happens during
        ' binding and after ResetView2.
        If dgvRankingEvent.DataSource Is Nothing Or dgvRankingEvent.CurrentRow Is Nothing Then Return
        Dim bsRankingView = DirectCast(Me.dgvRankingView.DataSource, BindingSource)
        ' Example: program 3, event 12, race 1 yields "プログラムNO = 3 AND 種目ID = 12 AND レースID = 1";
        ' the values are inserted unquoted, so they act as numeric literals in the filter
        ' expression.
        bsRankingView.Filter = "プログラムNO = " & dgvRankingEvent.CurrentRow.Cells("プログラムNO").Value & " AND 種目ID = " & dgvRankingEvent.CurrentRow.Cells("種目ID").Value & " AND レースID = " & dgvRankingEvent.CurrentRow.Cells("レースID").Value

        ' After filtering, Rows holds only matching entries, so each index passed to
        ' CheckRankingError refers to the filtered grid, not to the underlying table.
        For i As Integer = 0 To (dgvRankingView.Rows.Count - 1)

            CheckRankingError(i)
        Next

    End Sub

    Private Sub dgvRankingEvent_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvRankingEvent.CellPainting

        ' Header cells have index -1; returning without setting Handled leaves them to the grid's
        ' default painting.
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Return

        Select Case dgvRankingEvent.Columns(e.ColumnIndex).Name
            Case "プログラムNO", "プログラム"
                'If previous row value is same, do not show value.
                If e.RowIndex = 0 OrElse (e.Value <> dgvRankingEvent.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value) Then
                    e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
                Else
                    ' ContentForeground, which draws the text, is left out, so the cell keeps its
                    ' background, border, focus and selection colour but shows no value.
                    e.Paint(e.ClipBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)
                End If

                'If next row value is same, delete bottom border.
                If (e.RowIndex < dgvRankingEvent.Rows.Count - 1) AndAlso (e.Value = dgvRankingEvent.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Value) Then
                    ' The line is drawn in the cell's back colour one pixel above the bottom edge
                    ' and stops two pixels short of the right edge, so the vertical gridline on
                    ' the right stays visible.
                    Using myPen As New Pen(e.CellStyle.BackColor)
                        e.Graphics.DrawLine(myPen, New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1), New Point(e.CellBounds.Right - 2, e.CellBounds.Bottom - 1))
                    End Using
                End If
            Case Else
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
        End Select


        ' Every branch above has already painted the cell, so Handled stops the grid from painting
        ' over the custom result.
        e.Handled = True
    End Sub

    Private Sub dgvRankingView_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvRankingView.ColumnWidthChanged

        ' During loading, widths change before the event grid is bound, so this check keeps those
        ' programmatic widths from being saved back to the settings.
        If dgvRankingEvent.DataSource Is Nothing Then Return

        SetColumnWidthToSettings(DirectCast(sender, DataGridViewEX))

    End Sub

    Private Sub dgvRankingView_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvRankingView.CellFormatting

        'Set dgvRankingView Cell Format.

        Select Case dgvRankingView.Columns(e.ColumnIndex).Name
            Case "順位"
                ' The DBNull test runs first, and AndAlso skips the numeric comparison for null
                ' ranks; a rank of 999999 or 0 is shown as "--" while the stored value is left
                ' unchanged.
                If (e.Value IsNot DBNull.Value) AndAlso (e.Value = 999999 OrElse e.Value = 0) Then
                    e.Value = "--"
                    e.FormattingApplied = True
                End If
            Case "資格級"
                ' A qualification grade of 0 is displayed as "-"; only the displayed text changes.
                If e.Value.ToString = "0" Then
                    e.Value = "-"
                    e.FormattingApplied = True
                End If

        End Select

    End Sub

    Private Sub dgvRankingView_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvRankingView.CellBeginEdit

        ' Rows without a 記録ID cannot be edited, because RowValidated needs that ID to locate the
        ' record to update.
        If Me.dgvRankingView.Rows(e.RowIndex).Cells("記録ID").Value Is DBNull.Value Then
            e.Cancel = True
            Return
        End If

    End Sub

    Private Sub dgvRankingView_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvRankingView.CellValidating

        ' Only cells the user has actually changed are checked, and only the 得点 column is
        ' validated; other columns accept any text.
        If Me.dgvRankingView.IsCurrentCellDirty = False Then Return

        If Me.dgvRankingView.Columns("得点").Index = e.ColumnIndex Then
            If Not IsInteger(e.FormattedValue) Then
                MessageBox.Show("得点は数値で入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Cancel keeps the focus in the cell until IsInteger accepts the entry or the edit
                ' is abandoned.
                e.Cancel = True
                Return
            End If
        Else
        End If

    End Sub

    Private Sub dgvRankingView_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgvRankingView.CellParsing

        ' Clearing a cell stores DBNull, so RowValidated writes NULL for it; ParsingApplied tells
        ' the grid to store e.Value as given, without its own type conversion.
        If e.Value = "" Then e.Value = DBNull.Value
        e.ParsingApplied = True
    End Sub

    Private Sub dgvRankingView_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRankingView.RowValidated

        ' Rows with no 記録ID are skipped, matching CellBeginEdit, which already blocks editing
        ' them.
        If Me.dgvRankingView.DataSource Is Nothing Then Return
        If Me.dgvRankingView.CurrentRow.Cells("記録ID").Value Is DBNull.Value OrElse
        Me.dgvRankingView.CurrentRow.Cells("記録ID").Value Is Nothing Then Return

        Dim myBindingSource As BindingSource = DirectCast(Me.dgvRankingView.DataSource, BindingSource)
        Dim myTable As DataTable = DirectCast(myBindingSource.DataSource, DataTable)
        ' The DataRow is found in the full table by 記録ID rather than by grid index, because the
        ' grid shows a filtered view; only the first match is used.
        Dim updatedRow As DataRow() = myTable.Select("記録ID = " & Me.dgvRankingView.CurrentRow.Cells("記録ID").Value.ToString)

        If updatedRow(0).RowState = DataRowState.Modified Then
            Dim sqlList As New List(Of String)
            Dim VALUE_GET_POINT As String = "NULL"
            ' An empty point becomes SQL NULL; otherwise the value is quoted, e.g. 15 becomes
            ' '15'.
            If updatedRow(0)("得点").ToString <> "" Then VALUE_GET_POINT = "'" & updatedRow(0)("得点") & "'"
            Dim VALUE_COMMENT As String = "NULL"
            ' Single quotes in the remark are doubled so they stay inside the SQL string literal,
            ' e.g. it's becomes 'it''s'.
            If updatedRow(0)("備考").ToString <> "" Then VALUE_COMMENT = "'" & updatedRow(0)("備考").ToString.Replace("'", "''") & "'"

            sqlList.Add("UPDATE 記録DB SET 得点 = " & VALUE_GET_POINT & _
                        ", 備考 = " & VALUE_COMMENT & _
                        " WHERE 記録ID = " & updatedRow(0)("記録ID").ToString)

            ' The UPDATE is sent first; views 0 and 4 are then reset so they re-read the changed
            ' points and remarks.
            UpdateDatabase(sqlList)

            'View0更新
            ResetView0()
            ResetView4()

        End If

        ' AcceptChanges runs whether or not an UPDATE was sent; it marks the row Unchanged so the
        ' same edit is not written again on the next validation.
        updatedRow(0).AcceptChanges()

    End Sub

    Private Sub dgvRankingView_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvRankingView.CellPainting

        ' Same merge technique as the event grid, applied to the 性別1 and クラス1 group columns; all
        ' other columns are painted normally.
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Return
        Select Case dgvRankingView.Columns(e.ColumnIndex).Name
            Case "性別1"
                'If previous row value is same, do not show value.
                If e.RowIndex = 0 OrElse e.Value.ToString <> dgvRankingView.Rows(e.RowIndex - 1).Cells("性別1").Value.ToString Then
                    e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
                Else
                    e.Paint(e.ClipBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)
                End If

                'If next row value is same, delete bottom border.
                If (e.RowIndex < dgvRankingView.Rows.Count - 1) AndAlso (e.Value.ToString = dgvRankingView.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Value.ToString) _
                        AndAlso dgvRankingView.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value.ToString = dgvRankingView.Rows(e.RowIndex + 1).Cells(e.ColumnIndex - 1).Value.ToString Then
                    ' The bottom border is erased only when both this column and the column just
                    ' to its left (ColumnIndex - 1) match the next row, so the merge depends on
                    ' the table's column order.
                    Using myPen As New Pen(e.CellStyle.BackColor)
                        e.Graphics.DrawLine(myPen, New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1), New Point(e.CellBounds.Right - 2, e.CellBounds.Bottom - 1))
                    End Using
                End If
            Case "クラス1"
                'If previous row value is same, do not show value.
                If ((e.RowIndex <> 0) AndAlso dgvRankingView.Rows(e.RowIndex - 1).Cells("性別1").Value.ToString = dgvRankingView.Rows(e.RowIndex).Cells("性別1").Value.ToString) AndAlso (e.Value.ToString = dgvRankingView.Rows(e.RowIndex - 1).Cells("クラス1").Value.ToString) Then
                    e.Paint(e.ClipBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)
                Else
                    e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
                End If

                'If next row value is same, delete bottom border.
                If (e.RowIndex < dgvRankingView.Rows.Count - 1) AndAlso (e.Value.ToString = dgvRankingView.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Value.ToString) _
                        AndAlso dgvRankingView.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value.ToString = dgvRankingView.Rows(e.RowIndex + 1).Cells(e.ColumnIndex - 1).Value.ToString Then
                    Using myPen As New Pen(e.CellStyle.BackColor)
                        e.Graphics.DrawLine(myPen, New Point(e.CellBounds.Left, e.CellBounds.Bottom - 1), New Point(e.CellBounds.Right - 2, e.CellBounds.Bottom - 1))
                    End Using
                End If
            Case Else
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
        End Select

        ' Every branch has painted the cell, so default painting is suppressed.
        e.Handled = True
    End Sub

    Private Sub ResetView2()

        ' Setting DataSource to Nothing makes the next VisibleChanged reload both grids; clearing
        ' the columns lets them be generated again from the new tables.
        Me.dgvRankingEvent.DataSource = Nothing
        Me.dgvRankingEvent.Columns.Clear()

        Me.dgvRankingView.DataSource = Nothing
        Me.dgvRankingView.Columns.Clear()

    End Sub

    Private Sub SetDataGridViewColumnRankingEvent()
        ' Only No., プログラム and 競技 stay visible; every other generated column is hidden.
        For Each myColumn As DataGridViewColumn In dgvRankingEvent.Columns
            Select Case myColumn.Name
                Case "プログラムNO"
                    myColumn.HeaderText = "No."
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.Width = 40
                Case "プログラム"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case "競技"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    ' 競技 is hidden when the event list has exactly as many rows as プログラムNOマスタ, so
                    ' it appears only when some programs are split into more than one row.
                    If Me.dgvRankingEvent.Rows.Count = GetTableFromSQL("SELECT * FROM プログラムNOマスタ").Rows.Count Then myColumn.Visible = False
                Case Else
                    myColumn.Visible = False
            End Select
        Next

    End Sub

    Private Sub SetDataGridViewColumnRankingView()
        ' Tag marks whether a column appears in the view menu built by SetmiViewRanking: True
        ' columns are listed, and False columns are not.
        For Each myColumn As DataGridViewColumn In dgvRankingView.Columns
            Select Case myColumn.Name
                Case "順位"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.Width = 60
                    myColumn.Tag = True
                Case "年齢", "学年", "資格級"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.Width = 60
                    myColumn.Tag = True
                Case "得点"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.Width = 60
                    myColumn.Tag = True
                    myColumn.ToolTipText = My.Resources.Column_RankingView_Point
                Case "組", "レーン"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.Width = 40
                    myColumn.Tag = True
                Case "氏名", "ﾌﾘｶﾞﾅ", "所属"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.Width = 160
                    myColumn.Tag = True
                Case "性別1"
                    myColumn.HeaderText = "性別"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.Width = 60
                    ' 性別1 stays visible but has Tag False, so it cannot be toggled from the menu;
                    ' it is the merged group column painted in CellPainting.
                    myColumn.Tag = False
                Case "性別2"
                    myColumn.HeaderText = "性別"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.Width = 60
                    myColumn.Tag = True
                Case "クラス1"
                    myColumn.HeaderText = "クラス"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.Width = 60
                    ' クラス1 is also a fixed group column kept out of the menu, while クラス2 below is
                    ' listed.
                    myColumn.Tag = False
                Case "クラス2"
                    myColumn.HeaderText = "クラス"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.ReadOnly = True
                    myColumn.Width = 60
                    myColumn.Tag = True
                Case "エントリー", "記録", "大会記録"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.DefaultCellStyle.Format = "#,#0,00.00"
                    myColumn.ReadOnly = True
                    myColumn.Width = 80
                    myColumn.Tag = True
                Case "特別資格", "違反"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    myColumn.ReadOnly = True
                    myColumn.Width = 60
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.Tag = True
                Case "備考"
                    myColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    myColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    myColumn.Width = 240
                    myColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    myColumn.Tag = True
                ' Every column that is not named above is hidden and left out of the menu, so each
                ' column ends up with a Boolean Tag, as SetmiViewRanking requires.
                Case Else
                    myColumn.Visible = False
                    myColumn.Tag = False
            End Select
        Next

    End Sub

    ''' <summary>
    ''' 表示メニューを追加する。
    ''' </summary>
    Private Sub SetmiViewRanking()

        Dim myChk As CheckBox

        ' The outer loop runs over display positions and the inner loop finds the column at that
        ' position, so check boxes are added in on-screen order rather than in collection order.
        For i = 0 To dgvRankingView.Columns.Count - 1
            For Each myColumn As DataGridViewColumn In dgvRankingView.Columns
                If i = myColumn.DisplayIndex Then
                    ' Not myColumn.Tag requires every Tag to be Boolean, so this method must run
                    ' after SetDataGridViewColumnRankingView has set the tags.
                    If Not myColumn.Tag Then Continue For

                    myChk = New CheckBox
                    myChk.Text = myColumn.HeaderText
                    ' The tag "gridName,columnName" lets chkView_CheckedChanged find the column
                    ' that a box toggles, and Checked starts from the column's current visibility.
                    myChk.Tag = dgvRankingView.Name & "," & myColumn.Name
                    myChk.Checked = myColumn.Visible
                    myChk.Dock = DockStyle.Left
                    myChk.AutoSize = True
                    myChk.AutoEllipsis = True
                    AddHandler myChk.CheckedChanged, AddressOf chkView_CheckedChanged
                    tlpMenuView.Controls.Add(myChk)
                End If
            Next
        Next
        ' The final "すべて表示" box uses Click rather than CheckedChanged and carries Tag True instead
        ' of a column reference.
        myChk = New CheckBox
        myChk.Text = "すべて表示"
        myChk.Tag = True
        myChk.Dock = DockStyle.Left
        myChk.AutoSize = True
        myChk.AutoEllipsis = True
        AddHandler myChk.Click, AddressOf chkViewAll_Click
        tlpMenuView.Controls.Add(myChk)

    End Sub
#End Region

End Class
