''' <summary>
''' Modal dialog that closes with OK only when the typed text matches the password given to the
''' constructor, or with Cancel on request.
''' </summary>
Public Class dlgPassword
    Private _Password As String
    Public Sub New(Password As String)
        InitializeComponent()
        _Password = Password
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' A mismatch shows a message and leaves the dialog open for retry.
        If _Password <> txtPassword.Text Then
            MessageBox.Show("パスワードが違います。", "パスワード", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        Else
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtPassword_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter reuses the OK check.
            Me.btnOK.PerformClick()
        End If
    End Sub
End Class
