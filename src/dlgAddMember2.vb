''' <summary>
''' Lets the user pick an event and then one of its recorded entries for the program number, set and
''' lane passed in. On load, the program's 団体 flag decides whether the member list shows 所属 or 氏名,
''' and all rows with a 記録 load into one BindingSource. Choosing an event filters that source by
''' 競技ID, and choosing a member copies its 記録 through GetViewValue into txtEntry. OK closes the
''' dialog only when both lists have a selection.
''' </summary>
Public Class dlgAddMember2

    Private boolTeam As Boolean = False

    Sub New(strNo As String, strSet As String, strLane As String)
        ' The InitializeComponent() call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtNO.Text = strNo
        ' A set of "0" is shown as "1"; any other value is kept as given.
        txtSet.Text = IIf(strSet = "0", "1", strSet)
        txtLane.Text = strLane
    End Sub

    Private Sub dlgAddMember2_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim t As DataTable

        boolTeam = GetValuefromSQL("SELECT 団体 FROM ((競技DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST ON ST.泳法ID = S.泳法ID) WHERE プログラムNO = " & txtNO.Text)

        If boolTeam Then
            t = GetTableFromSQL("SELECT R.記録ID, R.競技ID, R.記録, R.選手ID, R.特別資格, R.備考, M.* " & _
            "FROM (記録DB R LEFT JOIN 所属マスタ M ON M.所属ID = R.選手ID) " & _
            "WHERE 記録 IS NOT NULL ORDER BY 競技ID, 順位")

            cmbMember.DisplayMember = "所属"
        Else
            t = GetTableFromSQL("SELECT R.記録ID, R.競技ID, R.記録, M.*, G.所属 " & _
            "FROM ((記録DB R LEFT JOIN 選手マスタ M ON M.選手ID = R.選手ID) " & _
            "LEFT JOIN 所属マスタ G ON G.所属ID = M.所属ID) " & _
            "WHERE 記録 IS NOT NULL ORDER BY 競技ID, 順位")

            cmbMember.DisplayMember = "氏名"
        End If

        cmbMember.ValueMember = "記録ID"
        Dim bs As New BindingSource
        bs.DataSource = t
        ' The member list is bound first because binding cmbEvent raises
        ' cmbEvent_SelectedValueChanged, which reads cmbMember.DataSource as a BindingSource.
        cmbMember.DataSource = bs

        t = GetTableFromSQL(GetSQL_Qualifying(txtNO.Text))
        cmbEvent.ValueMember = "競技ID"
        cmbEvent.DisplayMember = "競技"
        bs = New BindingSource
        bs.DataSource = t
        cmbEvent.DataSource = bs
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If cmbEvent.SelectedValue Is Nothing Then
            MessageBox.Show("競技を指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If cmbMember.SelectedValue Is Nothing Then
            MessageBox.Show("選手を指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmbEvent_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbEvent.SelectedValueChanged
        If cmbEvent.SelectedValue Is Nothing Then Exit Sub

        Dim bs As BindingSource = cmbMember.DataSource
        ' For example, a selected 競技ID of 12 gives the filter "競技ID = 12", which keeps only that
        ' event's rows in 順位 order.
        bs.Filter = "競技ID = " & cmbEvent.SelectedValue

        If Not cmbMember.Items.Count = 0 Then
            cmbMember.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmbMember_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbMember.SelectedValueChanged
        If cmbEvent.SelectedValue Is Nothing Then Exit Sub
        If cmbMember.SelectedValue Is Nothing Then Exit Sub

        Dim t As DataTable = DirectCast(DirectCast(cmbMember.DataSource, BindingSource).DataSource, DataTable)
        ' The lookup runs on the DataTable under the BindingSource, so the row is found by 記録ID
        ' whatever filter is set.
        Dim tr() As DataRow = t.Select("記録ID = " & cmbMember.SelectedValue)

        Dim strRecord As String = tr(0).Item("記録")
        txtEntry.Text = GetViewValue(strRecord)
    End Sub
End Class
