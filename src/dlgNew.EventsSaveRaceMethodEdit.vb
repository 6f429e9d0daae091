' Validates and saves the registered events in the dgvRace1 grids, and guides editing of the
' dgvRace2 grids so each new row can only pick 開催種目DB entries that still have an unfilled
' combination. CheckData3 rejects duplicate registrations, and SaveData3 then replaces 開催種目DB with
' the grid contents through one UpdateDatabase call. For dgvRace2, DefaultValuesNeeded fills the
' new row's 種目 list and proposes the next プログラムNO, and CellBeginEdit refuses a new row when that
' list is empty. EditingControlShowing and CellEndEdit attach and detach a SelectedIndexChanged
' handler through the shared dgvRace2ComboBox field, and CellValidating checks numbers and reloads
' the 性別/レース choices when 種目 changes.
Partial Public Class dlgNew
    Inherits System.Windows.Forms.Form

    Private Function CheckData3() As Boolean
        ' When _Enabled is False the page passes unchecked, matching SaveData3, which then writes
        ' nothing.
        If Not _Enabled Then Return True
        ' The test is <= 1 rather than = 0, so a grid holding a single row, such as only the
        ' new-row placeholder, counts as empty.
        If dgvRace1Individual.Rows.Count <= 1 Then
            MessageBox.Show("個人競技は必須登録項目です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'チェック処理
        Dim dt As DataTable = dgvRace1Individual.DataSource
        ' Committing first removes rows marked deleted from dt.Rows, so the IndexOf positions used
        ' in the messages below refer only to rows still present.
        dt.AcceptChanges()
        For Each dr As DataRow In dt.Rows
            ' Two table shapes are handled: eight columns means a single クラス column, so whole rows
            ' are compared; any other count means each class is its own integer-named column,
            ' compared one at a time.
            If dt.Columns.Count = 8 Then
                '開催種目ID, 種目ID, 種目, 性別ID, 性別, レースID, レース, クラス
                Dim dra() As DataRow = dt.Select("種目ID = " & dr("種目ID") & " AND (性別ID = " & dr("性別ID") & " OR 性別ID = 1)")
                If dra.Length > 1 Then
                    Dim errMessage As String = ""
                    For Each dr2 As DataRow In dra
                        Dim rowIndex As Integer = dt.Rows.IndexOf(dr2)
                        ' Lists every clashing row as its 1-based position and the 種目 text shown
                        ' in the grid.
                        errMessage &= (rowIndex + 1) & " " & dgvRace1Individual.Rows(rowIndex).Cells("種目").FormattedValue & vbCrLf
                    Next
                    MessageBox.Show("登録した競技が重複しています。" & vbCrLf & vbCrLf & errMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            Else
                '開催種目ID, 種目ID, 種目, 性別ID, 性別, レースID, レース, 1, 2......のように横にクラス
                For i As Integer = 0 To dt.Columns.Count - 1
                    ' Only integer-named columns are class columns; the fixed columns are skipped.
                    If Not IsInteger(dt.Columns(i).ColumnName) Then Continue For
                    If dr.RowState = DataRowState.Deleted Then Continue For

                    ' Only checked class cells take part, so a row with no class ticked can never
                    ' clash.
                    If dr(i) Is DBNull.Value OrElse Not dr(i) Then Continue For

                    ' The column name is a number, so it must be bracketed in the filter. Example:
                    ' two rows with 種目ID 5, 性別ID 2 and 1, both ticked in column "3", produce the
                    ' error.
                    Dim dra() As DataRow = dt.Select("種目ID = " & dr("種目ID") & " AND (性別ID = " & dr("性別ID") & " OR 性別ID = 1) AND [" & dt.Columns(i).ColumnName & "] = TRUE")
                    If dra.Length > 1 Then
                        Dim errMessage As String = ""
                        For Each dr2 As DataRow In dra
                            Dim rowIndex As Integer = dt.Rows.IndexOf(dr2)
                            ' Each message line gives the row number, 種目, 性別, レース and the column
                            ' caption of the clashing class.
                            errMessage &= (rowIndex + 1) & " " & dgvRace1Individual.Rows(rowIndex).Cells("種目").FormattedValue & " " & dgvRace1Individual.Rows(rowIndex).Cells("性別").FormattedValue & " " & dgvRace1Individual.Rows(rowIndex).Cells("レース").FormattedValue & " " & dt.Columns(i).Caption & vbCrLf
                        Next
                        MessageBox.Show("登録した競技が重複しています。" & vbCrLf & vbCrLf & errMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                Next
            End If
        Next

        ' The team grid goes through the same two-shape check, with the same rules as the
        ' individual grid above.
        dt = dgvRace1Team.DataSource
        dt.AcceptChanges()
        For Each dr As DataRow In dt.Rows
            If dt.Columns.Count = 8 Then
                '開催種目ID, 種目ID, 種目, 性別ID, 性別, レースID, レース, クラス
                Dim dra() As DataRow = dt.Select("種目ID = " & dr("種目ID") & " AND (性別ID = " & dr("性別ID") & " OR 性別ID = 1)")
                If dra.Length > 1 Then
                    Dim errMessage As String = ""
                    For Each dr2 As DataRow In dra
                        Dim rowIndex As Integer = dt.Rows.IndexOf(dr2)
                        errMessage &= (rowIndex + 1) & " " & dgvRace1Team.Rows(rowIndex).Cells("種目").FormattedValue & vbCrLf
                    Next
                    MessageBox.Show("登録した競技が重複しています。" & vbCrLf & vbCrLf & errMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            Else
                '開催種目ID, 種目ID, 種目, 性別ID, 性別, レースID, レース, 1, 2......のように横にクラス
                For i As Integer = 0 To dt.Columns.Count - 1
                    If Not IsInteger(dt.Columns(i).ColumnName) Then Continue For
                    If dr.RowState = DataRowState.Deleted Then Continue For

                    If dr(i) Is DBNull.Value OrElse Not dr(i) Then Continue For

                    Dim dra() As DataRow = dt.Select("種目ID = " & dr("種目ID") & " AND (性別ID = " & dr("性別ID") & " OR 性別ID = 1) AND [" & dt.Columns(i).ColumnName & "] = TRUE")
                    If dra.Length > 1 Then
                        Dim errMessage As String = ""
                        For Each dr2 As DataRow In dra
                            Dim rowIndex As Integer = dt.Rows.IndexOf(dr2)
                            errMessage &= (rowIndex + 1) & " " & dgvRace1Team.Rows(rowIndex).Cells("種目").FormattedValue & " " & dgvRace1Team.Rows(rowIndex).Cells("性別").FormattedValue & " " & dgvRace1Team.Rows(rowIndex).Cells("レース").FormattedValue & " " & dt.Columns(i).Caption & vbCrLf
                        Next
                        MessageBox.Show("登録した競技が重複しています。" & vbCrLf & vbCrLf & errMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                Next
            End If
        Next

        ' Reached only when neither grid has a clash.
        Return True
    End Function
    Private Function SaveData3() As Boolean
        If Not _Enabled Then Return True

        Dim sqlString As New List(Of String)

        ' The whole table is cleared first, so after saving it holds exactly the rows of both
        ' grids; 開催種目ID is not supplied by the inserts.
        sqlString.Add("DELETE FROM 開催種目DB")

        Dim dt As DataTable = dgvRace1Individual.DataSource
        For Each dr As DataRow In dt.Rows
            ' IDs are inserted unquoted, while クラス is quoted with single quotes doubled, so a'b
            ' becomes 'a''b'. Reading クラス requires the eight-column table shape.
            sqlString.Add("INSERT INTO 開催種目DB (種目ID, レースID, 性別ID, クラス) VALUES (" & dr("種目ID") & ", " & dr("レースID") & ", " & dr("性別ID") & ", '" & Replace(dr("クラス").ToString, "'", "''") & "')")
        Next
        dt.AcceptChanges()

        dt = dgvRace1Team.DataSource
        For Each dr As DataRow In dt.Rows
            sqlString.Add("INSERT INTO 開催種目DB (種目ID, レースID, 性別ID, クラス) VALUES (" & dr("種目ID") & ", " & dr("レースID") & ", " & dr("性別ID") & ", '" & Replace(dr("クラス").ToString, "'", "''") & "')")
        Next
        dt.AcceptChanges()

        ' The DELETE and all inserts go to UpdateDatabase as one list, and its result becomes the
        ' save result.
        Return UpdateDatabase(sqlString)
    End Function

    ''' <summary>
    ''' The two grids overlap, and the radio button decides which one is on top.
    ''' </summary>
    Private Sub rbRace2Individual_CheckedChanged(sender As Object, e As EventArgs) Handles rbRace2Individual.CheckedChanged
        If rbRace2Individual.Checked Then
            dgvRace2Individual.BringToFront()
        Else
            dgvRace2Team.BringToFront()
        End If
    End Sub

    Private Sub dgvRace2_DefaultValuesNeeded(sender As Object, e As DataGridViewRowEventArgs) Handles dgvRace2Individual.DefaultValuesNeeded, dgvRace2Team.DefaultValuesNeeded
        ' DefaultValuesNeededは新しい行が作成されるたびに呼ばれる

        Dim dgv As DataGridView = sender
        Dim dt As DataTable = dgv.DataSource
        ' Loads every 開催種目DB entry for team or individual events, depending on which grid raised
        ' the event; the Boolean is written into the SQL as True or False.
        Dim dtt As DataTable = GetTableFromSQL("SELECT S.種目ID, S.種目, E.性別ID, E.レースID, E.クラス FROM ((開催種目DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 泳法マスタ SW ON SW.泳法ID = S.泳法ID) WHERE 団体 = " & (dgv Is dgvRace2Team).ToString & " ORDER BY 開催種目ID")

        Dim dtC As DataTable = GetTableFromSQL("SELECT * FROM クラスマスタ WHERE 団体 = " & (dgv Is dgvRace2Team).ToString & " ORDER BY クラスID")

        ' The last row is the new row, whose 種目 combo is rebuilt from scratch on each call.
        Dim cbc As DataGridViewComboBoxCell = dgv.Rows(dgv.Rows.Count - 1).Cells("種目")

        ' プログラムNO is proposed as one more than the highest in both grids together. Example:
        ' highest 12 in individual and 15 in team gives 16.
        Dim checknumber As Integer = 0
        For Each dgr As DataGridViewRow In dgvRace2Individual.Rows
            If checknumber < dgr.Cells("プログラムNO").Value Then
                checknumber = dgr.Cells("プログラムNO").Value
            End If
        Next
        For Each dgr As DataGridViewRow In dgvRace2Team.Rows
            If checknumber < dgr.Cells("プログラムNO").Value Then
                checknumber = dgr.Cells("プログラムNO").Value
            End If
        Next

        e.Row.Cells("プログラムNO").Value = checknumber + 1

        'プログラムの種目ID
        cbc.Items.Clear()
        For Each dr As DataRow In dtt.Rows
            'データグリッドビューに同じ種目がなければコンボボックスに追加
            Dim dra() As DataRow = dt.Select("種目ID = " & dr("種目ID"))
            If dra.Length = 0 Then
                If Not cbc.Items.Contains(dr("種目")) Then
                    cbc.Items.Add(dr("種目"))
                End If
            Else
                ' 性別ID and レースID are 1-based indexes into listSex and listRace; an entry
                ' containing ・ expands to each of its parts, and every sex/race pair is tested.
                Dim sex() As String = listSex(dr("性別ID") - 1).ToString.Split("・"c)
                For Each s As String In sex
                    Dim race() As String = listRace(dr("レースID") - 1).ToString.Split("・"c)
                    For Each r As String In race
                        ' If no grid row yet has this sex and race for the 種目, the 種目 is offered
                        ' and the race loop ends.
                        dra = dt.Select("種目ID = " & dr("種目ID") & " AND 性別 = '" & s & "' AND レース = '" & r & "'") '性別とレースが同じ
                        If dra.Length = 0 Then
                            If Not cbc.Items.Contains(dr("種目")) Then
                                cbc.Items.Add(dr("種目"))
                            End If
                            Exit For
                        End If

                        ' クラス is a comma list of class column names, and an empty entry stands for
                        ' column "0". Example: "1,3" tests columns 1 and 3.
                        Dim cls() As String = dr("クラス").ToString.Split(","c)
                        For Each c As String In cls
                            If c = "" Then c = "0" 'クラス指定がない
                            ' A class counts as open when its column exists and no matching row
                            ' has a value there; classes without a column are ignored.
                            If dt.Columns.Contains(c) AndAlso dt.Select("種目ID = " & dr("種目ID") & " AND 性別 = '" & s & "' AND レース = '" & r & "' AND [" & c & "] IS NOT NULL").Length = 0 Then
                                If Not cbc.Items.Contains(dr("種目")) Then
                                    cbc.Items.Add(dr("種目"))
                                End If
                                Exit For 'For Each c
                            End If
                        Next

                        ' Once the 種目 is offered, the race loop and then the sex loop stop early,
                        ' because further pairs cannot change the result.
                        If cbc.Items.Contains(dr("種目")) Then
                            Exit For 'For Each r
                        End If

                    Next
                    If cbc.Items.Contains(dr("種目")) Then
                        Exit For 'For Each s
                    End If
                Next
            End If
        Next
    End Sub
    Private Sub dgvRace2_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles dgvRace2Individual.CellBeginEdit, dgvRace2Team.CellBeginEdit
        Dim dgv As DataGridView = sender
        ' An empty 種目 list on the new row means every registered combination is already used, so
        ' editing is cancelled.
        If dgv.CurrentRow.IsNewRow AndAlso DirectCast(dgv.CurrentRow.Cells("種目"), DataGridViewComboBoxCell).Items.Count = 0 Then
            MessageBox.Show("登録したすべての開催種目が設定されました。これ以上は追加できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If
    End Sub

    Private Sub dgvRace2_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvRace2Individual.EditingControlShowing, dgvRace2Team.EditingControlShowing
        If TypeOf e.Control IsNot DataGridViewComboBoxEditingControl Then Exit Sub
        Dim dgv As DataGridView = sender
        ' The handler is attached only for 性別 and レース. The grid reuses its editing control, so the
        ' field keeps it for CellEndEdit to detach; otherwise handlers would pile up and fire in
        ' other columns.
        If dgv.CurrentCell.OwningColumn.Name <> "性別" AndAlso dgv.CurrentCell.OwningColumn.Name <> "レース" Then Exit Sub
        dgvRace2ComboBox = DirectCast(e.Control, DataGridViewComboBoxEditingControl)
        AddHandler dgvRace2ComboBox.SelectedIndexChanged, AddressOf dgvRace2ComboBox_SelectedIndexChanged
    End Sub

    Private Sub dgvRace2_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvRace2Individual.CellEndEdit, dgvRace2Team.CellEndEdit
        If dgvRace2ComboBox Is Nothing Then Exit Sub
        RemoveHandler dgvRace2ComboBox.SelectedIndexChanged, AddressOf dgvRace2ComboBox_SelectedIndexChanged
        dgvRace2ComboBox = Nothing
    End Sub

    Private Sub dgvRace2ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim cbc As DataGridViewComboBoxEditingControl = sender
        Dim dgv As DataGridView = cbc.EditingControlDataGridView
        ' Picking the value already stored in the cell changes nothing, so the class marks are
        ' kept.
        If cbc.EditingControlDataGridView.CurrentCell.Value IsNot Nothing AndAlso cbc.Text = cbc.EditingControlDataGridView.CurrentCell.Value.ToString Then
            Exit Sub
        End If
        ' A new sex or race makes the existing class marks meaningless, so every integer-named
        ' column in the row is cleared.
        For Each dgc As DataGridViewColumn In dgv.Columns
            If Not IsInteger(dgc.Name) Then Continue For
            dgv.CurrentRow.Cells(dgc.Name).Value = DBNull.Value
        Next
    End Sub
    Private Sub dgvRace2_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dgvRace2Individual.CellValidating, dgvRace2Team.CellValidating
        Dim dgv As DataGridView = sender
        ' Validation is skipped unless the cell was actually edited.
        If Not dgv.IsCurrentCellDirty Then Exit Sub 'セルの編集がされるまでValidatingは無視

        ' The blank check comes first, so a cell may be left empty. The IsInteger branch must
        ' precede Integer.Parse in the next branch: "abc" fails here, "0" fails next, and ""
        ' passes.
        If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "プログラムNO" AndAlso Not e.FormattedValue.ToString.Trim = "" AndAlso Not IsInteger(e.FormattedValue) Then
            'プログラムNOの検証
            MessageBox.Show("プログラムNOは数値で入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

        ElseIf dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "プログラムNO" AndAlso Not e.FormattedValue.ToString.Trim = "" AndAlso Not Integer.Parse(e.FormattedValue) > 0 Then
            'プログラムNOの検証
            MessageBox.Show("プログラムNOは1以上の数値で入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

        ElseIf IsInteger(dgv.Columns(dgv.CurrentCell.ColumnIndex).Name) AndAlso Not e.FormattedValue.ToString.Trim = "" AndAlso Not IsInteger(e.FormattedValue) Then
            '学年の検証
            MessageBox.Show(dgv.Columns(dgv.CurrentCell.ColumnIndex).HeaderText & "は数値で入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

        ElseIf dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "種目" AndAlso e.FormattedValue <> dgv.CurrentCell.FormattedValue Then
            '種目の検証
            dgv.CurrentRow.Cells("種目ID").Value = GetValuefromSQL("SELECT 種目ID FROM 種目マスタ WHERE 種目 = '" & Replace(CStr(e.FormattedValue), "'", "''") & "'")
            Dim dt As DataTable = GetTableFromSQL("SELECT * FROM 開催種目DB WHERE 種目ID = " & dgv.CurrentRow.Cells("種目ID").Value)
            Dim cell As DataGridViewComboBoxCell
            cell = dgv.CurrentRow.Cells("性別")
            cell.Items.Clear()
            ' Values are reset so the old selection cannot sit outside the rebuilt list.
            cell.Value = DBNull.Value
            For Each dr As DataRow In dt.Rows
                Dim sex() As String = listSex(dr("性別ID") - 1).Split("・"c)
                For Each s As String In sex
                    ' Items are added only once, so overlapping expansions from several rows do
                    ' not repeat.
                    If Not cell.Items.Contains(s) Then cell.Items.Add(s)
                Next
            Next

            cell = dgv.CurrentRow.Cells("レース")
            cell.Items.Clear()
            cell.Value = DBNull.Value
            For Each dr As DataRow In dt.Rows
                Dim race() As String = listRace(dr("レースID") - 1).Split("・"c)
                For Each s As String In race
                    If Not cell.Items.Contains(s) Then cell.Items.Add(s)
                Next
            Next

            ' Changing 種目 also clears every class column in the row, as a sex or race change does.
            For Each dgc As DataGridViewColumn In dgv.Columns
                If Not IsInteger(dgc.Name) Then Continue For
                dgv.CurrentRow.Cells(dgc.Name).Value = DBNull.Value
            Next
        End If
    End Sub

End Class
