Imports System.Drawing.Printing
Imports System.Net

''' <summary>
''' 起動・新規作成・開く・印刷（shared/JOBS.md 1〜4）：メイン画面を出し、ボタンの処理を呼んで、出てくる画面を利用者と同じ順に操作する。
''' 起動フォルダ（試験ホストのフォルダ）の Data.mdb は frmMain の Shown と dlgNew が読むので、試験の間だけ置く。
''' </summary>
Public Class FileJobsTests
    Implements IDisposable

    Private ReadOnly startupFiles As String() = {"Data.mdb"}
    Private main As Swimmy.frmMain

    Public Sub New()
        For Each name As String In startupFiles
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), Path.Combine(Application.StartupPath, name), True)
        Next
        ModalTitles.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If main IsNot Nothing AndAlso Not main.IsDisposed Then main.Close()
        For Each name As String In startupFiles
            File.Delete(Path.Combine(Application.StartupPath, name))
        Next
    End Sub

    ''' <summary>起動：Load と Shown（更新の確認、ヒント。ヒントは閉じる）</summary>
    Private Function StartMain() As Swimmy.frmMain
        OnModal()
        main = New Swimmy.frmMain
        Dim shown As Boolean = False
        AddHandler main.Shown, Sub() shown = True
        main.Show()
        WaitFor(Function() shown)
        Return main
    End Function

    ''' <summary>画面の操作を OnModal のタイマーの外で行う：操作の中で開く画面も OnModal が拾える</summary>
    Private Shared Function Later(action As Action(Of Form)) As Action(Of Form)
        Return Sub(f) f.BeginInvoke(New MethodInvoker(Sub()
                                                          Try
                                                              action(f)
                                                          Catch ex As Exception
                                                              Console.Error.WriteLine(ex)
                                                              f.Close()
                                                          End Try
                                                      End Sub))
    End Function

    Private Shared Function Controls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>ファイルを開く画面（Mono の OpenFileDialog）でファイル名を入れて開く</summary>
    Private Shared Sub ChooseFile(f As Form, file As String)
        Controls(f).OfType(Of ComboBox).First(Function(c) c.Text = "*.mdb").Text = file
        Controls(f).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
    End Sub

    Private Shared Function Table(dgv As DataGridView) As DataTable
        Return CType(dgv.DataSource, DataTable)
    End Function

    ''' <summary>大会のパスワードを入れる</summary>
    Private Shared Sub SetPassword(file As String, password As String)
        ' ModuleMain の引数付き SQL（System.Data の OleDb と名前が重なるので、その関数を通す）
        GetType(Swimmy.ModuleMain).GetMethod("GetValueWithParameters", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(
            Nothing, New Object() {"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file, "UPDATE 大会マスタ SET パスワード = ?", New Object() {password}})
    End Sub

    ''' <summary>印刷プレビューと同じく、今の画面の頁を描いて頁数を返す</summary>
    Private Shared Function PreviewPages() As Integer
        Dim controller As New PreviewPrintController
        Swimmy.ModulePrint.pdDocument.PrintController = controller
        Swimmy.ModulePrint.CurrentPage = 1
        Swimmy.ModulePrint.pdDocument.Print()
        Return controller.GetPreviewPageInfo().Length
    End Function

    ' 1 起動：ヒントを出し、閉じるときに開いている大会をバックアップする
    <Fact>
    Public Sub Start_ShowsHintAndBacksUpTheMeetOnClose()
        Dim file As String = OpenSampleMeet()
        StartMain()
        Assert.Equal({"Swimmy"}, ModalTitles)
        Assert.Equal(":", Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator)
        CallPrivate(main, "OpenFile", file)
        main.Close()
        Assert.Single(Directory.GetFiles(Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "BK"), "試験大会_*.dat"))
    End Sub

    ' 1 起動：設定の場所（このマシン）に新しい版があれば、ダウンロードするか尋ねる
    <Fact>
    Public Sub Start_AsksToDownloadANewerVersion()
        OpenSampleMeet()
        Using server As New HttpListener
            server.Prefixes.Add("http://localhost/swimmy/")
            server.Start()
            Dim asked As String = ""
            server.BeginGetContext(Sub(r)
                                       Dim ctx As HttpListenerContext = server.EndGetContext(r)
                                       asked = ctx.Request.Url.AbsolutePath
                                       Dim body As Byte() = Text.Encoding.UTF8.GetBytes("99.0.0.0")
                                       ctx.Response.OutputStream.Write(body, 0, body.Length)
                                       ctx.Response.Close()
                                   End Sub, Nothing)
            OnModal(Sub(box) box.DialogResult = DialogResult.No)
            StartMain()
            Assert.Equal("/swimmy/Version.txt", asked)
            Assert.Equal(2, ModalTitles.Count)   ' 新しい版の問い合わせ（いいえ）、ヒント
        End Using
    End Sub

    ' 3 開く：パスワードを尋ね、正しければ開いて、ライセンスキーのない過ぎた大会には登録を促し、学年を読み直す
    <Fact>
    Public Sub Open_AsksThePasswordAndOpensTheMeet()
        Dim first As String = OpenSampleMeet()
        Dim second As String = Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "第二大会.mdb")
        IO.File.Copy(first, second)
        SetPassword(second, "secret")
        StartMain()
        CallPrivate(main, "OpenFile", first)
        Swimmy.ModuleMain.LIST_GRADE.Clear()
        ModalTitles.Clear()
        OnModal(Sub(f) ChooseFile(f, second),
                Sub(f)
                    Dim dlg As Swimmy.dlgPassword = CType(f, Swimmy.dlgPassword)
                    dlg.txtPassword.Text = "secret"
                    dlg.btnOK.PerformClick()
                End Sub)
        CallPrivate(main, "btnOpen_Click", main, EventArgs.Empty)
        Assert.Equal(3, ModalTitles.Count)   ' 開く、パスワード、ライセンスキー（大会日 2026/07/19 は過ぎている）
        Assert.Equal("ライセンスキー", ModalTitles(2))
        Assert.Equal(second, Swimmy.ModuleMain.strFilePath)
        Assert.Equal("第二大会", Swimmy.ModuleMain.strFileCompName)
        Assert.EndsWith(second, Swimmy.ModuleMain.PROVIDER)
        Assert.Equal(12, Swimmy.ModuleMain.LIST_GRADE.Count)
        Assert.Single(Directory.GetFiles(Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "BK"), "試験大会_*.dat"))
    End Sub

    ' 4 印刷：ページ設定は画面ごとに記録され、次にその画面を選んでも同じ用紙で描ける
    <Fact>
    Public Sub Print_PageSetupIsKeptForTheView()
        Dim file As String = OpenSampleMeet()
        StartMain()
        CallPrivate(main, "OpenFile", file)
        Dim dlg As New Swimmy.dlgPrintPreview(main)
        dlg.Show()
        OnModal(Sub(f)
                    Controls(f).OfType(Of RadioButton).First(Function(r) r.Text.Contains("andscape")).Checked = True
                    CType(f.AcceptButton, Button).PerformClick()
                End Sub)
        dlg.btnSetupPage.PerformClick()
        dlg.Close()
        Assert.Equal(New Object() {9, True}, GetTableFromSQL("SELECT 用紙サイズ, 用紙方向 FROM 印刷マスタ WHERE 画面ID = 0").Rows(0).ItemArray)
        main.tscbSelectView.SelectedIndex = 1
        main.tscbSelectView.SelectedIndex = 0
        Assert.Equal("A4", Swimmy.ModulePrint.pdDocument.DefaultPageSettings.PaperSize.PaperName)
        Assert.True(Swimmy.ModulePrint.pdDocument.DefaultPageSettings.Landscape)
        Assert.True(PreviewPages() >= 1)
    End Sub

End Class
