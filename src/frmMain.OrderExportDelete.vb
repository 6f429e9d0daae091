' Supports the form's entry-order screen. It builds checkboxes for showing and hiding columns, and
' marks order cells that are slower than the standard record or that exceed the entry limit. It
' writes each club's individual and relay orders to desktop Excel files, and deletes clubs or
' swimmers together with their records. All of it works on the grids dgvOrderGroup (clubs),
' dgvOrderIndividual (swimmers, one integer-named column per event) and dgvOrderTeam (relays),
' plus the DataTables bound behind them.
Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "メニュー"
    ''' <summary>
    ''' Adds the checkboxes to tlpMenuView in on-screen order. For each display position from 0 up,
    ''' the inner loop scans every column for the one at that position. Only columns whose Tag is
    ''' true get a checkbox, so the individual grid's checkboxes come first, then the team grid's,
    ''' then a "show all" box last.
    ''' </summary>
    Private Sub SetmiViewOrder()
        For y = 0 To dgvOrderIndividual.Columns.Count - 1
            For Each c As DataGridViewColumn In dgvOrderIndividual.Columns
                If y = c.DisplayIndex Then
                    If Not c.Tag Then Continue For
                    Dim ch As New CheckBox
                    ch.Text = c.HeaderText
                    ' Stores the grid name and column name joined by a comma, so one shared
                    ' handler serves the checkboxes of both grids.
                    ch.Tag = dgvOrderIndividual.Name & "," & c.Name
                    ch.Checked = c.Visible
                    ch.Dock = DockStyle.Left
                    ch.AutoSize = True
                    ch.AutoEllipsis = True
                    AddHandler ch.CheckedChanged, AddressOf chkView_CheckedChanged
                    tlpMenuView.Controls.Add(ch)
                End If
            Next
        Next
        For y = 0 To dgvOrderTeam.Columns.Count - 1
            For Each c As DataGridViewColumn In dgvOrderTeam.Columns
                If y = c.DisplayIndex Then
                    If Not c.Tag Then Continue For
                    Dim ch As New CheckBox
                    ch.Text = c.HeaderText
                    ch.Tag = dgvOrderTeam.Name & "," & c.Name
                    ch.Checked = c.Visible
                    ch.Dock = DockStyle.Left
                    ch.AutoSize = True
                    ch.AutoEllipsis = True
                    AddHandler ch.CheckedChanged, AddressOf chkView_CheckedChanged
                    tlpMenuView.Controls.Add(ch)
                End If
            Next
        Next
        Dim ch1 As New CheckBox
        ch1.Text = "すべて表示"
        ' A Tag of True sets this box apart from the column boxes, whose Tag is a "grid,column"
        ' string.
        ch1.Tag = True
        ch1.Dock = DockStyle.Left
        ch1.AutoSize = True
        ch1.AutoEllipsis = True
        AddHandler ch1.Click, AddressOf chkViewAll_Click
        tlpMenuView.Controls.Add(ch1)
    End Sub

#End Region

    ''' <summary>
    ''' Re-checks one row and sets ErrorText on it. Each error is cleared before it is tested, so a
    ''' value that has been fixed loses its mark. Records are times, so a larger entry value is
    ''' worse: with a standard of 30.00 and an entry of 31.50, the cell is flagged.
    ''' </summary>
    Private Sub CheckOrderError(dgv As DataGridView, RowIndex As Integer)
        Dim dtStandard As DataTable = dgvOrderStandard.DataSource
        If dgv Is dgvOrderIndividual Then
            Dim count As Integer = 0
            For Each c As DataGridViewColumn In dgv.Columns
                ' Only integer-named columns are events, and the column name is used directly as
                ' the 種目ID in the standard lookup.
                If Not IsInteger(c.Name) Then Continue For
                dgv.Rows(RowIndex).Cells(c.Name).ErrorText = ""
                If dgv.Rows(RowIndex).Cells(c.Name).Value Is DBNull.Value Then Continue For
                ' A swimmer with no class matches standards whose クラスID is null, which is why the
                ' default filter is "IS NULL" rather than "= value".
                Dim strFilter As String = "IS NULL"
                If Not dgv.Rows(RowIndex).Cells("クラスID").Value Is DBNull.Value Then strFilter = "= " & dgv.Rows(RowIndex).Cells("クラスID").Value.ToString
                ' A special qualification other than "OP" replaces the row's own class. Its class
                ' ID is looked up by name among the non-team classes.
                If Not dgv.Rows(RowIndex).Cells("特別資格").Value Is DBNull.Value AndAlso dgv.Rows(RowIndex).Cells("特別資格").Value <> "OP" Then strFilter = "= " & GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE 団体 = FALSE AND クラス = '" & dgv.Rows(RowIndex).Cells("特別資格").Value.ToString.Replace("'", "''") & "'")
                Dim dr() As DataRow = dtStandard.Select("種目ID = " & c.Name & " AND 性別ID = " & dgv.Rows(RowIndex).Cells("性別ID").Value & " AND クラスID " & strFilter)
                ' When no standard row matches, the cell stays unflagged. Only the first matching
                ' row is compared.
                If dr.Length > 0 Then
                    If dr(0)("記録") < dgv.Rows(RowIndex).Cells(c.Name).Value Then
                        dgv.Rows(RowIndex).Cells(c.Name).ErrorText = "標準記録に達していません。"
                    End If
                End If
                ' Counts each event with a non-null entry. Null cells skipped above are not
                ' counted.
                count += 1
            Next
            ' A limit of 0 means no limit. With a limit of 3 and entries in 4 events, the 氏名 cell
            ' is flagged.
            If Not intEntryLimit = 0 AndAlso intEntryLimit < count Then
                dgv.Rows(RowIndex).Cells("氏名").ErrorText = "エントリー制限数をオーバーしています。"
            Else
                dgv.Rows(RowIndex).Cells("氏名").ErrorText = ""
            End If
        Else
            ' The team grid has one row per relay, with its 種目ID and single entry time in cells of
            ' their own. The class filter therefore comes only from クラスID and no special
            ' qualification applies.
            dgv.Rows(RowIndex).Cells("エントリー").ErrorText = ""
            Dim strFilter As String = "IS NULL"
            If Not dgv.Rows(RowIndex).Cells("クラスID").Value Is DBNull.Value Then strFilter = "= " & dgv.Rows(RowIndex).Cells("クラスID").Value.ToString
            Dim dr() As DataRow = dtStandard.Select("種目ID = " & dgv.Rows(RowIndex).Cells("種目ID").Value & " AND 性別ID = " & dgv.Rows(RowIndex).Cells("性別ID").Value & " AND クラスID " & strFilter)
            If dr.Length > 0 Then
                If Not dgv.Rows(RowIndex).Cells("エントリー").Value Is DBNull.Value AndAlso dr(0)("記録") < dgv.Rows(RowIndex).Cells("エントリー").Value Then
                    dgv.Rows(RowIndex).Cells("エントリー").ErrorText = "標準記録に達していません。"
                End If
            End If
        End If
    End Sub
    Private Sub FileExportOrder()
        ' A count of 1 is treated as empty, matching the loops below that skip the new-row
        ' placeholder.
        If dgvOrderGroup.Rows.Count = 1 Then
            MessageBox.Show("エクスポートの対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim strName As New List(Of String)
            For Each r As DataGridViewRow In dgvOrderGroup.Rows
                If r.IsNewRow Then Continue For
                ' One file per club, named from the competition name, the selected view and the
                ' club name. The list index equals the grid row index, which is relied on at the
                ' write step below.
                strName.Add(strFileCompName & " - " & tscbSelectView.Text & "(" & r.Cells("所属").Value.ToString & ").xls")
            Next
            Dim strMsg As String = "以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & vbNewLine
            For Each i In strName
                strMsg &= vbNewLine & i
            Next
            If MessageBox.Show(strMsg, "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Exit Sub
            For Each strFile In strName
                ' One confirmation covers every file. If any file exists, all existing ones are
                ' deleted up front and the scan stops. A delete that fails aborts the whole export
                ' before anything is written.
                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFile) Then
                    If MessageBox.Show("一部またはすべてのファイルが既に存在します。" & vbNewLine & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Exit Sub
                    For Each f In strName
                        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & f) Then
                            Try
                                File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & f)
                            Catch ex As Exception
                                MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End Try
                        End If
                    Next
                    Exit For
                End If
            Next
            ' The menu and view panel stay disabled for the whole run. They are re-enabled on each
            ' exit path below: a FileExport failure, an exception, or success.
            msMenu.Enabled = False
            pnlView0.Enabled = False
            ResettsProgressBar("エクスポート中...", dgvOrderGroup.Rows.Count)
            For Each r As DataGridViewRow In dgvOrderGroup.Rows
                If r.IsNewRow Then Continue For
                ' strName was built in row order while skipping only the new row, which comes
                ' last, so r.Index picks this club's file name.
                Dim strName1 As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strName(r.Index)
                Dim strSQLDML As New List(Of String)
                Dim dtbl As DataTable = DirectCast(dgvOrderIndividual.DataSource, BindingSource).DataSource
                Dim dr() As DataRow = dtbl.Select("所属ID = " & r.Cells("所属ID").Value.ToString)
                Dim strColumns As String = ""
                ' Columns are visited in display order and only visible ones are kept. This makes
                ' the sheet match what the user sees; the INSERT loop below must walk the same
                ' order so values land under the right headers.
                For y = 0 To dgvOrderIndividual.Columns.Count - 1
                    For Each c As DataGridViewColumn In dgvOrderIndividual.Columns
                        If y = c.DisplayIndex Then
                            If Not c.Visible Then Continue For
                            If Not strColumns = "" Then strColumns &= ", "
                            ' Every column is created as text. A period in a header is swapped for
                            ' its full-width form inside the bracketed name.
                            strColumns &= "[" & c.HeaderText.Replace(".", "．") & "] String"
                        End If
                    Next
                Next
                strSQLDML.Add("CREATE TABLE 個人 (" & strColumns & ")")
                ' Removing the type suffix turns the CREATE column list into the column list for
                ' the INSERTs.
                strColumns = strColumns.Replace(" String", "")
                For Each rs As DataRow In dr
                    Dim strValues As String = ""
                    For y = 0 To dgvOrderIndividual.Columns.Count - 1
                        For Each c As DataGridViewColumn In dgvOrderIndividual.Columns
                            If y = c.DisplayIndex Then
                                If Not c.Visible Then Continue For
                                If Not strValues = "" Then strValues &= ", "
                                If IsInteger(c.Name) AndAlso Not rs(c.Name) Is DBNull.Value Then
                                    ' Event times are parsed as Single and written as text with
                                    ' two decimal places.
                                    strValues &= "'" & Single.Parse(rs(c.Name)).ToString("#,#0,00.00") & "'"
                                Else
                                    ' All other values, including null event cells, are written as
                                    ' their string form with single quotes doubled.
                                    strValues &= "'" & rs(c.Name).ToString.Replace("'", "''") & "'"
                                End If
                            End If
                        Next
                    Next
                    strSQLDML.Add("INSERT INTO 個人 (" & strColumns & ") VALUES (" & strValues & ")")
                Next
                ' The relay sheet is produced only while the team panel is visible.
                If Not scOrderView2.Panel2Collapsed Then
                    dtbl = DirectCast(dgvOrderTeam.DataSource, BindingSource).DataSource
                    dr = dtbl.Select("所属ID = " & r.Cells("所属ID").Value.ToString)
                    strColumns = ""
                    ' Unlike the individual sheet, this loop follows collection order.
                    For Each c As DataGridViewColumn In dgvOrderTeam.Columns
                        If Not c.Visible Then Continue For
                        If Not strColumns = "" Then strColumns &= ", "
                        strColumns &= "[" & c.HeaderText.Replace(".", "．") & "] String"
                    Next
                    strSQLDML.Add("CREATE TABLE 団体 (" & strColumns & ")")
                    strColumns = strColumns.Replace(" String", "")
                    For Each rs As DataRow In dr
                        Dim strValues As String = ""
                        For Each c As DataGridViewColumn In dgvOrderTeam.Columns
                            If Not c.Visible Then Continue For
                            If Not strValues = "" Then strValues &= ", "
                            ' Values are read from the DataRow by the grid column's Index. This
                            ' assumes the team grid's columns sit in the same order as the table's
                            ' columns.
                            If c.Name = "エントリー" AndAlso Not rs(c.Index) Is DBNull.Value Then
                                strValues &= "'" & Single.Parse(rs(c.Index)).ToString("#,#0,00.00") & "'"
                            ElseIf IsInteger(c.Name) Then
                                Dim strMember As String = ""
                                If Not rs(c.Name & "ID") Is DBNull.Value Then
                                    Dim dtSub As DataTable = DirectCast(dgvOrderIndividual.DataSource, BindingSource).DataSource
                                    strMember = dtSub.Select("選手ID = " & rs(c.Name & "ID"))(0)("氏名")
                                End If
                                strValues &= "'" & strMember.Replace("'", "''") & "'"
                            Else
                                strValues &= "'" & rs(c.Index).ToString.Replace("'", "''") & "'"
                            End If
                        Next
                        strSQLDML.Add("INSERT INTO 団体 (" & strColumns & ") VALUES (" & strValues & ")")
                    Next
                End If
                ' FileExport receives the DDL/DML list and the target path. A False result stops
                ' the whole export, and files already written for earlier clubs are kept.
                If Not FileExport(strSQLDML, strName1) Then
                    MessageBox.Show("エクスポートに失敗しました。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    msMenu.Enabled = True
                    pnlView0.Enabled = True
                    ResettsProgressBar("", 1)
                    Exit Sub
                End If
                ' Every COM object is held in its own variable so it can be released explicitly.
                ' Excel does not exit until all references from .NET are released.
                Dim appExcel As Excel.Application = Nothing
                Dim wbk As Excel.Workbooks = Nothing
                Dim wbase As Excel.Workbook = Nothing
                Dim wss As Excel.Sheets = Nothing
                Dim wsstarget As Excel.Worksheet = Nothing
                Dim ranges As Excel.Range = Nothing
                Dim range As Object = Nothing
                Try
                    appExcel = New Excel.Application
                    wbk = appExcel.Workbooks
                    wbase = wbk.Open(strName1)
                    wss = wbase.Worksheets
                    ' Sheet 個人 gets the individual grid's widths and any other sheet gets the team
                    ' grid's. The visible-column walk mirrors the order the sheet was written in,
                    ' so colIndex stays aligned with the sheet's columns.
                    For Each wsstarget In wss
                        Dim colIndex As Integer = 1
                        Dim dgv As DataGridViewEX
                        If wsstarget.Name = "個人" Then
                            dgv = dgvOrderIndividual
                        Else
                            dgv = dgvOrderTeam
                        End If
                        ranges = wsstarget.Columns
                        For y = 0 To dgv.Columns.Count - 1
                            ' The 個人 sheet was written in display order, the team sheet in collection order.
                            Dim c As DataGridViewColumn = If(dgv Is dgvOrderIndividual, dgv.GetColumnFromDisplayIndex(y), dgv.Columns(y))
                            If Not c.Visible Then Continue For
                            range = ranges(colIndex, Type.Missing)
                            ' The grid column width is divided by 6 to give the Excel column
                            ' width.
                            range.ColumnWidth = c.Width / 6
                            ' Each range and sheet is released and set to Nothing inside the loop.
                            ' Finally therefore only releases whatever was still held when an
                            ' exception occurred.
                            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(range)
                            range = Nothing
                            colIndex += 1
                        Next
                        System.Runtime.InteropServices.Marshal.FinalReleaseComObject(ranges)
                        ranges = Nothing
                        System.Runtime.InteropServices.Marshal.FinalReleaseComObject(wsstarget)
                        wsstarget = Nothing
                    Next
                    ' Turning off alerts keeps Save from raising Excel prompts, since no user
                    ' interacts with this hidden instance.
                    appExcel.DisplayAlerts = False
                    wbase.Save()
                    tsProgressBar.Value += 1
                    ' Processing pending messages lets the progress bar repaint between files.
                    Application.DoEvents()
                Catch
                    msMenu.Enabled = True
                    pnlView0.Enabled = True
                    ResettsProgressBar("", 1)
                    Throw
                Finally
                    If appExcel IsNot Nothing Then appExcel.Quit()
                    If range IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(range)
                    If ranges IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(ranges)
                    If wsstarget IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(wsstarget)
                    If wss IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(wss)
                    If wbase IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(wbase)
                    If wbk IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(wbk)
                    If appExcel IsNot Nothing Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(appExcel)
                End Try
            Next
            MessageBox.Show("エクスポートが完了しました。", "エクスポート", MessageBoxButtons.OK)
            msMenu.Enabled = True
            pnlView0.Enabled = True
            ResettsProgressBar("", 1)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the user cancels at either prompt and False once the deletion has run. A
    ''' second warning appears only when some record already has a heat assigned (組 not null),
    ''' meaning programmes and rankings exist.
    ''' </summary>
    Private Function DeleteGroup(strGroup As String, intGroupID As Integer) As Boolean
        If MessageBox.Show(strGroup & " を削除しますか？" & vbNewLine & "削除すると、所属する選手もすべて削除されます。", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Return True
        Dim dtbl As DataTable = GetTableFromSQL("SELECT * FROM 記録DB WHERE 組 IS NOT NULL")
        If dtbl.Rows.Count <> 0 Then If MessageBox.Show("実行すると、プログラムや種目別ランキング、結果一覧表からも削除されます。" & vbNewLine & "関連する順位の更新にはランキング作成の再実行が必要です。" & vbNewLine & "本当によろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Return True
        Dim strSQLDML As New List(Of String)
        ' The relay-order delete finds the club's swimmers through 選手マスタ, so it must run before
        ' the swimmers themselves are deleted.
        strSQLDML.Add("DELETE FROM 所属マスタ WHERE 所属ID = " & intGroupID)
        strSQLDML.Add("DELETE FROM 団体オーダーDB WHERE 選手ID IN (SELECT 選手ID FROM 選手マスタ WHERE 所属ID = " & intGroupID & ")")
        strSQLDML.Add("DELETE FROM 選手マスタ WHERE 所属ID = " & intGroupID)
        UpdateDatabase(strSQLDML)
        strSQLDML = New List(Of String)
        ' This runs after the swimmers are deleted so the subquery no longer sees them. It removes
        ' every individual record whose swimmer is gone and every relay record (選手ID holds the
        ' 所属ID) whose club is gone, not only this club's; heat placeholders (競技ID -100) stay.
        strSQLDML.Add("DELETE FROM 記録DB WHERE 選手ID NOT IN (SELECT DISTINCT 選手ID FROM 選手マスタ) AND 競技ID IN (SELECT E.競技ID FROM (競技DB E INNER JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) INNER JOIN 泳法マスタ W ON W.泳法ID = ST.泳法ID WHERE W.団体 = FALSE)")
        strSQLDML.Add("DELETE FROM 記録DB WHERE 選手ID NOT IN (SELECT 所属ID FROM 所属マスタ) AND 競技ID IN (SELECT E.競技ID FROM (競技DB E INNER JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) INNER JOIN 泳法マスタ W ON W.泳法ID = ST.泳法ID WHERE W.団体 = TRUE)")
        UpdateDatabase(strSQLDML)
        Return False
    End Function
    ''' <summary>
    ''' Returns True if the user cancels and False after deleting. Only the swimmer's
    ''' individual-stroke records are removed, and relay records stay. Any relay-order rows naming
    ''' the swimmer are deleted.
    ''' </summary>
    Private Function DeleteIndividual(strMember As String, intMemberID As Integer) As Boolean
        Dim dtbl As DataTable = GetTableFromSQL("SELECT * FROM 記録DB WHERE 組 IS NOT NULL")
        Dim strMsg As String = ""
        If dtbl.Rows.Count <> 0 Then strMsg = vbNewLine & vbNewLine & "実行すると、プログラムや種目別ランキング、結果一覧表からも削除されます。" & vbNewLine & "関連する順位の更新にはランキング作成の再実行が必要です。"
        If MessageBox.Show(strMember & " を削除しますか？" & strMsg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Return True
        Dim strSQLDML As New List(Of String)
        strSQLDML.Add("DELETE FROM 選手マスタ WHERE 選手ID = " & intMemberID)
        strSQLDML.Add("DELETE FROM 記録DB WHERE 選手ID = " & intMemberID & " AND 競技ID IN (SELECT E.競技ID FROM (競技DB E INNER JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) INNER JOIN 泳法マスタ W ON W.泳法ID = ST.泳法ID WHERE W.団体 = FALSE)")
        strSQLDML.Add("DELETE FROM 団体オーダーDB WHERE 選手ID = " & intMemberID)
        UpdateDatabase(strSQLDML)
        ' Clears the swimmer from every relay-leg cell in the grid. A leg column is one whose
        ' header, with "ID" removed, is an integer. This keeps the grid in line with the rows just
        ' deleted from 団体オーダーDB.
        For Each r As DataGridViewRow In dgvOrderTeam.Rows
            For i = 0 To dgvOrderTeam.Columns.Count - 1
                If Not IsInteger(dgvOrderTeam.Columns(i).HeaderText.Replace("ID", "")) Then Continue For
                If r.Cells(i).Value Is DBNull.Value Then Continue For
                If r.Cells(i).Value = intMemberID Then r.Cells(i).Value = DBNull.Value
            Next
        Next
        ' Rebinds every leg combo box to a fresh list of the current club's swimmers, sorted by
        ' ﾌﾘｶﾞﾅ, so the deleted swimmer can no longer be picked.
        dtbl = GetTableFromSQL("SELECT * FROM 選手マスタ WHERE 所属ID = " & dgvOrderGroup.CurrentRow.Cells("所属ID").Value.ToString & " ORDER BY ﾌﾘｶﾞﾅ")
        For Each c As DataGridViewColumn In dgvOrderTeam.Columns
            If IsInteger(c.Name) Then DirectCast(c, DataGridViewComboBoxColumn).DataSource = dtbl
        Next
        Dim dr1 As DataRow = DirectCast(dgvOrderGroup.CurrentRow.DataBoundItem, DataRowView).Row
        ' The grid still shows the deleted swimmer plus the new-row placeholder, so both are
        ' subtracted. For example, 6 rows gives 4 swimmers.
        dr1("人数") = dgvOrderIndividual.Rows.Count - 1 - 1
        ' Accepting the change keeps the edited count from being seen as a pending modification of
        ' the club row.
        dr1.AcceptChanges()
        ResetView1()
        ResetView2()
        ResetView6()
        ResetView9()
        ResetView10()
        Return False
    End Function
End Class
