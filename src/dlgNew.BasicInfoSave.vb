' Drives the first page of the new-race dialog, where the race details, the lanes and the
' individual and team class lists are entered. SetNewRace1 fills the controls and grids from the
' database that PROVIDER points to, and makes them editable only when _Enabled is true. The grid
' event handlers trim, validate and confirm class edits. btnNext1_Click runs CheckData1 and then
' SaveData1 before switching to the second panel. SaveData1 turns the edited DataTables into SQL
' statements for UpdateDatabase, except for new class rows, which are inserted at once to get
' their IDs.
Partial Public Class dlgNew
    Inherits System.Windows.Forms.Form

    ' クラス用DataGrid初期値設定
    Private Sub dgvClass_DefaultValuesNeeded(sender As Object, e As DataGridViewRowEventArgs) Handles dgvClass1Individual.DefaultValuesNeeded, dgvClass1Team.DefaultValuesNeeded
        ' クラスIDの初期値
        e.Row.Cells("クラスID").Value = -1
        ' 団体のデフォルト値
        e.Row.Cells("団体").Value = (e.Row.DataGridView Is dgvClass1Team)
    End Sub

    ' クラス用DataGrid半角スペース削除
    Private Sub dgvClass1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgvClass1Individual.CellParsing, dgvClass1Team.CellParsing
        ' Trimming here means that stored class names never keep leading or trailing spaces, so
        ' CheckData1 compares trimmed names. Setting ParsingApplied stops the grid from running
        ' its own conversion on the value.
        Dim dgv As DataGridView = CType(sender, DataGridView)

        ' フォーマット前のデータを取得してスペースを消す。
        e.Value = e.Value.ToString().Trim()

        ' 解析済みのデータであることを示す
        e.ParsingApplied = True
    End Sub

    ' クラス用DataGrid入力チェック
    Private Sub dgvClass1_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvClass1Individual.CellValidating, dgvClass1Team.CellValidating
        Dim dgv As DataGridView = CType(sender, DataGridView)
        ' The new-row placeholder and rows the user has not changed are skipped, so just moving
        ' focus through the grid never raises an error.
        If dgv.Rows(e.RowIndex).IsNewRow Then Return
        If Not dgv.IsCurrentRowDirty Then Return

        ' Setting Cancel keeps focus in the cell until the value passes or the user presses Esc.
        ' Blank and comma-containing values are both rejected.
        If e.FormattedValue.ToString().Trim() = "" Then
            MessageBox.Show("クラス名を入力してください。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf e.FormattedValue.ToString().Contains(",") Then
            MessageBox.Show("クラス名にカンマ(,)は入力できません。（ESCキーでキャンセル）", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If
    End Sub

    ' クラス用DataGrid削除確認
    Private Sub dgvClass1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles dgvClass1Individual.UserDeletingRow, dgvClass1Team.UserDeletingRow
        ' Choosing OK lets the grid remove the row, which leaves it marked Deleted in the bound
        ' DataTable. SaveData1 later turns that mark into DELETE statements.
        If MessageBox.Show("削除しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
            e.Cancel = True
        Else

        End If
    End Sub

    ' 次へ
    Private Sub btnNext1_Click(sender As Object, e As EventArgs) Handles btnNext1.Click
        ' Validation always runs first, but saving happens only in editable mode. In read-only
        ' mode the dialog moves straight to the second panel.
        If Not CheckData1() Then Exit Sub
        If _Enabled Then
            If Not SaveData1() Then Exit Sub
        End If

        pnlNewRace1.Visible = False
        pnlNewRace2.Visible = True

        SetNewRace2()
    End Sub

    ' メール送信ボタン処理
    Private Sub linkNewPanelInfo1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkNewPanelInfo1.LinkClicked
        linkNewPanelInfo1.LinkVisited = True

        ' The link text is used as the address, with a subject built from the product name and an
        ' empty body. Process.Start passes the mailto URI to the system's default mail handler.
        Dim subject As String = My.Application.Info.ProductName & " テクニック"
        Dim body As String = ""
        Process.Start("mailto:" & linkNewPanelInfo1.Text & "?subject=" & subject & "&body=" & body)
    End Sub

    ' クラスサンプルをインポート
    Private Sub btnClassSample_Click(sender As Object, e As EventArgs) Handles btnClassSample.Click
        Dim dialog As New dlgClassSample
        If dialog.ShowDialog() = DialogResult.OK Then
            ' Both grids are unbound and their columns removed, so the columns are generated again
            ' from the fresh tables before SetDataGridViewColumnClass1 styles them.
            dgvClass1Individual.DataSource = Nothing
            dgvClass1Individual.Columns.Clear()
            dgvClass1Team.DataSource = Nothing
            dgvClass1Team.Columns.Clear()

            ' Once the dialog returns OK, クラスマスタ is read again, and its current contents replace
            ' any unsaved edits in the grids.
            Dim dt As DataTable = GetTableFromSQL("SELECT * FROM クラスマスタ WHERE 団体 = FALSE ORDER BY クラスID")
            dgvClass1Individual.DataSource = dt
            dt = GetTableFromSQL("SELECT * FROM クラスマスタ WHERE 団体 = TRUE ORDER BY クラスID")
            dgvClass1Team.DataSource = dt

            SetDataGridViewColumnClass1()
            dgvClass1Individual.CurrentCell = Nothing
            dgvClass1Team.CurrentCell = Nothing
        End If
    End Sub

    ' 新規大会１の初期設定
    Private Sub SetNewRace1()
        ' Items and bindings are cleared first so that a repeated call does not duplicate combo
        ' entries or leave stale grid columns.
        cmbRaceLimit.Items.Clear()
        cmbRank.Items.Clear()
        dgvLane.DataSource = Nothing
        dgvLane.Columns.Clear()
        dgvClass1Individual.DataSource = Nothing
        dgvClass1Individual.Columns.Clear()
        dgvClass1Team.DataSource = Nothing
        dgvClass1Team.Columns.Clear()

        If _Enabled Then
            ' 大会名が設定されてない場合
            If cmbRaceName.Items.Count = 0 Then
                Dim filePath() As String
                ' Every .mdb under DATABASE_PATH, including subfolders, except DB_FILE becomes a
                ' race-name suggestion. This scan runs only while the name list is empty.
                filePath = System.IO.Directory.GetFiles(DATABASE_PATH, "*.mdb", System.IO.SearchOption.AllDirectories)
                For Each file As String In filePath
                    ' NewData.mdbはスルー
                    If System.IO.Path.GetFileName(file) = DB_FILE Then
                        Continue For
                    End If

                    cmbRaceName.Items.Add(System.IO.Path.GetFileName(file).Replace(".mdb", ""))

                    ' 会場を追加
                    PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:database Password=YOUR_DB_PASSWORD;Data Source=" & file
                    ' GetValuefromSQL reads through the shared PROVIDER, so this queries the file
                    ' just assigned. Empty places and places already listed are not added.
                    Dim place As String = GetValuefromSQL("SELECT 会場 FROM 大会マスタ").ToString()
                    If place <> "" AndAlso Not cmbRacePlace.Items.Contains(place) Then
                        cmbRacePlace.Items.Add(place)
                    End If
                Next
            End If
            ' PROVIDER is pointed back at the working file before any further query. Without this,
            ' the reads below would go to the last race file scanned. In read-only mode PROVIDER
            ' is left unchanged.
            PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:database Password=YOUR_DB_PASSWORD;Data Source=" & DATABASE_PATH & "\" & DB_FILE
        End If

        ' 水路
        Dim dt As DataTable = GetTableFromSQL("SELECT * FROM 水路マスタ ORDER BY 水路ID")
        cmbRaceLaneType.ValueMember = "水路ID"
        cmbRaceLaneType.DisplayMember = "水路"
        cmbRaceLaneType.DataSource = dt

        ' 制約
        For limit As Integer = 0 To 9
            ' The index equals the event limit: index 0 means no limit, and index n means n
            ' events. That is why 制限 is assigned straight to SelectedIndex below and why SaveData1
            ' stores SelectedIndex.
            If limit = 0 Then
                cmbRaceLimit.Items.Add("制限なし")
            Else
                cmbRaceLimit.Items.Add(limit.ToString() & "種目")
            End If
        Next

        ' ランク
        cmbRank.Items.Add("公益財団法人日本水泳連盟")
        cmbRank.Items.Add("一般社団法人日本スイミングクラブ協会")

        dt = GetTableFromSQL("SELECT * FROM 大会マスタ")
        ' An empty 大会マスタ means a new race, so the name and place are blanked and all three dates
        ' are set to today at midnight. Otherwise only the first row is used.
        If dt.Rows.Count = 0 Then
            cmbRaceName.Text = ""
            Dim d As Date = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0, 0)
            dtpRaceDate1.Value = d
            dtpRaceDate2.Value = d
            dtpBaseDate.Value = d
            cmbRacePlace.Text = ""
            cmbRaceLaneType.SelectedIndex = 0
            cmbRaceLimit.SelectedIndex = 0
        Else
            cmbRaceName.Text = CType(dt.Rows(0)("大会"), String)
            dtpRaceDate1.Value = CType(dt.Rows(0)("日付1"), Date)
            dtpRaceDate2.Value = CType(dt.Rows(0)("日付2"), Date)
            dtpBaseDate.Value = CType(dt.Rows(0)("基準日"), Date)
            cmbRacePlace.Text = CType(dt.Rows(0)("会場"), String)
            cmbRaceLaneType.SelectedValue = dt.Rows(0)("水路ID")
            cmbRaceLimit.SelectedIndex = CType(dt.Rows(0)("制限"), Integer)
        End If

        dt = GetTableFromSQL("SELECT * FROM 資格級DB")
        ' The choice of rank body depends on the first row of 資格級DB: a クラス value of "-" selects
        ' index 1, and anything else selects index 0. The table must therefore hold at least one
        ' row.
        If dt.Rows(0)("クラス") <> "-" Then
            cmbRank.SelectedIndex = 0
        Else
            cmbRank.SelectedIndex = 1
        End If

        ' レーンマスタ is pivoted into a single-row table with one Boolean column per lane, named after
        ' its レーン value. For example, lanes 1–3 become columns "1", "2" and "3", holding each
        ' lane's 利用 flag. SaveData1 reverses this pivot.
        Dim dtLane As DataTable = GetTableFromSQL("SELECT * FROM レーンマスタ")
        dt = New DataTable

        Dim dr As DataRow
        ' カラム名セット
        For Each dr In dtLane.Rows
            dt.Columns.Add(CType(dr("レーン"), String), GetType(Boolean))
        Next

        ' データセット
        Dim data As DataRow = dt.NewRow()
        For Each dr In dtLane.Rows
            data(dr("レーン").ToString()) = dr("利用")
        Next
        dt.Rows.Add(data)

        dgvLane.DataSource = dt
        SetDataGridViewColumnLane()

        dt = GetTableFromSQL("SELECT * FROM クラスマスタ WHERE 団体 = FALSE ORDER BY クラスID")
        dgvClass1Individual.DataSource = dt
        dt = GetTableFromSQL("SELECT * FROM クラスマスタ WHERE 団体 = TRUE ORDER BY クラスID")
        dgvClass1Team.DataSource = dt
        SetDataGridViewColumnClass1()
        ' Clearing CurrentCell leaves no cell selected when the page first appears.
        dgvLane.CurrentCell = Nothing
        dgvClass1Individual.CurrentCell = Nothing
        dgvClass1Team.CurrentCell = Nothing

        ' _Enabled is the single switch for whether this page can be edited. Read-only mode still
        ' shows all loaded values.
        cmbRaceName.Enabled = _Enabled
        dtpRaceDate1.Enabled = _Enabled
        dtpRaceDate2.Enabled = _Enabled
        dtpBaseDate.Enabled = _Enabled
        cmbRacePlace.Enabled = _Enabled
        cmbRaceLaneType.Enabled = _Enabled
        cmbRaceLimit.Enabled = _Enabled
        cmbRank.Enabled = _Enabled
        dgvLane.ReadOnly = Not _Enabled
        btnLaneAdd.Enabled = _Enabled
        btnLaneDelete.Enabled = _Enabled
        dgvClass1Individual.ReadOnly = Not _Enabled
        dgvClass1Team.ReadOnly = Not _Enabled
        btnClassSample.Enabled = _Enabled
    End Sub

    ' レーン表示順を取得
    Private Function GetLaneNo(maxLane As Integer, targetLane As Integer) As Integer
        ' The loop starts at the middle lane, which is the lower middle for an even count, and
        ' alternates outward (+1, −2, +3, …) until it reaches targetLane. It returns how many
        ' steps that took, starting from 1. For maxLane 8 the visiting order is 4,5,3,6,2,7,1,8,
        ' so lane 4 returns 1, lane 3 returns 3 and lane 8 returns 8. For maxLane 7 the order
        ' begins at 4.
        Dim lane As Integer = CInt(maxLane \ 2) + 1
        If maxLane Mod 2 = 0 Then
            lane = CInt(maxLane \ 2)
        End If
        Dim i As Integer = 1
        Do While lane <> targetLane
            Dim p As Integer = 1
            If i Mod 2 = 0 Then
                p = -1
            End If
            lane = lane + i * p
            i = i + 1
        Loop
        Return i
    End Function

    ' 列幅調整
    Private Sub SetDataGridViewColumnLane()
        ' Every lane column gets a fixed width of 40 pixels and centred content, and sorting is
        ' disabled so the lane order stays as loaded.
        For Each col As DataGridViewColumn In dgvLane.Columns
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.Width = 40
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' In both grids only the クラス column is shown, filling the width with a header that says
    ''' whether the list is individual or team. クラスID, 団体 and any other columns stay bound but
    ''' hidden.
    ''' </summary>
    Private Sub SetDataGridViewColumnClass1()
        For Each col As DataGridViewColumn In dgvClass1Individual.Columns
            Select Case col.Name
                Case "クラス"
                    col.HeaderText = "個人"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    col.Visible = False
            End Select
        Next
        For Each col As DataGridViewColumn In dgvClass1Team.Columns
            Select Case col.Name
                Case "クラス"
                    col.HeaderText = "団体"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    col.Visible = False
            End Select
        Next
    End Sub

    ' 入力チェック
    Private Function CheckData1() As Boolean
        ' In read-only mode nothing is checked, because SaveData1 writes nothing either.
        If Not _Enabled Then
            Return True
        End If

        If cmbRaceName.Text = "" Then
            MessageBox.Show("大会名が入力されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If cmbRacePlace.Text = "" Then
            MessageBox.Show("会場が入力設定されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' The race name later becomes a file name, DATABASE_PATH\name.mdb. An existing file
        ' therefore blocks the name, and characters that Windows forbids in file names are
        ' rejected below.
        If IO.File.Exists(DATABASE_PATH & "\" & cmbRaceName.Text & ".mdb") Then
            MessageBox.Show(cmbRaceName.Text & " という大会名は既に存在します。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        If cmbRaceName.Text.Contains("\") Or cmbRaceName.Text.Contains("/") Or
            cmbRaceName.Text.Contains(":") Or cmbRaceName.Text.Contains("*") Or
            cmbRaceName.Text.Contains("?") Or cmbRaceName.Text.Contains("""") Or
            cmbRaceName.Text.Contains("<") Or cmbRaceName.Text.Contains(">") Or
            cmbRaceName.Text.Contains("|") Then

            MessageBox.Show("大会名に以下の文字は利用できません。" & vbCrLf & "\ / : * ? "" <  > |", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' dt.Select uses the default row state, which leaves deleted rows out, so a count above 1
        ' means another live row has the same name. Single quotes are doubled to escape them
        ' inside the filter literal.
        Dim dt As DataTable = dgvClass1Individual.DataSource
        For Each row As DataRow In dt.Rows
            If row.RowState = DataRowState.Deleted Then
                Continue For
            End If
            If dt.Select("クラス = '" & row("クラス").ToString().Replace("'", "''") & "'").Length > 1 Then
                MessageBox.Show("個人競技のクラス名が重複しています。" & vbCrLf & vbCrLf & row("クラス"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next

        dt = dgvClass1Team.DataSource
        For Each row As DataRow In dt.Rows
            If row.RowState = DataRowState.Deleted Then
                Continue For
            End If
            If dt.Select("クラス = '" & row("クラス").ToString().Replace("'", "''") & "'").Length > 1 Then
                MessageBox.Show("団体競技のクラス名が重複しています。" & vbCrLf & vbCrLf & row("クラス"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next

        Return True
    End Function

    ' データ更新
    Private Function SaveData1() As Boolean
        ' In read-only mode this reports success without touching the database.
        If Not _Enabled Then
            Return True
        End If

        ' The statements are collected and applied together by UpdateDatabase at the end. evtDt
        ' caches 開催種目DB; it is loaded at most once and shared by both class loops, so changes made
        ' for an earlier deletion are seen by later ones.
        Dim sql As New List(Of String)
        Dim evtDt As DataTable = Nothing
        ' 大会マスタ is replaced entirely by one row. Dates are written as yyyy/MM/dd inside #
        ' delimiters, which is the date-literal form the database expects. The row also records
        ' GetID("A") and the running application version.
        sql.Add("DELETE FROM 大会マスタ")
        Dim str As String
        str = "INSERT INTO 大会マスタ (大会, 日付1, 日付2, 基準日, 会場, 水路ID, 制限, ライセンスID, バージョン) VALUES ('"
        str = str & cmbRaceName.Text.Replace("'", "''") & "', #" & dtpRaceDate1.Value.ToString("yyyy/MM/dd") & "#, #"
        str = str & dtpRaceDate2.Value.ToString("yyyy/MM/dd") & "#, #" & dtpBaseDate.Value.ToString("yyyy/MM/dd") & "#, '" & cmbRacePlace.Text.Replace("'", "''") & "', "
        str = str & cmbRaceLaneType.SelectedValue & ", " & cmbRaceLimit.SelectedIndex & ", '" & GetID("A") & "', '" & My.Application.Info.Version.ToString() & "')"
        sql.Add(str)

        ' Program-number dates that now fall outside the range from date 1 to date 2 are moved to
        ' date 1.
        sql.Add("UPDATE プログラムNOマスタ SET 日付 = #" & dtpRaceDate1.Value.ToString("yyyy/MM/dd") & "# WHERE 日付 < #" & dtpRaceDate1.Value.ToString("yyyy/MM/dd") & "# OR 日付 > #" & dtpRaceDate2.Value.ToString("yyyy/MM/dd") & "#")

        ' The lane table is rebuilt from the pivoted grid: each column name is a lane number, and
        ' row 0 holds its 利用 value.
        sql.Add("DELETE FROM レーンマスタ")
        Dim tmpDt As DataTable = dgvLane.DataSource
        For Each col As DataColumn In tmpDt.Columns
            sql.Add("INSERT INTO レーンマスタ (レーン, 利用) VALUES (" & col.ColumnName & ", " & tmpDt.Rows(0)(col.ColumnName) & ")")
        Next

        tmpDt = dgvClass1Individual.DataSource
        For Each row As DataRow In tmpDt.Rows
            ' Added rows are inserted immediately rather than through the batch, so the new
            ' identity can be written into クラスID. AcceptChanges marks the row Unchanged so it is
            ' not handled again. These inserts are committed before the batch runs.
            If row.RowState = DataRowState.Added Then
                row("クラスID") = InsertAndGetIdentity("INSERT INTO クラスマスタ (クラス, 団体) VALUES ('" & row("クラス").ToString().Replace("'", "''") & "', FALSE)")
                row.AcceptChanges()
            ElseIf row.RowState = DataRowState.Deleted Then
                sql.Add("DELETE FROM クラスマスタ WHERE クラスID = " & row("クラスID", DataRowVersion.Original))
                sql.Add("DELETE FROM クラスDB WHERE クラスID = " & row("クラスID", DataRowVersion.Original))

                If evtDt Is Nothing Then evtDt = GetTableFromSQL("SELECT * FROM 開催種目DB")
                Dim tmp As DataTable = evtDt
                Dim newClass As String = ""
                For Each tmpRow As DataRow In tmp.Rows
                    Dim tmpA() As String = tmpRow("クラス").ToString().Split(",")
                    If tmpA.Contains(CStr(row("クラスID", DataRowVersion.Original))) Then
                        newClass = ""
                        For Each tmpCls As String In tmpA
                            If tmpCls = row("クラスID", DataRowVersion.Original).ToString() Then
                                Continue For
                            End If
                            If newClass <> "" Then
                                newClass = newClass & ","
                            End If
                            newClass = newClass & tmpCls
                        Next
                        sql.Add("UPDATE 開催種目DB SET クラス = '" & newClass & "' WHERE 開催種目ID = " & tmpRow("開催種目ID"))
                        tmpRow("クラス") = newClass
                    End If
                Next

                sql.Add("DELETE FROM 競技DB WHERE クラスID = " & row("クラスID", DataRowVersion.Original))
            ElseIf row.RowState = DataRowState.Modified Then
                sql.Add("UPDATE クラスマスタ SET クラス = '" & row("クラス").ToString().Replace("'", "''") & "' WHERE クラスID = " & row("クラスID"))
            End If
        Next
        ' The team grid goes through the same steps as the individual grid, except that new rows
        ' are inserted with 団体 = TRUE.
        tmpDt = dgvClass1Team.DataSource
        For Each row As DataRow In tmpDt.Rows
            If row.RowState = DataRowState.Added Then
                row("クラスID") = InsertAndGetIdentity("INSERT INTO クラスマスタ (クラス, 団体) VALUES ('" & row("クラス").ToString().Replace("'", "''") & "', TRUE)")
                row.AcceptChanges()
            ElseIf row.RowState = DataRowState.Deleted Then
                sql.Add("DELETE FROM クラスマスタ WHERE クラスID = " & row("クラスID", DataRowVersion.Original))
                sql.Add("DELETE FROM クラスDB WHERE クラスID = " & row("クラスID", DataRowVersion.Original))

                If evtDt Is Nothing Then evtDt = GetTableFromSQL("SELECT * FROM 開催種目DB")
                Dim tmp As DataTable = evtDt
                Dim newClass As String = ""
                For Each tmpRow As DataRow In tmp.Rows
                    Dim tmpA() As String = tmpRow("クラス").ToString().Split(",")
                    If tmpA.Contains(CStr(row("クラスID", DataRowVersion.Original))) Then
                        newClass = ""
                        For Each tmpCls As String In tmpA
                            If tmpCls = row("クラスID", DataRowVersion.Original).ToString() Then
                                Continue For
                            End If
                            If newClass <> "" Then
                                newClass = newClass & ","
                            End If
                            newClass = newClass & tmpCls
                        Next
                        sql.Add("UPDATE 開催種目DB SET クラス = '" & newClass & "' WHERE 開催種目ID = " & tmpRow("開催種目ID"))
                        tmpRow("クラス") = newClass
                    End If
                Next

                sql.Add("DELETE FROM 競技DB WHERE クラスID = " & row("クラスID", DataRowVersion.Original))
            ElseIf row.RowState = DataRowState.Modified Then
                sql.Add("UPDATE クラスマスタ SET クラス = '" & row("クラス").ToString().Replace("'", "''") & "' WHERE クラスID = " & row("クラスID"))
            End If
        Next
        ' If the batch fails, the row states are left as they are, so a retry builds the same
        ' statements again. After success, AcceptChanges clears the Deleted and Modified marks in
        ' both tables; tmpDt is the team table at this point.
        If Not UpdateDatabase(sql) Then Return False
        CType(dgvClass1Individual.DataSource, DataTable).AcceptChanges()
        tmpDt.AcceptChanges()

        Return True
    End Function

    ' データベース最適化
    Private Sub OptimizeMDB()
        Try
            ' The file PROVIDER currently points to is compacted into New_ + DB_FILE, which then
            ' replaces DB_FILE. This assumes PROVIDER is connected to DB_FILE.
            Dim oldDBPath As String = PROVIDER
            Dim newDBPath As String = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:database Password=YOUR_DB_PASSWORD;Data Source=" & DATABASE_PATH & "\" & "New_" & DB_FILE

            ' ファイルが存在している場合
            If IO.File.Exists(DATABASE_PATH & "\" & "New_" & DB_FILE) Then
                ' CompactDatabase needs a destination that does not exist yet, so any leftover
                ' copy from an earlier run is deleted first.
                System.IO.File.Delete(DATABASE_PATH & "\" & "New_" & DB_FILE)
            End If

            ' MDBを最適化し、(接続文字)アクセス先、格納先
            Dim jro As JRO.JetEngine
            jro = New JRO.JetEngine()
            jro.CompactDatabase(oldDBPath, newDBPath)

            ' JRO領域を開放する
            jro = Nothing

            ' The overwrite flag lets the compacted copy replace the working file in one move.
            My.Computer.FileSystem.MoveFile(DATABASE_PATH & "\" & "New_" & DB_FILE, DATABASE_PATH & "\" & DB_FILE, True)
        Catch ex As Exception
            ' Throw without an argument rethrows the exception with its original stack trace to
            ' the caller.
            Throw
        End Try
    End Sub
End Class
