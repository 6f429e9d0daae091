' A modal dialog picks a program number and, when inserting, a set within that program; passing -1
' as the set selects add mode and hides the set list. The constructor fills both lists from 記録DB,
' Load preselects the passed values, and each program change filters the set list. OK and Cancel
' only set DialogResult and close.
Imports System.Windows.Forms

Public Class dlgAddSet
    Private _intNO As Integer = 0
    Private _intSet As Integer = 0

    Public Sub New(ByVal intNo As Integer, ByVal intSet As Integer)

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        If intSet = -1 Then
            Me.Text = "組の追加"
        Else
            Me.Text = "組の挿入"
        End If
        Me.lblSet.Visible = (intSet <> -1)
        Me.cmbSet.Visible = (intSet <> -1)

        Dim dt As DataTable

        If intSet <> -1 Then
            ' Set 0 is excluded, and each row keeps プログラムNO so the filter in
            ' cmbNO_SelectedValueChanged can narrow the list to one program.
            dt = GetTableFromSQL("SELECT プログラムNO, 組 FROM 記録DB WHERE 組 <> 0 GROUP BY プログラムNO, 組 ORDER BY プログラムNO, 組")
            Me.cmbSet.ValueMember = "組"
            Me.cmbSet.DisplayMember = "組"
            ' The BindingSource makes filtering possible; in add mode cmbSet has no DataSource, so
            ' the change handler returns early.
            Dim bs As New BindingSource
            bs.DataSource = dt
            cmbSet.DataSource = bs
        End If

        dt = GetTableFromSQL("SELECT R.プログラムNO, R.プログラムNO & '. ' & プログラム AS プログラム FROM 記録DB R LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = R.プログラムNO WHERE R.プログラムNO IS NOT NULL AND 組 <> 0 GROUP BY R.プログラムNO, プログラム ORDER BY R.プログラムNO")
        Me.cmbNO.ValueMember = "プログラムNO"
        Me.cmbNO.DisplayMember = "プログラム"
        Me.cmbNO.DataSource = dt
        ' OK stays disabled when no program has a non-zero set.
        Me.btnOK.Enabled = (dt.Rows.Count <> 0)

        _intNO = intNo
        _intSet = intSet

    End Sub

    Private Sub dlgAddSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbNO.SelectedValue = -1
        cmbSet.SelectedValue = -1
        ' This raises SelectedValueChanged, which filters the sets to this program before the set
        ' is chosen below.
        cmbNO.SelectedValue = _intNO
        If _intSet <> -1 Then
            cmbSet.SelectedValue = _intSet
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub cmbNO_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNO.SelectedValueChanged

        If cmbNO.SelectedValue Is Nothing Then Exit Sub
        If cmbSet.DataSource Is Nothing Then Exit Sub

        Dim bs = CType(cmbSet.DataSource, BindingSource)
        ' For example, program 3 gives the filter "プログラムNO = 3".
        bs.Filter = "プログラムNO = " & cmbNO.SelectedValue
        ' Mono は絞り込んだ一覧の選択を外す（.NET は先頭の組）ので、先頭を選び直す
        If cmbSet.Items.Count <> 0 Then cmbSet.SelectedIndex = 0

    End Sub

End Class
