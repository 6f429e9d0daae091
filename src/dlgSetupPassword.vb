''' <summary>
''' Sets, changes or clears the password in 大会マスタ after checking the old one against the stored
''' value, and closes with OK only after a write.
''' </summary>
Public Class dlgSetupPassword

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim Password As String
        Password = GetValuefromSQL("SELECT パスワード FROM 大会マスタ").ToString

        ' Both checks must pass, otherwise the dialog stays open.
        If txtPasswordOld.Text = Password AndAlso txtPasswordNew1.Text = txtPasswordNew2.Text Then
            ' An empty new password removes the lock by storing NULL.
            If txtPasswordNew1.Text = "" Then
                'パスワード削除
                UpdateDatabase("UPDATE 大会マスタ SET パスワード = NULL")
                MessageBox.Show("パスワードによるロックを解除しました。", "パスワードによるロック", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'パスワード設定
                UpdateDatabase("UPDATE 大会マスタ SET パスワード = '" & txtPasswordNew1.Text.Replace("'", "''") & "'")
                MessageBox.Show("パスワードによるロックを行いました。", "パスワードによるロック", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show("パスワードが正しくありません。", "パスワードによるロック", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
