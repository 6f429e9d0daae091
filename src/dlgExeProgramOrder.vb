' A modal dialog that lets the user tick programs in a grid and then tidies the 記録DB rows for
' them. On load, each program is listed with its box pre-ticked when 競技DB has entries for it with
' レースID 1 or 2, and a header checkbox sets every row at once. On OK, the user confirms if records
' or ranks already exist, a backup is made and its result kept in Tag, rows with 選手ID -100 are
' deleted for ticked programs, and their heats are renumbered from 1. Any program left with no
' rows gets one -100 row.
Imports System.Windows.Forms
Public Class dlgExeProgramOrder
    ''' <summary>
    ''' Cleared while the header checkbox writes every row, and first set only once loading has
    ''' finished.
    ''' </summary>
    Dim UpdateFlag As Boolean = False

    'ウィンドウの移動を禁止
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_SYSCOMMAND As Integer = &H112
        Const SC_MOVE As Long = &HF010L
        ' The low four bits of wParam are used by Windows itself, so they are masked off before
        ' comparing; returning early swallows the Move command, so neither dragging nor the system
        ' menu can move the dialog.
        If m.Msg = WM_SYSCOMMAND AndAlso (m.WParam.ToInt64() And &HFFF0L) = SC_MOVE Then Return
        MyBase.WndProc(m)
    End Sub

    Private Sub dlgExeProgramOrder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim SQL As String, dt As DataTable
        ' The subquery groups by プログラムNO, so the left join matches at most once and each program
        ' appears in exactly one grid row.
        SQL = "SELECT IIF(E.プログラムNO IS NULL, FALSE, TRUE) AS C, P.プログラムNO, P.プログラム FROM プログラムNOマスタ P "
        SQL += "LEFT JOIN (SELECT プログラムNO FROM 競技DB WHERE レースID IN (1, 2) GROUP BY プログラムNO) E ON E.プログラムNO = P.プログラムNO "
        SQL += "ORDER BY P.プログラムNO "

        dt = GetTableFromSQL(SQL)
        dgvExeProgramOrder.DataSource = dt
        Dim col As New DataGridViewCheckBoxColumn
        dgvExeProgramOrder.SetDataGridViewCustomColumn(col, "C")
        SetDataGridViewColumnExeProgramOrder()
        'チェックボックスヘッダの設定
        Dim ch As CheckBox = dgvExeProgramOrder.SetHeaderCheckBox("C")
        AddHandler ch.CheckedChanged, AddressOf dgvExeProgramOrderCheckBox_CheckedChanged
        ' Set only after the data, the column setup and the header handler are all in place.
        UpdateFlag = True
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Dim dt As DataTable, SQL As String, su As New List(Of String)
        ' Any stored record or rank triggers the prompt; Cancel exits before the backup, so
        ' nothing is changed.
        dt = GetTableFromSQL("SELECT * FROM 記録DB WHERE 記録 IS NOT NULL OR 順位 IS NOT NULL")
        If dt.Rows.Count <> 0 Then
            If MessageBox.Show("既に記録の入力またはランキングデータが存在します。" & vbCrLf & "本当に実行してよろしいですか？", "プログラム整理", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
        'バックアップ
        Me.Tag = CreateBackup(True)

        'プログラムから泳者の存在しない組を削除
        SQL = ""
        Dim Row As DataGridViewRow
        ' FormattedValue gives the Boolean shown in the box; ticked programs 3 and 7 build " AND
        ' プログラムNO IN (3, 7)".
        For Each Row In dgvExeProgramOrder.Rows
            If Row.Cells("C").FormattedValue Then
                If SQL <> "" Then SQL += ", "
                SQL &= Row.Cells("プログラムNO").Value 'プログラムNOをつなげてNOリストを作成
            End If
        Next
        ' With nothing ticked, no data changes, but the backup is still made and the dialog still
        ' returns OK.
        If SQL <> "" Then
            SQL = " AND プログラムNO IN (" & SQL & ")"
            su.Add("DELETE FROM 記録DB WHERE 選手ID = " & -100 & SQL)
            ' The delete is sent on its own first, so the query below reads only the rows that
            ' remain.
            UpdateDatabase(su)
            su = New List(Of String)
            'プログラムの組を整理
            dt = GetTableFromSQL("SELECT 記録ID, 選手ID, プログラムNO, 組, レーン FROM 記録DB ORDER BY プログラムNO, 組, レーン")
            Dim ary() As DataRow, Kumi As Integer, KumiNew As Integer
            For i As Integer = 1 To dgvExeProgramOrder.Rows.Count
                If Not dgvExeProgramOrder.Rows(i - 1).Cells("C").FormattedValue Then Continue For
                ary = dt.Select("プログラムNO = " & dgvExeProgramOrder.Rows(i - 1).Cells("プログラムNO").Value)
                ' Rows arrive ordered by 組 and Kumi starts at -1, so the first row always opens
                ' heat 1 and each change of 組 opens the next one: heats 2, 2, 5 become 1, 1, 2.
                Kumi = -1 : KumiNew = 0
                For j As Integer = 0 To ary.Length - 1
                    If Kumi <> ary(j)("組") Then
                        Kumi = ary(j)("組")
                        KumiNew = KumiNew + 1
                    End If
                    su.Add("UPDATE 記録DB SET 組 = " & KumiNew & " WHERE 記録ID = " & ary(j)("記録ID"))
                Next
            Next
            '存在しないプログラムNOに泳者を追加
            dt = GetTableFromSQL("SELECT P.プログラムNO, IIF(ISNULL(出場者数), 0, 出場者数) AS 出場者数 FROM プログラムNOマスタ P LEFT JOIN (SELECT プログラムNO, COUNT(記録ID) AS 出場者数 FROM 記録DB GROUP BY プログラムNO) R ON R.プログラムNO = P.プログラムNO ")
            For Each Row1 As DataRow In dt.Rows
                If Row1("出場者数") = 0 Then
                    su.Add("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) VALUES (" _
                           & -100 & ", " & -100 & ", 0, NULL, NULL, " & Row1("プログラムNO") & ", 0, 1)")
                End If
            Next
            ' The heat updates and the inserts are sent together in one call.
            UpdateDatabase(su)
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SetDataGridViewColumnExeProgramOrder()
        ' Only C, プログラムNO and プログラム stay visible, and no column can be sorted, so rows keep the
        ' query's order.
        For Each cmn As DataGridViewColumn In dgvExeProgramOrder.Columns
            Select Case cmn.Name
                Case "C"
                    cmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cmn.SortMode = DataGridViewColumnSortMode.NotSortable
                    cmn.Width = 40
                Case "プログラムNO"
                    cmn.HeaderText = "No."
                    cmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    cmn.SortMode = DataGridViewColumnSortMode.NotSortable
                    cmn.ReadOnly = True
                    cmn.Width = 40
                Case "プログラム"
                    cmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    cmn.SortMode = DataGridViewColumnSortMode.NotSortable
                    cmn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case Else
                    cmn.Visible = False
            End Select
        Next
    End Sub

    Private Sub dgvExeProgramOrderCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateFlag = False
        Dim ch As CheckBox, dgv As DataGridView, cell As DataGridViewCell
        ch = DirectCast(sender, CheckBox)
        dgv = DirectCast(ch.Parent, DataGridView)
        cell = dgv.CurrentCell
        ' Clearing the current cell first ends any edit in progress, so that cell is overwritten
        ' as well; ch.Tag holds the column name.
        dgv.CurrentCell = Nothing
        For Each Row As DataGridViewRow In dgv.Rows
            Row.Cells(ch.Tag.ToString).Value = ch.Checked
        Next
        dgv.CurrentCell = cell
        dgv.Select()
        UpdateFlag = True
    End Sub
End Class
