' A settings dialog that loads flags from 設定マスタ into check boxes and writes them back on OK, and
' lets the user edit the 泳法, 距離 and 種目 master tables in one shared grid. The hint flag is read and
' written through a temporarily swapped PROVIDER string pointing at Data.mdb in the startup
' folder, while the other flags use whatever PROVIDER held when the dialog opened. The combo box
' chooses which table fills dgvEvent, and its text is reused to build table and ID column names.
' Grid row events validate edits, then send INSERT, UPDATE and DELETE statements one row at a
' time, and block changes to rows whose ID falls in a fixed default range.
Option Explicit On

Public Class dlgSetup

    ''' <summary>
    ''' When True, the dialog opens on the event tab instead of the first tab.
    ''' </summary>
    Private StyleFlag As Boolean = False
    ''' <summary>
    ''' Only shown in txtFile; nothing else in this class reads it.
    ''' </summary>
    Private TargetDB As String = ""
    ''' <summary>
    ''' Set once column widths are reset, so that closing with Cancel still reports OK to the
    ''' caller.
    ''' </summary>
    Private ResetFlag As Boolean = False

    Public Sub New(Style As Boolean, DB As String)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        StyleFlag = Style
        TargetDB = DB

    End Sub

    ''' <summary>
    ''' Reads the first row of 設定マスタ twice: first through the current PROVIDER for three flags, then
    ''' through the Data.mdb connection for the hint flag.
    ''' </summary>
    Private Sub dlgSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim dt As DataTable

        dt = GetTableFromSQL("SELECT * FROM 設定マスタ")
        chkLapTime25.Checked = CBool(dt.Rows(0)("ラップタイム25"))
        chkNewRecordSameFlag.Checked = CBool(dt.Rows(0)("同着新記録"))
        chkBackup.Checked = CBool(dt.Rows(0)("バックアップ"))

        ' Keeps the caller's connection string so it can be put back after the Data.mdb read;
        ' skipping the restore would send every later query in the application to Data.mdb.
        Dim connectionString As String = PROVIDER
        PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;" _
                  & "Jet OLEDB:database Password=<DB_PASSWORD>;" _
                  & "Data Source=" & Application.StartupPath & "\Data.mdb"

        dt = GetTableFromSQL("SELECT * FROM 設定マスタ")
        chkHint.Checked = CBool(dt.Rows(0)("ヒント"))
        PROVIDER = connectionString

        txtFile.Text = TargetDB

        ' Selecting tpEvent here raises tcSetup_SelectedIndexChanged, which fills cmbEvent and
        ' loads the grid.
        If StyleFlag = True Then
            tcSetup.SelectedTab = tpEvent
        End If

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Dim SqlText As String

        ' Boolean.ToString gives "True" or "False", which are written into the statement as bare
        ' literals.
        SqlText = "UPDATE 設定マスタ SET "
        SqlText = SqlText & "ラップタイム25 = " & chkLapTime25.Checked.ToString & ", "
        SqlText = SqlText & "同着新記録 = " & chkNewRecordSameFlag.Checked.ToString & ", "
        SqlText = SqlText & "バックアップ = " & chkBackup.Checked.ToString & " "
        UpdateDatabase(SqlText)

        ' Same swap as in Load: the hint flag lives in Data.mdb, and PROVIDER must be restored
        ' before the dialog closes.
        Dim connectionString As String = PROVIDER
        PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;" _
                  & "Jet OLEDB:database Password=<DB_PASSWORD>;" _
                  & "Data Source=" & Application.StartupPath & "\Data.mdb"

        UpdateDatabase("UPDATE 設定マスタ SET ヒント = " & chkHint.Checked.ToString)
        PROVIDER = connectionString

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' After a column-width reset the database has already changed, so the caller is told OK
        ' even when the user cancels.
        If ResetFlag = True Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each of these column helpers shows only the named columns, fixes their width and alignment,
    ''' turns off sorting, and hides every other column, including the ID columns.
    ''' </summary>
    Private Sub SetDataGridViewColumnStyle()

        For Each column As DataGridViewColumn In dgvEvent.Columns
            Select Case column.Name
                Case "泳法"
                    column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.Width = 140
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "団体"
                    column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.Width = 40
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    column.Visible = False
            End Select
        Next column

    End Sub

    Private Sub SetDataGridViewColumnDistance()

        For Each column As DataGridViewColumn In dgvEvent.Columns
            Select Case column.Name
                Case "距離"
                    column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.Width = 60
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    column.Visible = False
            End Select
        Next column

    End Sub

    Private Sub SetDataGridViewColumnEvent()

        For Each column As DataGridViewColumn In dgvEvent.Columns
            Select Case column.Name
                Case "種目"
                    column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.Width = 160
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "泳法"
                    column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.Width = 140
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "距離"
                    column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.Width = 60
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "詳細"
                    column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.Width = 40
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    column.Visible = False
            End Select
        Next column

    End Sub

    ''' <summary>
    ''' Index 1 is taken to be the event tab. Setting SelectedIndex to -1 and then 0 makes sure
    ''' cmbEvent_SelectedIndexChanged runs and reloads the grid, even if item 0 was already
    ''' selected.
    ''' </summary>
    Private Sub tcSetup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcSetup.SelectedIndexChanged
        If tcSetup.SelectedIndex = 1 Then
            cmbEvent.Items.Clear()
            ' The item order must match the index checks in cmbEvent_SelectedIndexChanged, and
            ' each item's text is joined with "ID" and "マスタ" elsewhere to form column and table
            ' names.
            cmbEvent.Items.Add("泳法")
            cmbEvent.Items.Add("距離")
            cmbEvent.Items.Add("種目")
            cmbEvent.SelectedIndex = -1
            cmbEvent.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Clears the data source and columns before rebinding, so that columns from the previous
    ''' table, including the 詳細 button column, do not carry over.
    ''' </summary>
    Private Sub cmbEvent_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEvent.SelectedIndexChanged

        Dim dt As DataTable
        Dim strSql As String

        dgvEvent.DataSource = Nothing
        dgvEvent.Columns.Clear()
        If cmbEvent.SelectedIndex = 0 Then
            dt = GetTableFromSQL("SELECT * FROM 泳法マスタ ORDER BY 泳法ID")
            dgvEvent.DataSource = dt
            SetDataGridViewColumnStyle()
        ElseIf cmbEvent.SelectedIndex = 1 Then
            dt = GetTableFromSQL("SELECT * FROM 距離マスタ ORDER BY 距離")
            dgvEvent.DataSource = dt
            SetDataGridViewColumnDistance()
        ElseIf cmbEvent.SelectedIndex = 2 Then
            Dim btnButton As DataGridViewButtonColumn
            dgvEvent.DataSource = Nothing
            dgvEvent.Columns.Clear()
            ' The LEFT JOINs keep 種目 rows whose 泳法ID or 距離ID has no match; those rows just get
            ' empty 泳法, 団体 or 距離 values.
            strSql = "SELECT S.種目ID, S.種目, S.泳法ID, ST.泳法, ST.団体, S.距離ID, D.距離 FROM ((種目マスタ S LEFT JOIN 泳法マスタ ST ON S.泳法ID = ST.泳法ID) "
            strSql = strSql & "LEFT JOIN 距離マスタ D ON S.距離ID = D.距離ID) ORDER BY S.泳法ID, D.距離, S.種目ID"
            dt = GetTableFromSQL(strSql)
            dgvEvent.DataSource = dt
            dgvEvent.SetDataGridViewComboBoxColumn("泳法ID", "泳法", "SELECT * FROM 泳法マスタ ORDER BY 泳法ID", False)
            dgvEvent.SetDataGridViewComboBoxColumn("距離ID", "距離", "SELECT * FROM 距離マスタ ORDER BY 距離ID", False)
            ' The button column is unbound. UseColumnTextForButtonValue makes every row show the
            ' same caption, 詳細.
            btnButton = New DataGridViewButtonColumn
            btnButton.Name = "詳細"
            btnButton.UseColumnTextForButtonValue = True
            btnButton.Text = btnButton.Name
            dgvEvent.Columns.Add(btnButton)
            SetDataGridViewColumnEvent()
        End If

    End Sub

    ''' <summary>
    ''' Opens the detail dialog only for 詳細 clicks on rows whose 団体 cell shows True. It passes the
    ''' 種目ID value and the displayed 距離 text converted to an integer.
    ''' </summary>
    Private Sub dgvEvent_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEvent.CellContentClick

        Dim column As String = dgvEvent.Columns(e.ColumnIndex).Name

        If column = "詳細" Then
            If Not dgvEvent.Rows(e.RowIndex).Cells("団体").FormattedValue Then
                Return
            End If
            Dim SetupStyleDetail As dlgSetupStyleDetail = New dlgSetupStyleDetail(CInt(dgvEvent.Rows(e.RowIndex).Cells("種目ID").Value), CInt(dgvEvent.Rows(e.RowIndex).Cells("距離").FormattedValue))
            If SetupStyleDetail.ShowDialog = DialogResult.OK Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' A new row gets -1 in its ID column. That value lies outside every default range in
    ''' CheckDefaultData, so new rows stay editable, and -1 also marks the row until RowValidated
    ''' replaces it with the database identity.
    ''' </summary>
    Private Sub dgvEvent_DefaultValuesNeeded(sender As Object, e As DataGridViewRowEventArgs) Handles dgvEvent.DefaultValuesNeeded
        e.Row.Cells(dgvEvent.Columns(0).Name).Value = -1
        If dgvEvent.Columns(0).Name = "泳法ID" Then
            e.Row.Cells("団体").Value = False
        ElseIf dgvEvent.Columns(0).Name = "種目ID" Then
            ' In the 種目 view, a new row starts with 泳法 and 距離 both set to 1.
            e.Row.Cells("泳法").Value = 1
            e.Row.Cells("距離").Value = 1
        End If
    End Sub

    Private Sub dgvEvent_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvEvent.CellBeginEdit

        ' The 種目 name column can be edited even on default rows; every other column is locked for
        ' rows that CheckDefaultData marks as default.
        If dgvEvent.Columns(dgvEvent.CurrentCell.ColumnIndex).Name <> "種目" Then
            If CheckDefaultData() Then
                MessageBox.Show("初期データの編集はできません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only dirty cells are checked. The formatted value is converted with GetDatabaseValue, and
    ''' any non-empty message from CheckError keeps the user in the cell.
    ''' </summary>
    Private Sub dgvEvent_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvEvent.CellValidating
        If Not dgvEvent.IsCurrentCellDirty Then
            Return
        End If

        Dim strNewValue As String
        Dim Message As String

        strNewValue = GetDatabaseValue(e.FormattedValue, dgvEvent.Columns(dgvEvent.CurrentCell.ColumnIndex).Name, False)
        Message = CheckError(dgvEvent.Columns(dgvEvent.CurrentCell.ColumnIndex).Name, strNewValue, False)
        If Message <> "" Then
            MessageBox.Show(Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        Else
        End If

    End Sub

    ''' <summary>
    ''' Rejects an empty name and a duplicate name before RowValidated writes the row to the
    ''' database.
    ''' </summary>
    Private Sub dgvEvent_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvEvent.RowValidating

        If dgvEvent.DataSource Is Nothing Then
            Return
        End If
        If Not dgvEvent.IsCurrentRowDirty Then
            Return
        End If

        Dim dt As DataTable
        Dim strNewValue As String
        Dim strField As String
        Dim Dr() As DataRow

        ' The value column is found by removing "ID" from the first column's name: for example,
        ' 泳法ID gives 泳法 and 距離ID gives 距離.
        strField = dgvEvent.Columns(0).Name.Replace("ID", "")
        If dgvEvent.CurrentRow.Cells(strField).Value Is DBNull.Value Then
            MessageBox.Show(strField & "が入力されていません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If
        If e.Cancel = True Then
            Return
        End If

        dt = CType(dgvEvent.DataSource, DataTable)
        ' Text values are quoted, with single quotes doubled for the filter. 距離 is compared as a
        ' number, so its value goes in unquoted.
        strNewValue = strField & " = '" & dgvEvent.CurrentRow.Cells(strField).Value.ToString.Replace("'", "''") & "'"
        If strField = "距離" Then
            strNewValue = strField & " = " & dgvEvent.CurrentRow.Cells(strField).Value
        End If
        ' The filter leaves out the row being edited. For example, renaming row 3 to X gives 泳法 =
        ' 'X' AND 泳法ID <> 3, so only another row already named X counts. A new row's ID of -1
        ' matches no stored row.
        Dr = dt.Select(strNewValue & " AND " & strField & "ID <> " & dgvEvent.CurrentRow.Cells(strField & "ID").Value)
        If Dr.Length > 0 Then
            MessageBox.Show(dgvEvent.CurrentRow.Cells(strField).Value & "は既に登録があります。" & "（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Runs after a row passes validation. It finds the backing DataRow by the first column's ID
    ''' and chooses between INSERT and UPDATE from its RowState.
    ''' </summary>
    Private Sub dgvEvent_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEvent.RowValidated

        Dim strSql As String
        Dim dt As DataTable
        Dim Dr() As DataRow
        Dim Sqls As List(Of String)

        ' The empty placeholder row at the bottom of the grid is never saved.
        If dgvEvent.CurrentRow.IsNewRow Then
            Return
        End If
        If dgvEvent.CurrentRow.Cells(dgvEvent.Columns(0).Name).Value Is Nothing Then
            Return
        End If

        dt = CType(dgvEvent.DataSource, DataTable)
        Dr = dt.Select(dgvEvent.Columns(0).Name & " = " & dgvEvent.CurrentRow.Cells(dgvEvent.Columns(0).Name).Value)
        ' Unchanged rows are skipped, so moving between rows without editing sends no SQL.
        If Dr(0).RowState = DataRowState.Unchanged Then
            Return
        End If

        If Dr(0).RowState = DataRowState.Added Then
            strSql = ""
            If dgvEvent.Columns(0).Name = "泳法ID" Then
                strSql = "INSERT INTO 泳法マスタ (泳法, 団体) VALUES ('" & Dr(0)("泳法").ToString.Replace("'", "''") & "', " & Dr(0)("団体").ToString & ")"
            ElseIf dgvEvent.Columns(0).Name = "距離ID" Then
                strSql = "INSERT INTO 距離マスタ (距離) VALUES (" & Dr(0)("距離").ToString & ")"
            ElseIf dgvEvent.Columns(0).Name = "種目ID" Then
                strSql = "INSERT INTO 種目マスタ (種目, 泳法ID, 距離ID) VALUES ('" & Dr(0)("種目").ToString.Replace("'", "''") & "', " & Dr(0)("泳法ID").ToString & ", " & Dr(0)("距離ID").ToString & ")"
            End If
            ' Replaces the temporary -1 ID with the identity returned by the insert, so later
            ' updates and deletes of this row point at the stored record.
            Dr(0)(cmbEvent.Text & "ID") = InsertAndGetIdentity(strSql)
        Else
            Sqls = New List(Of String)
            If cmbEvent.Text = "泳法" Then
                Sqls.Add("UPDATE 泳法マスタ SET 泳法 = '" & Dr(0)("泳法").ToString.Replace("'", "''") & "', 団体 = " & Dr(0)("団体").ToString & " WHERE 泳法ID = " & Dr(0)("泳法ID").ToString)
            ElseIf cmbEvent.Text = "距離" Then
                Sqls.Add("UPDATE 距離マスタ SET 距離 = " & Dr(0)("距離").ToString & " WHERE 距離ID = " & Dr(0)("距離ID").ToString)
            ElseIf cmbEvent.Text = "種目" Then
                Sqls.Add("UPDATE 種目マスタ SET 種目 = '" & Dr(0)("種目").ToString.Replace("'", "''") & "', 泳法ID = " & Dr(0)("泳法ID").ToString & ", 距離ID = " & Dr(0)("距離ID").ToString & " WHERE 種目ID = " & Dr(0)("種目ID").ToString)
            End If
            UpdateDatabase(Sqls)
        End If

        ' The grid's 団体 value comes from the join, so after a 種目 row is saved it is refreshed from
        ' the 泳法 combo column's table. The 詳細 button check then follows the row's current 泳法.
        If cmbEvent.Text = "種目" Then
            Dr(0)("団体") = CType(CType(CType(dgvEvent.Columns("泳法"), DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource, DataTable).Select("泳法ID = " & Dr(0)("泳法ID"))(0)("団体")
        End If
        ' Marking the row Unchanged stops the next RowValidated from sending the same INSERT or
        ' UPDATE again.
        Dr(0).AcceptChanges()

    End Sub

    ''' <summary>
    ''' Deletion is refused for default rows, when the user declines the prompt, or when other
    ''' records still refer to the row. Otherwise the DELETE runs right away, before the grid
    ''' removes the row.
    ''' </summary>
    Private Sub dgvEvent_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles dgvEvent.UserDeletingRow

        If CheckDefaultData(e.Row) = True Then
            MessageBox.Show("初期データの編集はできません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Return
        End If

        If MessageBox.Show(e.Row.Cells(dgvEvent.Columns(0).Name.Replace("ID", "")).Value & " を削除しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
            e.Cancel = True
            Return
        End If

        Dim strSql As String = ""
        Dim dt As DataTable
        ' A 種目 is checked against 競技DB. A 泳法 or 距離 is checked against 種目マスタ through its ID column,
        ' for example 距離ID = 5.
        If cmbEvent.Text = "種目" Then
            strSql = "SELECT * FROM 競技DB WHERE 種目ID = " & e.Row.Cells(0).Value
        Else
            strSql = "SELECT * FROM 種目マスタ WHERE " & cmbEvent.Text & "ID = " & e.Row.Cells(0).Value
        End If
        dt = GetTableFromSQL(strSql)
        If dt.Rows.Count <> 0 Then
            If cmbEvent.Text = "種目" Then
                strSql = "実施競技"
            Else
                strSql = "種目"
            End If
            MessageBox.Show(e.Row.Cells(dgvEvent.Columns(0).Name.Replace("ID", "")).Value & "は" & strSql & "に利用されているため削除できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
            Return
        End If

        UpdateDatabase("DELETE FROM " & cmbEvent.Text & "マスタ WHERE " & cmbEvent.Text & "ID = " & e.Row.Cells(cmbEvent.Text & "ID").Value)

    End Sub

    ''' <summary>
    ''' Uses the grid's current row; callers that already hold a row pass it to the overload
    ''' instead.
    ''' </summary>
    Private Function CheckDefaultData() As Boolean
        Return CheckDefaultData(dgvEvent.CurrentRow)
    End Function

    ''' <summary>
    ''' A row counts as default data when its first-cell ID is between 0 and MaxValue inclusive. For
    ''' example, in the 種目 view ID 12 gives True, while ID 30 or a new row's -1 gives False. For any
    ''' other first column, MaxValue stays 0, so only ID 0 matches.
    ''' </summary>
    Private Function CheckDefaultData(row As DataGridViewRow) As Boolean

        Dim MaxValue As Integer = 0

        If dgvEvent.Columns(0).Name = "泳法ID" Then
            MaxValue = 7
        ElseIf dgvEvent.Columns(0).Name = "距離ID" Then
            MaxValue = 7
        ElseIf dgvEvent.Columns(0).Name = "種目ID" Then
            MaxValue = 29
        End If

        Return (row.Cells(0).Value >= 0 AndAlso row.Cells(0).Value <= MaxValue)

    End Function

    ''' <summary>
    ''' The change goes straight to 印刷マスタ for every screen, not only this dialog, and it cannot be
    ''' undone by Cancel.
    ''' </summary>
    Private Sub btnResetColumnWidth_Click(sender As Object, e As EventArgs) Handles btnResetColumnWidth.Click

        Dim strText As String = "すべての画面の列幅を初期状態にリセットします。" & vbNewLine & "よろしいですか？"
        If MessageBox.Show(strText, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
            Return
        End If

        ' Clearing both width columns to NULL is what marks the widths as reset in the database.
        UpdateDatabase("UPDATE 印刷マスタ SET 列幅1 = NULL, 列幅2 = NULL")
        ResetFlag = True

    End Sub

End Class
