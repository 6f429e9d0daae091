' Sets up the main form: loading builds the database connection string, rounds the menu buttons
' and installs a culture that groups digits with colons, while showing, resizing and closing drive
' download checks, hints, scoreboard layout and backup.
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Threading
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                             "Jet OLEDB:database Password=YOUR_DB_PASSWORD;" & _
                             "Data Source=" & Application.StartupPath & "\Data.mdb"
        For i As Integer = 0 To VIEW_LIST.Length - 1
            ' Each VIEW_LIST index maps to a two-digit button name, so index 3 finds "btnMenu03".
            Dim btn = CType(FindControl(tlpMenu, "btnMenu" & i.ToString("00")), Button)
            Dim path = New GraphicsPath
            path.AddEllipse(New Rectangle(6, 6, btn.Height - 12, btn.Height - 12))
            ' The resource name is the button name without its first three characters, so
            ' "btnMenu03" loads "Menu03".
            btn.Image = New Bitmap(CType(My.Resources.ResourceManager.GetObject(btn.Name.Substring(3)), Image), btn.Width - 6, btn.Height - 6)
            btn.Region = New Region(path)
        Next
        SetToolTipMenu(Me)
        miFile.PerformClick()
        Me.Text = Application.ProductName

        frmPrint = Me

        Dim cultureInfo = New CultureInfo("ja-JP")

        'カンマ(,)をコロン(:)にする
        cultureInfo.NumberFormat.NumberGroupSizes = New Integer() {2}
        ' With groups of two, 12345 formatted with "N0" becomes "1:23:45".
        cultureInfo.NumberFormat.NumberGroupSeparator = ":"

        ' This changes the culture of the current thread only.
        Thread.CurrentThread.CurrentCulture = cultureInfo
    End Sub

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        CheckDownloadExe(Me)
        If CBool(GetValuefromSQL("SELECT ヒント FROM 設定マスタ")) Then GetHint()
    End Sub

    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Skips layout work while the scoreboard panel is hidden.
        If Not pnlProgramScoreboard.Visible Then Exit Sub
        ResizeScoreboard()
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        CreateBackup(False)
    End Sub

End Class
