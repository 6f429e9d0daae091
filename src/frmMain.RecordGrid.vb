' Keeps the record grid and the 大会記録DB table in step, and builds the column layout and view menu
' for that grid. When a row is validated, a category 2 row is deleted and re-inserted with its
' full details, and a category 1 row borrows the 大会記録ID of the matching category 2 row. Either
' way, the row's 無効 flag is then inserted or updated, and the new identity is written back into
' the grid. SetDataGridViewColumnRecord sets each column's Tag to True or False, and
' SetmiViewRecord reads those tags to build one checkbox per tagged column. CheckRecordError turns
' the hidden 人数 and カテゴリ values into cell error marks.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub dgvRecord_RowValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRecord.RowValidated

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        Dim DT As DataTable = Nothing
        If Not dgv.DataSource Is Nothing Then
            DT = DirectCast(dgv.DataSource, DataTable)
        Else
            Return
        End If

        ' Uses the grid row index as an index into the table. This only lines up while the grid
        ' shows the table in its own order, which is why SetDataGridViewColumnRecord makes every
        ' column NotSortable.
        Dim DR As DataRow = DT.Rows(dgv.CurrentRow.Index)
        ' Rows with no edits are skipped. AcceptChanges at the end of this method puts a saved row
        ' back into the Unchanged state, so leaving the same row again does not write it a second
        ' time.
        If DR.RowState = DataRowState.Unchanged Then Return

        ' 成績が変更されたらRDBMの記録も削除
        If dgv.CurrentRow.Cells("カテゴリ").Value = 2 Then
            ' An edited meet record replaces the old database row instead of updating it. The new
            ' identity returned at the end of this block then replaces the ID in the cell.
            If dgv.CurrentRow.Cells("大会記録ID").Value.ToString() <> "" Then UpdateDatabase("DELETE FROM 大会記録DB WHERE 大会記録ID = " & dgv.CurrentRow.Cells("大会記録ID").Value)
            ' An empty cell becomes the SQL keyword NULL. Text values are quoted with any single
            ' quote doubled, so ab'c becomes 'ab''c'.
            Dim strClass As String = "NULL" : If dgv.CurrentRow.Cells("クラスID").Value.ToString() <> "" Then strClass = dgv.CurrentRow.Cells("クラスID").Value.ToString()
            Dim strScore As String = "NULL" : If dgv.CurrentRow.Cells("記録").Value.ToString() <> "" Then strScore = dgv.CurrentRow.Cells("記録").Value.ToString()
            Dim strPlayer As String = "NULL" : If dgv.CurrentRow.Cells("氏名").Value.ToString() <> "" Then strPlayer = "'" & dgv.CurrentRow.Cells("氏名").Value.ToString().Replace("'", "''") & "'"
            Dim strGroup As String = "NULL" : If dgv.CurrentRow.Cells("所属").Value.ToString() <> "" Then strGroup = "'" & dgv.CurrentRow.Cells("所属").Value.ToString().Replace("'", "''") & "'"
            Dim strMeet As String = "NULL" : If dgv.CurrentRow.Cells("大会").Value.ToString() <> "" Then strMeet = "'" & dgv.CurrentRow.Cells("大会").Value.ToString().Replace("'", "''") & "'"
            ' Dates are written as a hash-delimited literal in yyyy/MM/dd form, as the INSERT
            ' expects.
            Dim strDate As String = "NULL" : If dgv.CurrentRow.Cells("日付").Value.ToString() <> "" Then strDate = "#" & CDate(dgv.CurrentRow.Cells("日付").Value).ToString("yyyy/MM/dd") & "#"
            Dim strStadium As String = "NULL" : If dgv.CurrentRow.Cells("会場").Value.ToString() <> "" Then strStadium = "'" & dgv.CurrentRow.Cells("会場").Value.ToString().Replace("'", "''") & "'"
            Dim strSQL As String = "INSERT INTO 大会記録DB (種目ID, 性別ID, クラスID, 記録, 氏名, 所属, 大会, 日付, 会場) VALUES ("
            ' 種目ID and 性別ID are appended unquoted and with no NULL fallback, so both must hold
            ' values.
            strSQL &= dgv.CurrentRow.Cells("種目ID").Value
            strSQL &= ", " & dgv.CurrentRow.Cells("性別ID").Value
            strSQL &= ", " & strClass
            strSQL &= ", " & strScore
            strSQL &= ", " & strPlayer
            strSQL &= ", " & strGroup
            strSQL &= ", " & strMeet
            strSQL &= ", " & strDate
            strSQL &= ", " & strStadium & ")"
            dgv.CurrentRow.Cells("大会記録ID").Value = InsertAndGetIdentity(strSQL)
        End If

        ' 新記録の行（カテゴリ 1）は大会記録IDを持たないので、除外はその種目の大会記録の行（カテゴリ 2）に付ける
        If dgv.CurrentRow.Cells("カテゴリ").Value = 1 Then
            ' ISNULL maps a missing クラスID to -1 on both sides, so a row with no class matches
            ' category 2 rows that also have no class. For example, a DBNull class gives the
            ' filter "... AND ISNULL(クラスID, -1) = -1". If several rows match, the last one's ID
            ' wins. If none match, the cell keeps its value.
            For Each drEvent As DataRow In DT.Select("カテゴリ = 2 AND 種目ID = " & DR("種目ID") & " AND 性別ID = " & DR("性別ID") & " AND ISNULL(クラスID, -1) = " & If(DR("クラスID") Is DBNull.Value, -1, DR("クラスID")))
                dgv.CurrentRow.Cells("大会記録ID").Value = drEvent("大会記録ID")
            Next
        End If

        ' 大会記録が空の場合
        If dgv.CurrentRow.Cells("大会記録ID").Value Is DBNull.Value Then
            Dim strClass As String = "NULL" : If dgv.CurrentRow.Cells("クラスID").Value.ToString() <> "" Then strClass = dgv.CurrentRow.Cells("クラスID").Value.ToString()
            Dim strSQL As String = "INSERT INTO 大会記録DB (種目ID, 性別ID, クラスID, 無効) VALUES ("
            strSQL &= dgv.CurrentRow.Cells("種目ID").Value
            strSQL &= ", " & dgv.CurrentRow.Cells("性別ID").Value
            strSQL &= ", " & strClass
            ' The 無効 cell value goes in as the text of the flag, such as True or False.
            strSQL &= ", " & dgv.CurrentRow.Cells("無効").Value.ToString & ")"
            dgv.CurrentRow.Cells("大会記録ID").Value = InsertAndGetIdentity(strSQL)
        Else
            UpdateDatabase("UPDATE 大会記録DB SET 無効 = " & dgv.CurrentRow.Cells("無効").Value.ToString & " WHERE 大会記録ID = " & dgv.CurrentRow.Cells("大会記録ID").Value)
        End If
        ' Runs only after the database writes, so a row whose save throws keeps its changed state.
        DR.AcceptChanges()

        ResetView1()
        ResetView2()
        ResetView9()
    End Sub

    Private Sub cmsMenuRecord_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsMenuRecord.Opening
        ' The context menu opens only when the current cell is in the 無効 column, which is shown as
        ' 除外.
        If dgvRecord.CurrentCell.OwningColumn.Name <> "無効" Then e.Cancel = True

    End Sub

    Private Sub dgvRecord_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvRecord.CellMouseDown

        If e.Button <> Windows.Forms.MouseButtons.Right Then Return
        ' An index of -1 means a header was clicked. Those clicks keep the current selection.
        If e.ColumnIndex = -1 OrElse e.RowIndex = -1 Then Return

        dgvRecord.ClearSelection()
        dgvRecord.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True

    End Sub

    ''' <summary>
    ''' One handler serves both menu items. Whether the sender is tsmiRecordInvalid decides the flag
    ''' written to every row.
    ''' </summary>
    Private Sub tsmiRecordValid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiRecordValid.Click, tsmiRecordInvalid.Click

        Dim strSQLs As New List(Of String)

        Dim tsmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        For Each dgr As DataGridViewRow In dgvRecord.Rows
            ' 新記録の行（カテゴリ 1）は種目の大会記録の行（カテゴリ 2）と重なるので飛ばす
            If dgr.Cells("カテゴリ").Value = 1 Then Continue For
            ' Each category 2 row with no database ID yet gets an INSERT. Every other category 2
            ' row gets an UPDATE of the flag it already has.
            If dgr.Cells("大会記録ID").Value Is DBNull.Value Then
                Dim strClass As String = "NULL" : If dgr.Cells("クラスID").Value.ToString() <> "" Then strClass = dgr.Cells("クラスID").Value.ToString()
                Dim strSQL As String = "INSERT INTO 大会記録DB (種目ID, 性別ID, クラスID, 無効) VALUES ("
                strSQL &= dgr.Cells("種目ID").Value
                strSQL &= ", " & dgr.Cells("性別ID").Value
                strSQL &= ", " & strClass
                strSQL &= ", " & CStr(tsmi Is tsmiRecordInvalid) & ")"
                strSQLs.Add(strSQL)

            Else
                strSQLs.Add("UPDATE 大会記録DB Set 無効 = " & CStr(tsmi Is tsmiRecordInvalid) & " WHERE 大会記録ID = " & dgr.Cells("大会記録ID").Value)

            End If
        Next
        ' All statements are collected first and then passed together to the list overload of
        ' UpdateDatabase.
        UpdateDatabase(strSQLs)

        Dim intSelectedIndex As Integer = tscbSelectView.SelectedIndex
        ' Setting the index to -1 and then back means that restoring the saved index counts as a
        ' change. This raises SelectedIndexChanged again even though the same view stays selected.
        tscbSelectView.SelectedIndex = -1
        ResetView1()
        ResetView2()
        ResetView8()
        ResetView9()
        tscbSelectView.SelectedIndex = intSelectedIndex

        Dim strResult As String = ""
        If tsmi Is tsmiRecordInvalid Then
            strResult = "すべての種目を大会記録の対象種目から除外しました。"
        Else
            strResult = "すべての種目を大会記録の対象種目として設定しました。"
        End If
        MessageBox.Show(strResult, "大会記録", MessageBoxButtons.OK)
    End Sub

    Private Sub ResetView8()
        ' Unbinding before clearing means no column is left over from the previous data source.
        dgvRecord.DataSource = Nothing
        dgvRecord.Columns.Clear()
    End Sub

    Private Sub SetDataGridViewColumnRecord()
        ' Tag True marks the columns that SetmiViewRecord offers in the view menu. Tag False
        ' columns get no checkbox. Every name not listed below is hidden, including the IDs, カテゴリ
        ' and 人数, but code can still read those cells.
        For Each dgc As DataGridViewColumn In dgvRecord.Columns
            Select Case dgc.Name
                Case "性別", "クラス"
                    dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgc.Width = 60
                    dgc.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgc.ReadOnly = True
                    dgc.Tag = False

                Case "種目"
                    dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgc.Width = 160
                    dgc.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgc.ReadOnly = True
                    dgc.Tag = False

                Case "氏名", "所属", "会場"
                    dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgc.Width = 160
                    dgc.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgc.Tag = True

                Case "日付"
                    dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgc.Width = 120
                    dgc.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgc.Tag = True

                Case "記録"
                    dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgc.Width = 80
                    ' The 0 placeholders force at least three integer digits and two decimals, and
                    ' the commas between placeholders add digit grouping. For example, 12.5 shows
                    ' as 012.50.
                    dgc.DefaultCellStyle.Format = "#,#0,00.00"
                    dgc.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgc.Tag = True

                Case "大会"
                    dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgc.Width = 240
                    dgc.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgc.Tag = True

                Case "無効"
                    ' Only the header text changes. Code still refers to this column by its name,
                    ' 無効.
                    dgc.HeaderText = "除外"
                    dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dgc.SortMode = DataGridViewColumnSortMode.NotSortable
                    dgc.Width = 80
                    dgc.Tag = True
                    dgc.ToolTipText = My.Resources.Column_Record_Disabled

                Case Else
                    dgc.Visible = False
                    dgc.Tag = False
            End Select
        Next dgc

    End Sub

    Private Sub SetmiViewRecord()
        Dim chkView As CheckBox

        ' The outer loop walks display positions, so the checkboxes appear in the order the
        ' columns are shown on screen rather than their collection order.
        For i As Integer = 0 To dgvRecord.Columns.Count - 1
            For Each dgc As DataGridViewColumn In dgvRecord.Columns
                If i = dgc.DisplayIndex Then
                    If CBool(Not dgc.Tag) Then Continue For

                    chkView = New CheckBox : With chkView
                        .Text = dgc.HeaderText
                        ' The Tag stores the grid name and the column name joined by a comma, so
                        ' chkView_CheckedChanged can tell which column a checkbox belongs to.
                        .Tag = dgvRecord.Name & "," & dgc.Name
                        .Checked = dgc.Visible
                        .Dock = DockStyle.Left
                        .AutoSize = True
                        .AutoEllipsis = True
                        AddHandler .CheckedChanged, AddressOf chkView_CheckedChanged
                    End With
                    tlpMenuView.Controls.Add(chkView)

                End If
            Next dgc
        Next i

        chkView = New CheckBox : With chkView
            .Text = "すべて表示"
            ' This is the only checkbox with a Boolean Tag instead of a grid,column string, and it
            ' uses the Click event instead of CheckedChanged.
            .Tag = True
            .Dock = DockStyle.Left
            .AutoSize = True
            .AutoEllipsis = True
            AddHandler .Click, AddressOf chkViewAll_Click
        End With
        tlpMenuView.Controls.Add(chkView)

    End Sub

    Private Sub CheckRecordError(ByVal RowIndex As Integer)

        ' A 人数 above 1 marks the name cell with the number of people, so 3 gives 同着新(3名). Any
        ' other value clears the mark.
        If dgvRecord.Rows(RowIndex).Cells("人数").Value > 1 Then
            dgvRecord.Rows(RowIndex).Cells("氏名").ErrorText = "同着新(" & dgvRecord.Rows(RowIndex).Cells("人数").Value & "名)"
        Else
            dgvRecord.Rows(RowIndex).Cells("氏名").ErrorText = ""
        End If

        ' Only category 1 rows carry the 大会新記録 mark on the 記録 cell. Every other row has it
        ' cleared, so calling this again after an edit removes a stale mark.
        If dgvRecord.Rows(RowIndex).Cells("カテゴリ").Value = 1 Then
            dgvRecord.Rows(RowIndex).Cells("記録").ErrorText = "大会新記録"
        Else
            dgvRecord.Rows(RowIndex).Cells("記録").ErrorText = ""
        End If

    End Sub

End Class
