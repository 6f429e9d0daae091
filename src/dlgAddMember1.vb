' A dialog that gathers what is needed to add an entry to a given program number, set and lane: an
' affiliation plus either a swimmer and a style, or an unplaced team record. On load it reads the
' 団体 flag for the program number, shows one control set or the other, and binds each combo to
' query results. Choosing an affiliation filters the swimmer or record list, choosing a swimmer
' narrows the styles, and choosing a style or record fills the entry time box. OK checks the
' choices, then closes with DialogResult.OK.
Imports System.ComponentModel

Public Class dlgAddMember1
    ''' <summary>
    ''' Set once in Load from the 団体 column; every later handler branches on it to decide which
    ''' combos apply.
    ''' </summary>
    Private boolTeam As Boolean = False

    'コンストラクタ
    Public Sub New(strNo As String, strSet As String, strLane As String)
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        txtNO.Text = strNo
        ' A set of "0" becomes "1"; any other value, empty included, is kept, so "0" shows 1 and
        ' "3" shows 3.
        txtSet.Text = IIf(strSet = "0", "1", strSet)
        txtLane.Text = strLane

    End Sub

    'フォームのロード
    Private Sub dlgAddMember1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The program number text is pasted straight into the SQL, so it must be numeric; the
        ' returned value is converted implicitly to Boolean.
        boolTeam = GetValuefromSQL("SELECT 団体 FROM ((競技DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST ON ST.泳法ID = S.泳法ID) WHERE プログラムNO = " & txtNO.Text)

        ' cmbGroup stays visible in both modes; only the swimmer/style pair and the record combo
        ' swap.
        lblMember1.Visible = Not boolTeam
        lblMember2.Visible = Not boolTeam
        cmbMember.Visible = Not boolTeam

        lblEvent.Visible = boolTeam
        cmbEvent.Visible = boolTeam

        lblStyle.Visible = Not boolTeam
        cmbStyle.Visible = Not boolTeam

        '種目コンボボックスの初期化
        Dim strSQL = "SELECT DISTINCT E.種目ID, ST.種目 FROM ((競技DB E LEFT JOIN 種目マスタ ST ON E.種目ID = ST.種目ID) " _
                & "LEFT JOIN 泳法マスタ STR ON ST.泳法ID = STR.泳法ID) " _
                & "WHERE STR.団体 = " & boolTeam.ToString & " ORDER BY E.種目ID"
        ' boolTeam.ToString puts True or False into the SQL, so the style list holds each distinct
        ' 種目ID in 競技DB whose 団体 flag matches this race.
        Dim dtb = GetTableFromSQL(strSQL)
        cmbStyle.ValueMember = "種目ID"
        cmbStyle.DisplayMember = "種目"
        ' Each filtered combo gets its own BindingSource because the handlers cast DataSource back
        ' to BindingSource and set Filter on it.
        Dim BS As New BindingSource
        BS.DataSource = dtb
        cmbStyle.DataSource = BS

        '競技コンボボックスの初期化
        strSQL = "SELECT R.記録ID, R.選手ID, R.エントリー, R.特別資格, R.備考, EV.競技ID, EV.種目ID, EV.性別ID, EV.クラスID, ST.種目 + ' ' + SE.性別 + ' ' " _
                & "+ IIF(ISNULL(C.クラス), '', C.クラス) AS 競技, ST.種目, SE.性別, IIF(ISNULL(C.クラス), '', C.クラス) AS クラス "
        ' Only team records not yet placed (program number, 組 and lane all null) are listed; the
        ' IIF(ISNULL) join lets a null class ID match a null class ID.
        strSQL = strSQL & "FROM (((((記録DB R LEFT JOIN 競技DB EV ON EV.競技ID = R.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID) LEFT JOIN 泳法マスタ STR ON STR.泳法ID = ST.泳法ID) " _
                & "LEFT JOIN 性別マスタ SE ON SE.性別ID = EV.性別ID) LEFT JOIN クラスマスタ C ON IIF(ISNULL(C.クラスID), '', C.クラスID) = IIF(ISNULL(EV.クラスID), '', EV.クラスID)) " _
                & "WHERE STR.団体 = TRUE AND R.プログラムNO IS NULL AND R.組 IS NULL AND R.レーン IS NULL ORDER BY EV.競技ID"
        dtb = GetTableFromSQL(strSQL)
        cmbEvent.ValueMember = "記録ID"
        cmbEvent.DisplayMember = "競技"
        BS = New BindingSource
        BS.DataSource = dtb
        cmbEvent.DataSource = BS

        '選手コンボボックスの初期化
        strSQL = "SELECT M.*, S.性別, G.学年 FROM ((選手マスタ M LEFT JOIN 性別マスタ S ON S.性別ID = M.性別ID) LEFT JOIN 学年マスタ G ON G.学年ID = M.学年ID) ORDER BY ﾌﾘｶﾞﾅ"
        dtb = GetTableFromSQL(strSQL)
        cmbMember.ValueMember = "選手ID"
        cmbMember.DisplayMember = "氏名"
        BS = New BindingSource
        BS.DataSource = dtb
        cmbMember.DataSource = BS

        '所属コンボボックスの初期化
        dtb = GetTableFromSQL("SELECT * FROM 所属マスタ ORDER BY 所属ID")
        cmbGroup.ValueMember = "所属ID"
        cmbGroup.DisplayMember = "所属"
        ' cmbGroup is bound to the DataTable directly and is bound last, so any
        ' SelectedValueChanged raised here finds the other combos already wrapped in
        ' BindingSources.
        cmbGroup.DataSource = dtb

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The affiliation is checked first in both modes, then the mode-specific combos, so only
        ' the first missing choice is reported.
        If cmbGroup.SelectedValue Is Nothing Then
            MessageBox.Show("所属を指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not boolTeam AndAlso cmbMember.SelectedValue Is Nothing Then
            MessageBox.Show("選手を指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf Not boolTeam AndAlso cmbStyle.SelectedValue Is Nothing Then
            MessageBox.Show("種目を指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf boolTeam AndAlso cmbEvent.SelectedValue Is Nothing Then
            MessageBox.Show("競技を指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub cmbGroup_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbGroup.SelectedValueChanged
        If cmbGroup.SelectedValue Is Nothing Then Exit Sub
        lblMember2.Text = ""

        '選手プルダウンのフィルター
        If boolTeam Then
            txtEntry.Text = "0:00.00"
            ' Team records are matched by comparing their 選手ID column with the selected 所属ID.
            Dim filter As String = "選手ID = " & cmbGroup.SelectedValue
            Dim obj As BindingSource = cmbEvent.DataSource
            obj.Filter = filter
            ' Reselecting the first row raises the record handler, which fills the entry time; an
            ' empty list leaves 0:00.00 from above.
            If cmbEvent.Items.Count <> 0 Then cmbEvent.SelectedIndex = 0
        Else
            Dim filter As String = "所属ID = " & cmbGroup.SelectedValue
            Dim obj As BindingSource = cmbMember.DataSource
            obj.Filter = filter
            ' Mono は絞り込んだ一覧の選択を外す（.NET は先頭の選手）ので、先頭を選び直す
            If cmbMember.Items.Count <> 0 Then cmbMember.SelectedIndex = 0
        End If

    End Sub

    Private Sub cmbMember_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbMember.SelectedValueChanged
        If cmbMember.SelectedValue Is Nothing Then Exit Sub
        If cmbGroup.SelectedValue Is Nothing Then Exit Sub

        '選手マスタから該当の選手を探す
        Dim dtb As DataTable = CType(DirectCast(cmbMember.DataSource, BindingSource).DataSource, DataTable)
        ' Select runs on the underlying DataTable, so the affiliation filter on the BindingSource
        ' does not hide the row.
        Dim strFilter As String = "選手ID = " & cmbMember.SelectedValue
        Dim dr As DataRow() = dtb.Select(strFilter)

        If dr.Length = 0 Then
            '該当なしの場合
            lblMember2.Text = ""
        Else
            'ふりがな、生年月日、性別
            lblMember2.Text = dr(0).Item("ﾌﾘｶﾞﾅ") & "　" _
                            & CDate(dr(0).Item("生年月日")).ToString("yyyy/MM/dd") _
                            & "　" & dr(0).Item("性別")
        End If

        ' The style choice and entry time are reset before the style list is filtered again below.
        cmbStyle.SelectedValue = -1
        txtEntry.Text = "0:00.00"

        'クラスの絞りこみ
        Dim strClass = "= " & GetClass(CDate(dr(0).Item("生年月日")), CDate(GetValuefromSQL("SELECT 基準日 FROM 大会マスタ")), "").ToString
        If strClass = "= " Then strClass = "IS NULL"

        '種目リストの絞り込み
        Dim strSQL As String = "SELECT DISTINCT 種目ID FROM 競技DB WHERE 性別ID = " & dr(0).Item("性別ID")
        ' The subquery keeps only styles in which this swimmer has an unplaced record with a
        ' non-null entry, limited to the swimmer's 性別ID.
        strSQL = strSQL & " AND 種目ID IN (SELECT 種目ID FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID WHERE 選手ID = " & cmbMember.SelectedValue
        strSQL = strSQL & " AND R.プログラムNO IS NULL AND 組 IS NULL AND レーン IS NULL AND エントリー IS NOT NULL)"
        dtb = GetTableFromSQL(strSQL)

        Dim strFilter2 As String = ""
        ' IDs 3 and 5 give "種目ID = 3 OR 種目ID = 5".
        For Each dr2 As DataRow In dtb.Rows
            If strFilter2 <> "" Then strFilter2 &= " OR "
            strFilter2 &= "種目ID = " & dr2("種目ID")
        Next
        ' With no styles the filter matches nothing, so the list empties instead of showing every
        ' style.
        If strFilter2 = "" Then strFilter2 = "種目ID = -1"

        Dim objcmbstyle As BindingSource = cmbStyle.DataSource
        objcmbstyle.Filter = strFilter2
        ' Selecting the first remaining style raises the style handler, which loads that style's
        ' entry time.
        If cmbStyle.Items.Count <> 0 Then cmbStyle.SelectedIndex = 0


    End Sub

    Private Sub cmbEvent_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbEvent.SelectedValueChanged
        If cmbEvent.SelectedValue Is Nothing Then Exit Sub
        If cmbGroup.SelectedValue Is Nothing Then Exit Sub

        Dim dtb As DataTable = CType(DirectCast(cmbEvent.DataSource, BindingSource).DataSource, DataTable)
        Dim strFilter As String = "記録ID = " & cmbEvent.SelectedValue
        Dim dr As DataRow() = dtb.Select(strFilter)

        '最後にエントリーされた記録
        If IsDBNull(dr(0).Item("エントリー")) Then
            txtEntry.Text = "0:00.00"
            Exit Sub
        End If
        Dim strEntry As String = dr(0).Item("エントリー")

        '表示
        txtEntry.Text = GetViewValue(strEntry)
    End Sub

    '種目のコンボボックスを変更
    Private Sub cmbStyle_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbStyle.SelectedValueChanged
        If cmbStyle.SelectedValue Is Nothing Then Exit Sub
        If cmbMember.SelectedValue Is Nothing Then Exit Sub

        ' Looks up the entry of the swimmer's unplaced record for the chosen style; both selected
        ' values are concatenated into the SQL.
        Dim strEntry As String = GetValuefromSQL("SELECT エントリー FROM 記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID " _
                                                 & "WHERE 選手ID = " & cmbMember.SelectedValue & " AND 種目ID = " & cmbStyle.SelectedValue _
                                                 & " AND R.プログラムNO IS NULL AND 組 IS NULL AND レーン IS NULL AND エントリー IS NOT NULL")
        strEntry = GetDatabaseValue(strEntry, "エントリー", True)

        '表示
        If strEntry = "" Then
            txtEntry.Text = "0:00.00"
        Else
            txtEntry.Text = GetViewValue(strEntry)
        End If

    End Sub

    'エントリータイムを変更
    Private Sub txtEntry_Validating(sender As Object, e As CancelEventArgs) Handles txtEntry.Validating
        ' The typed text is converted to its stored form and back, so an accepted value is
        ' redisplayed in GetViewValue's format.
        Dim strEntry As String = GetDatabaseValue(txtEntry.Text, "エントリー", True)

        If strEntry = "" Then
            MessageBox.Show("入力された値は記録として読み取れません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Cancelling the Validating event keeps focus in the box until a readable time is
            ' entered.
            e.Cancel = True
        Else
            txtEntry.Text = GetViewValue(strEntry)
        End If

    End Sub
End Class
