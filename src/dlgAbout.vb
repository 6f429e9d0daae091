''' <summary>
''' Fills the dialog's title and labels when it loads, using the product name and version from the
''' assembly information.
''' </summary>
Public Class dlgAbout

    Private Sub dlgAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '製品名とバージョンはアセンブリ情報から表示する
        Me.Text = My.Application.Info.ProductName & " のバージョン情報"
        lblProductName.Text = My.Application.Info.ProductName
        lblVersion.Text = "バージョン " & My.Application.Info.Version.ToString()
    End Sub

End Class
