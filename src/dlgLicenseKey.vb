''' <summary>
''' Shows the licence fee for the current number of swimmers and accepts a licence key for it. On
''' load it turns the swimmer count into a price level and compares it with the level held in the
''' stored licence ID. A stored key that still covers the level closes the dialog with OK at once;
''' otherwise a new ID may be issued and the key cleared. OK saves a key only after KeyCheck accepts
''' it against the ID shown.
''' </summary>
Public Class dlgLicenseKey

    Public Const AMOUNT_BASE = 3980
    Public Const AMOUNT_ADD = 1000
    Public Const MONITORING_TERM = True

    Private Sub dlgLicenseKey_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim EntryCount As Integer
        Dim AmountLevel As Integer = 0
        Dim LicenseID As String

        Dim strLicenseKey As String

        ' The level stays 0 below 100 swimmers and rises by one for each further 50; for example
        ' 99 gives 0, 100 to 149 give 1, and 150 gives 2.
        EntryCount = GetValuefromSQL("SELECT COUNT(選手ID) FROM 選手マスタ")

        If EntryCount >= 100 Then
            AmountLevel = ((EntryCount - 100) \ 50) + 1
        End If

        LicenseID = GetValuefromSQL("SELECT ライセンスID FROM 大会マスタ").ToString
        strLicenseKey = GetValuefromSQL("SELECT ライセンスキー FROM 大会マスタ").ToString

        ' Capped at 35, which is reached at 1800 swimmers, so the level is always a valid index
        ' into the 36-character table below.
        If AmountLevel > 35 Then
            AmountLevel = 35
        End If

        ' When no key is stored and the level taken from the ID's third character differs from the
        ' current level, a new ID is issued for the current level. Substring needs an ID of at
        ' least three characters.
        If strLicenseKey = "" AndAlso "UDFEI4KOPQ56WGJ3HXV10RN27BCY8STLM9AZ".IndexOf(ConvertIDtoType(LicenseID.Substring(2, 1))) <> AmountLevel Then
            LicenseID = GetID("UDFEI4KOPQ56WGJ3HXV10RN27BCY8STLM9AZ".Substring(AmountLevel, 1))
            Dim query As New List(Of String)
            query.Add("UPDATE 大会マスタ SET " &
                      "ライセンスID = '" & LicenseID & "', " &
                      "ライセンスキー = ''")
            UpdateDatabase(query)
        ElseIf strLicenseKey <> "" AndAlso "UDFEI4KOPQ56WGJ3HXV10RN27BCY8STLM9AZ".IndexOf(ConvertIDtoType(LicenseID.Substring(2, 1))) < AmountLevel Then
            LicenseID = GetID("UDFEI4KOPQ56WGJ3HXV10RN27BCY8STLM9AZ".Substring(AmountLevel, 1))
            Dim query As New List(Of String)
            query.Add("UPDATE 大会マスタ SET " &
                      "ライセンスID = '" & LicenseID & "', " &
                      "ライセンスキー = ''")
            UpdateDatabase(query)
        ElseIf strLicenseKey <> "" Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        End If

        txtID.Text = LicenseID
        txtEntryCount.Text = EntryCount
        ' The fee is the base plus one increment per level; level 2 gives 3980 + 2000 = 5980.
        txtAmount.Text = "\" & AMOUNT_BASE + (AMOUNT_ADD * AmountLevel)
    End Sub

    Private Sub dlgLicenseKey_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown

        Dim IsVip As Boolean = True
        Dim waitingMonitoringMsg As String

        ' Mono は Load で閉じた（キー登録済みの）画面も表示して Shown を起こすので、閉じる画面には出さない
        If MONITORING_TERM AndAlso DialogResult = Windows.Forms.DialogResult.None Then

            waitingMonitoringMsg = "現在、Swimmyのモニタリングにご協力いただける主催者様を募集しております。"
            waitingMonitoringMsg &= "ご協力いただける主催者様には、ライセンスキーの購入費用を無料とさせていただいております。"
            waitingMonitoringMsg &= "詳しくは弊社までお問い合わせください。"

            MessageBox.Show(waitingMonitoringMsg, "モニタリング試用募集中")

        End If

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        If KeyCheck(txtID.Text, txtLicenceKey.Text) Then

            Dim query As New List(Of String)
            ' Single quotes are doubled so the key stays inside the SQL string literal.
            query.Add("UPDATE 大会マスタ SET " &
                      "ライセンスキー = '" & txtLicenceKey.Text.Replace("'", "''") & "'")
            UpdateDatabase(query)

            MessageBox.Show("ご購入ありがとうございました。", "ライセンスキー", MessageBoxButtons.OK)
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("ライセンスキーが正しくありません。", "ライセンスキー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub lblSentence6_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSentence6.LinkClicked

        '既定のブラウザで開かれているリンクの色が変わるようにする
        lblSentence6.LinkVisited = True
        'リンク先をブラウザで開く
        System.Diagnostics.Process.Start(lblSentence6.Text)
    End Sub

    Private Sub lblSentence12_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSentence12.LinkClicked

        '既定のブラウザで開かれているリンクの色が変わるようにする
        lblSentence12.LinkVisited = True
        'リンク先をブラウザで開く
        System.Diagnostics.Process.Start("mailto:" & lblSentence12.Text)
    End Sub

    Private Sub txtLicenceKey_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtLicenceKey.KeyDown
        ' Enter runs the same check and save as the OK button.
        If e.KeyCode = Keys.Enter Then
            btnOK.PerformClick()
        End If
    End Sub
End Class
