''' <summary>
''' Lets the user pick a program number, a set (組) and an unoccupied lane from three cascading combo
''' boxes, and closes with OK only once all three have a value. On load it fetches three tables:
''' program numbers present in 記録DB with their names, every program/set pair in 記録DB, and every
''' program/set/lane combination from レーンマスタ that is still free. Sets and lanes sit behind
''' BindingSources, so choosing a program filters the sets, and choosing a set filters the lanes.
''' </summary>
Public Class dlgMoveMember

    Private Sub dlgSelectMember_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim strSQL As String = "SELECT プログラムNO, 組, レーン" & _
                               " FROM (SELECT プログラムNO, 組 FROM 記録DB GROUP BY プログラムNO, 組) R,レーンマスタ L "
        ' A lane counts as taken only when a 記録DB row at that program/set/lane has a 選手ID other
        ' than -100. Joining the three keys with commas (e.g. "3,2,5") lets one NOT IN compare the
        ' whole triple.
        strSQL &= "WHERE プログラムNO & ',' &  組 & ',' &  レーン NOT IN " & _
                               " (SELECT プログラムNO & ',' &  組 & ',' &  レーン FROM 記録DB WHERE 選手ID <> " & -100 & ") "
        strSQL &= "ORDER BY プログラムNO, 組, レーン"

        '未使用のレーンのみ
        Dim dt As DataTable = GetTableFromSQL(strSQL)

        cmbLane.ValueMember = "レーン"
        cmbLane.DisplayMember = "レーン"
        Dim bs As New BindingSource
        bs.DataSource = dt
        cmbLane.DataSource = bs

        dt = GetTableFromSQL("SELECT プログラムNO, 組 FROM 記録DB GROUP BY プログラムNO, 組 ORDER BY プログラムNO, 組")
        cmbSet.ValueMember = "組"
        cmbSet.DisplayMember = "組"

        bs = New BindingSource
        bs.DataSource = dt
        cmbSet.DataSource = bs

        ' cmbNO is bound last because its selection handler needs cmbSet.DataSource to already be
        ' a BindingSource.
        strSQL = "SELECT R.プログラムNO, 'No.' & R.プログラムNO & ' ' & プログラム AS プログラム FROM 記録DB R "
        strSQL &= "LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = R.プログラムNO GROUP BY R.プログラムNO, プログラム ORDER BY R.プログラムNO "
        dt = GetTableFromSQL(strSQL)
        cmbNO.ValueMember = "プログラムNO"
        cmbNO.DisplayMember = "プログラム"
        cmbNO.DataSource = dt

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        If cmbNO.SelectedValue Is Nothing Then
            MessageBox.Show("プログラムNOを指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf cmbSet.SelectedValue Is Nothing Then
            MessageBox.Show("組を指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf cmbLane.SelectedValue Is Nothing Then
            MessageBox.Show("レーンを指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Dim boolTeam As Boolean = False

    Private Sub cmbNO_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbNO.SelectedValueChanged

        Dim bs As BindingSource = cmbSet.DataSource
        ' The -1 filter empties the set list first, so an empty program selection leaves no sets
        ' showing.
        bs.Filter = "組 = -1"

        If cmbNO.SelectedValue Is Nothing Then
            Exit Sub
        Else
            ' For program 3 this gives "プログラムNO = 3". Refiltering fires cmbSet's handler, which
            ' refilters the lanes.
            bs.Filter = "プログラムNO = " & cmbNO.SelectedValue
            ' Mono は絞り込んだ一覧の選択を外す（.NET は先頭）ので、先頭を選び直す
            If cmbSet.Items.Count <> 0 Then cmbSet.SelectedIndex = 0
        End If

    End Sub

    Private Sub cmbSet_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbSet.SelectedValueChanged

        ' Ignores events raised while cmbSet is bound during load, before cmbNO has data.
        If cmbNO.DataSource Is Nothing Then Exit Sub

        Dim bs As BindingSource = cmbLane.DataSource
        bs.Filter = "レーン = -1"

        If cmbNO.SelectedValue Is Nothing OrElse cmbSet.SelectedValue Is Nothing Then
            Exit Sub
        Else
            ' For program 3, set 2 this gives "プログラムNO = 3 AND 組 = 2", which leaves only that
            ' set's free lanes.
            bs.Filter = "プログラムNO = " & cmbNO.SelectedValue & " AND 組 = " & cmbSet.SelectedValue
            If cmbLane.Items.Count <> 0 Then cmbLane.SelectedIndex = 0
        End If

    End Sub

End Class
