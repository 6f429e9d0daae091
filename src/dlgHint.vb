''' <summary>
''' Shows one hint; on OK, a ticked checkbox sets ヒント to FALSE in 設定マスタ, then the dialog closes.
''' </summary>
Public Class dlgHint

    Public Sub New(ByVal no As String, ByVal hint As String)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = Application.ProductName & " - ヒント " & no
        lblHint.Text = hint
    End Sub

    Private Sub dlgHint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load runs after the constructor, so the title becomes the product name alone, replacing
        ' the numbered one.
        Me.Text = My.Application.Info.ProductName
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If chkHint.Checked Then
            ' Without a WHERE clause, every row of 設定マスタ is updated.
            UpdateDatabase("UPDATE 設定マスタ SET ヒント = FALSE")
            MessageBox.Show("テクニックの再表示する場合は設定メニューより行ってください。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Me.Close()
    End Sub
End Class
