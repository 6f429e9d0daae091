' Dialog for creating a new meet across six panels, whose visibility changes set the window title.
' When constructed with True, loading replaces the working database with a fresh copy of the
' template beside the executable and points PROVIDER at it. Loading then fills four shared lists
' from the new-creation master tables. Choosing a past meet copies that meet's database over the
' working file, empties its results and entries, and re-inserts the meet records read beforehand.
' Closing deletes the working file and clears PROVIDER, so a later open starts from nothing.
Partial Public Class dlgNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Page titles for the six panels, indexed by panel number minus one.
    ''' </summary>
    Private ReadOnly EDIT_TITLE() As String = {"基本情報", "クラス", "開催競技", "競技方法", "プログラム", "得点"}

    ''' <summary>
    ''' Set by the constructor; when False, Load keeps the existing working file and connection
    ''' string.
    ''' </summary>
    Private _Enabled As Boolean = False
    Private _FileName As String = ""

    Public Sub New(ByVal Enabled As Boolean)
        InitializeComponent()
        _Enabled = Enabled
    End Sub

    Private Sub dlgNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If _Enabled Then
            ' CreateDirectory must come first, or the copy below fails on a missing folder.
            If Not IO.Directory.Exists(DATABASE_PATH) Then
                IO.Directory.CreateDirectory(DATABASE_PATH)
            End If

            ' File.Copy without overwrite throws if the target exists, so any leftover working
            ' file is removed first.
            If IO.File.Exists(DATABASE_PATH & "\" & DB_FILE) Then IO.File.Delete(DATABASE_PATH & "\" & DB_FILE)
            IO.File.Copy(Application.StartupPath & "\Data.mdb", DATABASE_PATH & "\" & DB_FILE)

            ' Set only on the enabled path; FormClosing resets it to an empty string.
            PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Jet OLEDB:database Password=YOUR_DB_PASSWORD;Data Source=" & DATABASE_PATH & "\" & DB_FILE
        End If

        Dim tb As DataTable

        'New_性別マスタ
        tb = GetTableFromSQL("SELECT * FROM 新規作成用性別マスタ ORDER BY 性別ID")

        ' Each list is replaced rather than appended to, so reopening the dialog never duplicates
        ' entries; rows come in ID order.
        listSex = New List(Of String)
        For Each row As DataRow In tb.Rows
            listSex.Add(row("性別").ToString)
        Next

        'New_レースマスタ
        tb = GetTableFromSQL("SELECT * FROM 新規作成用レースマスタ ORDER BY レースID")

        listRace = New List(Of String)
        For Each row As DataRow In tb.Rows
            listRace.Add(row("レース").ToString)
        Next

        'New_オーダーマスタ
        tb = GetTableFromSQL("SELECT * FROM 新規作成用オーダーマスタ ORDER BY オーダーID")

        listOrder = New List(Of String)
        For Each row As DataRow In tb.Rows
            listOrder.Add(row("オーダー").ToString)
        Next

        'New_表彰マスタ
        tb = GetTableFromSQL("SELECT * FROM 新規作成用表彰マスタ ORDER BY 表彰ID")

        listAward = New List(Of String)
        For Each row As DataRow In tb.Rows
            listAward.Add(row("表彰").ToString)
        Next

        ' Runs after the four lists are filled.
        SetNewRace1()

        SetToolTipMenu()
    End Sub

    Private Sub pnlNewRace_VisibleChanged(sender As Object, e As EventArgs) Handles pnlNewRace1.VisibleChanged, pnlNewRace2.VisibleChanged, pnlNewRace3.VisibleChanged, pnlNewRace4.VisibleChanged, pnlNewRace5.VisibleChanged, pnlNewRace6.VisibleChanged
        Dim p As Panel = CType(sender, Panel)

        If p.Visible Then
            ' For pnlNewRace3 the suffix "3" gives "( 3 / 6 )" and EDIT_TITLE(3 - 1), the third
            ' title.
            Me.Text = "新規作成 ( " & p.Name.Replace("pnlNewRace", "") & " / 6 ) - " & EDIT_TITLE(CInt(CDbl(p.Name.Replace("pnlNewRace", "")) - 1))
        End If
    End Sub

    Private Sub dlgNew_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs however the dialog closes, OK or Cancel.
        IO.File.Delete(DATABASE_PATH & "\" & DB_FILE)

        PROVIDER = ""
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel1.Click, btnCancel2.Click, btnCancel3.Click, btnCancel4.Click, btnCancel5.Click, btnCancel6.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub SetToolTipMenu()
        Dim toolTip As New ToolTip

        ' Delays are in milliseconds: 0.3 s before showing, 20 s before hiding; ShowAlways keeps
        ' tips working while the form is inactive.
        toolTip.InitialDelay = 300
        toolTip.ReshowDelay = 300
        toolTip.AutoPopDelay = 20000
        toolTip.ShowAlways = True

        toolTip.SetToolTip(cmbRaceName, HINT_RACE_NAME)
        toolTip.SetToolTip(dtpBaseDate, HINT_RACE_BASE_DATE)
        toolTip.SetToolTip(cmbRank, HINT_RACE_RANK)
        toolTip.SetToolTip(cmbRaceLimit, HINT_RACE_LIMIT)
        toolTip.SetToolTip(btnClassSample, HINT_CLASS_SAMPLE)
        toolTip.SetToolTip(btnSetup, HINT_SETUP)
    End Sub

    Private Sub cmbRaceName_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmbRaceName.Validating
        ' Trimmed on leaving the box, so stray spaces never reach a file name built from this
        ' text.
        cmbRaceName.Text = cmbRaceName.Text.Trim
    End Sub

    Private Sub cmbRaceName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRaceName.SelectedIndexChanged
        ' SelectedIndex is -1 when text is typed rather than picked, so only a chosen past meet
        ' starts a copy.
        If cmbRaceName.SelectedIndex < 0 Then Exit Sub

        Dim strMsg As String
        Dim listSql As List(Of String)
        Dim tbMaster As DataTable

        strMsg = cmbRaceName.Text & " をコピーします。" & vbNewLine
        strMsg = strMsg & "以下のデータがコピーの対象となります。" & vbNewLine & vbNewLine
        strMsg = strMsg & "・大会の設定データ" & vbNewLine
        strMsg = strMsg & "・標準記録" & vbNewLine
        strMsg = strMsg & "・大会記録" & vbNewLine & vbNewLine
        strMsg = strMsg & "よろしいですか？"

        ' Cancel leaves the working database untouched.
        If MessageBox.Show(strMsg, "過去の大会より設定", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
            'データベースコピー
            If IO.File.Exists(DATABASE_PATH & "\" & DB_FILE) Then IO.File.Delete(DATABASE_PATH & "\" & DB_FILE)
            ' The source file is named after the chosen meet, so the working file becomes a full
            ' copy of it.
            IO.File.Copy(DATABASE_PATH & "\" & cmbRaceName.Text & ".mdb", DATABASE_PATH & "\" & DB_FILE)

            'コピーしたデータベースの　記録データと競技結果をクリア
            listSql = New List(Of String)

            ' Captured before the DELETE statements below, so the re-insert loop works from rows
            ' read before clearing.
            tbMaster = GetRecordTable()

            listSql.Add("DELETE FROM 大会記録DB")
            listSql.Add("DELETE FROM 記録DB")
            listSql.Add("DELETE FROM 所属マスタ")
            listSql.Add("DELETE FROM 選手マスタ")
            listSql.Add("DELETE FROM 団体オーダーDB")
            ' Removes the copied meet's license key and password as well.
            listSql.Add("UPDATE 大会マスタ SET ライセンスキー = NULL, パスワード = NULL")

            UpdateDatabase(listSql)

            ' Runs after clearing and before the re-inserts.
            OptimizeMDB()

            listSql = New List(Of String)

            For Each dr As DataRow In tbMaster.Rows
                ' 大会記録画面には記録のまだない種目・性別・クラスの行もある（無効も NULL で INSERT が通らない）ので、写さない
                If dr("記録") Is DBNull.Value Then Continue For
                ' Each nullable column becomes either the literal NULL or a SQL literal; text
                ' doubles apostrophes, so A'B becomes 'A''B', and dates are wrapped in # as
                ' yyyy/MM/dd.
                Dim strClass As String = "NULL" : If Not dr("クラスID") Is DBNull.Value Then strClass = CStr(dr("クラスID"))
                Dim strRecord As String = "NULL" : If Not dr("記録") Is DBNull.Value Then strRecord = CStr(dr("記録"))
                Dim strName As String = "NULL" : If Not dr("氏名") Is DBNull.Value Then strName = "'" & CStr(dr("氏名")).Replace("'", "''") & "'"
                Dim strTeam As String = "NULL" : If Not dr("所属") Is DBNull.Value Then strTeam = "'" & CStr(dr("所属")).Replace("'", "''") & "'"
                Dim strTarget As String = "NULL" : If Not dr("大会") Is DBNull.Value Then strTarget = "'" & CStr(dr("大会")).Replace("'", "''") & "'"
                Dim strDate As String = "NULL" : If Not dr("日付") Is DBNull.Value Then strDate = "#" & CDate(dr("日付")).ToString("yyyy/MM/dd") & "#"
                Dim strPlace As String = "NULL" : If Not dr("会場") Is DBNull.Value Then strPlace = "'" & CStr(dr("会場")).Replace("'", "''") & "'"

                Dim tempSQL As String = "INSERT INTO 大会記録DB (種目ID, 性別ID, クラスID, 記録, 氏名, 所属, 大会, 日付, 会場, 備考, 無効) VALUES ("

                ' 種目ID, 性別ID and 無効 are written unquoted; 備考 is always NULL.
                tempSQL = tempSQL & dr("種目ID") & ", " & dr("性別ID") & ", " & strClass & ", " & strRecord & ", " & strName & ", " & strTeam & ", " & strTarget & ", " & strDate & ", " & strPlace & ", NULL, " & dr("無効").ToString & ")"

                listSql.Add(tempSQL)
            Next

            UpdateDatabase(listSql)

            ' Reloads the first page from the newly copied database.
            SetNewRace1()
        End If
    End Sub

    Private Sub dtpRaceDate1_ValueChanged(sender As Object, e As EventArgs) Handles dtpRaceDate1.ValueChanged
        ' Moving the start date drags the end date and base date to the same day.
        dtpRaceDate2.Value = dtpRaceDate1.Value
        dtpBaseDate.Value = dtpRaceDate1.Value
    End Sub

    Private Sub dtpRaceDate2_ValueChanged(sender As Object, e As EventArgs) Handles dtpRaceDate2.ValueChanged
        ' If the end is set to the 3rd while the start is the 5th, the start becomes the 3rd; that
        ' change fires the handler above, which leaves both equal.
        If dtpRaceDate1.Value > dtpRaceDate2.Value Then dtpRaceDate1.Value = dtpRaceDate2.Value
    End Sub

    Private Sub cmbRacePlace_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmbRacePlace.Validating
        cmbRacePlace.Text = cmbRacePlace.Text.Trim
    End Sub

    Private Sub btnLaneAdd_Click(sender As Object, e As EventArgs) Handles btnLaneAdd.Click
        Dim dtProgram As DataTable = CType(dgvLane.DataSource, DataTable)

        ' LANE_MAX caps the number of lane columns.
        If dtProgram.Columns.Count = LANE_MAX Then Exit Sub

        Dim iMax As Integer = 1

        ' Lane columns are named by number, so with columns 1 to 8 the new one is "9", and an
        ' empty table starts at "1".
        If dtProgram.Columns.Count <> 0 Then iMax = Integer.Parse(dtProgram.Columns(dtProgram.Columns.Count - 1).ColumnName) + 1

        dtProgram.Columns.Add(iMax.ToString, GetType(Boolean))
        ' A new lane starts checked in the single row.
        dtProgram.Rows(0)(iMax.ToString) = True
        ' Mono の DataGridView は表に足した列を出さないので、結び直す
        dgvLane.DataSource = Nothing : dgvLane.DataSource = dtProgram

        ' Runs after the rebind so it works on the grid's fresh columns.
        SetDataGridViewColumnLane()
    End Sub

    Private Sub btnLaneDelete_Click(sender As Object, e As EventArgs) Handles btnLaneDelete.Click
        Dim dtProgram As DataTable = CType(dgvLane.DataSource, DataTable)

        ' With no lanes left there is nothing to remove.
        If dtProgram.Columns.Count = 0 Then Exit Sub

        dtProgram.Columns.RemoveAt(dtProgram.Columns.Count - 1)
        ' Mono の DataGridView は表から消した列を残し、描画で落ちるので、結び直す
        dgvLane.DataSource = Nothing : dgvLane.DataSource = dtProgram : SetDataGridViewColumnLane()
    End Sub

End Class
