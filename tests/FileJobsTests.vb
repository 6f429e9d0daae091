Imports System.Drawing.Printing
Imports System.Net

''' <summary>
''' 起動・新規作成・開く・印刷（shared/JOBS.md 1〜4）：メイン画面を出し、ボタンの処理を呼んで、出てくる画面を利用者と同じ順に操作する。
''' 起動フォルダ（試験ホストのフォルダ）の Data.mdb は frmMain の Shown と dlgNew が読むので、試験の間だけ置く。
''' </summary>
Public Class FileJobsTests
    Implements IDisposable

    ''' <summary>
    ''' Drives the main window, the new-meet wizard, the open path and the print preview the way a
    ''' user would. Tests show forms, call their private handlers through CallPrivate, and answer
    ''' each modal dialog with handlers registered beforehand through OnModal. Every test starts
    ''' from the sample meet, either directly or through the GridFocusTests wizard helpers.
    ''' StartMain keeps the main form so that Dispose can close it. Assertions read the module state
    ''' in ModuleMain and ModulePrint, the database, and the recorded dialog titles. startupFiles
    ''' lists what the constructor copies in and Dispose deletes.
    ''' </summary>
    Private ReadOnly startupFiles As String() = {"Data.mdb"}
    ''' <summary>
    ''' Set only by StartMain. It stays Nothing in tests that never start the main form, which is
    ''' why Dispose checks it before closing.
    ''' </summary>
    Private main As Swimmy.frmMain

    Public Sub New()
        For Each name As String In startupFiles
            ' The True argument overwrites a copy left by an earlier test, so every test starts
            ' from the Data.mdb in the test output folder.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), Path.Combine(Application.StartupPath, name), True)
        Next
        ' ModalTitles outlives a single test, so it is emptied here. Several assertions compare
        ' the exact list of dialog titles shown during one test.
        ModalTitles.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is closed rather than just disposed, so its own close handling runs. The first
        ' test relies on this for the backup. IsDisposed covers tests that already closed the form
        ' themselves.
        If main IsNot Nothing AndAlso Not main.IsDisposed Then main.Close()
        For Each name As String In startupFiles
            ' Deletes the copied Data.mdb so the startup folder is back to its state before the
            ' test.
            File.Delete(Path.Combine(Application.StartupPath, name))
        Next
    End Sub

    ''' <summary>起動：Load と Shown（更新の確認、ヒント。ヒントは閉じる）</summary>
    Private Function StartMain() As Swimmy.frmMain
        ' Called before the form exists, so the dialogs that appear during Load and Shown (update
        ' check, hint) are handled while this method waits.
        OnModal()
        main = New Swimmy.frmMain
        Dim shown As Boolean = False
        ' Shown fires only after Load has finished and the form is first displayed. Waiting on
        ' this flag means the work done in Shown is over when StartMain returns.
        AddHandler main.Shown, Sub() shown = True
        main.Show()
        WaitFor(Function() shown)
        Return main
    End Function

    Private Shared Function Controls(parent As Control) As IEnumerable(Of Control)
        ' Flattens the control tree depth first: each child comes before its own descendants. This
        ' lets ChooseFile find controls nested in panels. A control with no children ends the
        ' recursion.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>ファイルを開く画面（Mono の OpenFileDialog）でファイル名を入れて開く</summary>
    Private Shared Sub ChooseFile(f As Form, file As String)
        ' The file-name box is recognised by its current filter text and overwritten with the full
        ' path. First throws InvalidOperationException if no combo box shows that text.
        Controls(f).OfType(Of ComboBox).First(Function(c) c.Text = "*.mdb").Text = file
        Controls(f).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
    End Sub

    Private Shared Function Table(dgv As DataGridView) As DataTable
        ' The grids are bound straight to DataTable instances, so tests add rows to the table
        ' instead of typing into cells. The cast throws if the source is some other type.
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
        ' .NET のプレビューと同じく、描いた後は元の PrintController に戻す
        Dim controller As New PreviewPrintController, before As PrintController = Swimmy.ModulePrint.pdDocument.PrintController
        ' A PreviewPrintController makes Print draw each page into memory instead of sending it to
        ' a printer. This is what lets the page count be read afterwards.
        Swimmy.ModulePrint.pdDocument.PrintController = controller
        ' CurrentPage is reset so drawing begins at the first page, even if an earlier preview
        ' left it elsewhere.
        Swimmy.ModulePrint.CurrentPage = 1
        Swimmy.ModulePrint.pdDocument.Print()
        ' The previous controller is restored so later printing in the same test uses whatever
        ' controller the document had before.
        Swimmy.ModulePrint.pdDocument.PrintController = before
        ' One entry per page drawn. Zero means the page handler produced no page.
        Return controller.GetPreviewPageInfo().Length
    End Function

    ''' <summary>プレビュー画面に白い頁が描かれているか</summary>
    Private Shared Function ShowsAPage(preview As PrintPreviewControl) As Boolean
        ' Renders the control into a bitmap of its own size and scans one row at a tenth of the
        ' height. Any pure white pixel in that row counts as part of a drawn page; for a 400 × 300
        ' control the scanned row is y = 30.
        Using shot As New Drawing.Bitmap(preview.Width, preview.Height)
            preview.DrawToBitmap(shot, New Drawing.Rectangle(Drawing.Point.Empty, shot.Size))
            Return Enumerable.Range(0, shot.Width).Any(Function(x) shot.GetPixel(x, shot.Height \ 10).ToArgb() = Drawing.Color.White.ToArgb())
        End Using
    End Function

    ' 1 起動：ヒントを出し、閉じるときに開いている大会をバックアップする
    <Fact>
    Public Sub Start_ShowsHintAndBacksUpTheMeetOnClose()
        ' The meet is opened only after startup, through the form's own OpenFile, so the backup
        ' taken on close has an open meet to copy.
        Dim file As String = OpenSampleMeet()
        StartMain()
        ' Here only the hint, titled Swimmy, appears at startup. In the update test an answering
        ' server adds a second dialog.
        Assert.Equal({"Swimmy"}, ModalTitles)
        ' After startup the test thread's culture uses ':' as the number group separator. It is
        ' checked on this thread, the one the form runs on.
        Assert.Equal(":", Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator)
        CallPrivate(main, "OpenFile", file)
        main.Close()
        ' The backup lands in BK under DATABASE_PATH with the meet name as prefix. Single fails
        ' both when there is no backup and when there are two.
        Assert.Single(Directory.GetFiles(Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "BK"), "試験大会_*.dat"))
    End Sub

    ' 1 起動：設定の場所（このマシン）に新しい版があれば、ダウンロードするか尋ねる
    <Fact>
    Public Sub Start_AsksToDownloadANewerVersion()
        ' The main form is started only after the listener is up, because the version check runs
        ' during startup.
        OpenSampleMeet()
        Using server As New HttpListener
            ' A prefix with no port listens on port 80. HttpListener requires the trailing slash.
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
            ' Answers No to the download question, so nothing is fetched and startup goes on to
            ' the hint.
            OnModal(Sub(box) box.DialogResult = DialogResult.No)
            StartMain()
            Assert.Equal("/swimmy/Version.txt", asked)
            Assert.Equal(2, ModalTitles.Count)   ' 新しい版の問い合わせ（いいえ）、ヒント
        End Using
    End Sub

    ' 3 開く：パスワードを尋ね、正しければ開いて、ライセンスキーのない過ぎた大会には登録を促し、学年を読み直す
    <Fact>
    Public Sub Open_AsksThePasswordAndOpensTheMeet()
        ' A second meet is made by copying the sample and giving it a password, so opening it must
        ' pass through the password dialog.
        Dim first As String = OpenSampleMeet()
        Dim second As String = Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "第二大会.mdb")
        IO.File.Copy(first, second)
        SetPassword(second, "secret")
        StartMain()
        ' The first meet is opened beforehand so that switching to the second leaves a backup of
        ' the first, checked at the end.
        CallPrivate(main, "OpenFile", first)
        ' LIST_GRADE is emptied so the final count shows the grades were read again when the
        ' second meet opened.
        Swimmy.ModuleMain.LIST_GRADE.Clear()
        ModalTitles.Clear()
        ' The handlers follow the order in which the open button's dialogs appear. The file
        ' chooser gets the second meet's path, then the password dialog gets the right password.
        OnModal(Sub(f) ChooseFile(f, second),
                Sub(f)
                    Dim dlg As Swimmy.dlgPassword = CType(f, Swimmy.dlgPassword)
                    dlg.txtPassword.Text = "secret"
                    dlg.btnOK.PerformClick()
                End Sub)
        CallPrivate(main, "btnOpen_Click", main, EventArgs.Empty)
        Assert.Equal(3, ModalTitles.Count)   ' 開く、パスワード、ライセンスキー（大会日 2026/07/19 は過ぎている）
        ' The third title shown is the licence-key dialog.
        Assert.Equal("ライセンスキー", ModalTitles(2))
        Assert.Equal(second, Swimmy.ModuleMain.strFilePath)
        Assert.Equal("第二大会", Swimmy.ModuleMain.strFileCompName)
        ' PROVIDER is the connection string, and its Data Source ends with the opened path.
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
        ' The preview is shown modeless with the main form as owner, so the page-setup dialog it
        ' opens is the modal one handled by OnModal.
        Dim dlg As New Swimmy.dlgPrintPreview(main)
        dlg.Show()
        OnModal(Sub(f)
                    ' The radio button is found by text. 'andscape' matches the caption whichever
                    ' case its first letter has.
                    Controls(f).OfType(Of RadioButton).First(Function(r) r.Text.Contains("andscape")).Checked = True
                    CType(f.AcceptButton, Button).PerformClick()
                End Sub)
        dlg.btnSetupPage.PerformClick()
        dlg.Close()
        ' Page setup is saved per screen in 印刷マスタ. Screen 0 is the view selected when the meet
        ' opens.
        Assert.Equal(New Object() {9, True}, GetTableFromSQL("SELECT 用紙サイズ, 用紙方向 FROM 印刷マスタ WHERE 画面ID = 0").Rows(0).ItemArray)
        ' Switching to another view and back makes the main form apply the saved settings for
        ' screen 0 again. The asserts below therefore test the reload, not values left over from
        ' the dialog.
        main.tscbSelectView.SelectedIndex = 1
        main.tscbSelectView.SelectedIndex = 0
        Assert.Equal("A4", Swimmy.ModulePrint.pdDocument.DefaultPageSettings.PaperSize.PaperName)
        Assert.True(Swimmy.ModulePrint.pdDocument.DefaultPageSettings.Landscape)
        ' At least one page must still draw with the reloaded A4 landscape settings.
        Assert.True(PreviewPages() >= 1)
    End Sub

    ' 2 新規作成：案内の全頁（クラスはサンプルから）を通ると、大会ファイルができ、バックアップされて開かれる
    <Fact>
    Public Sub New_WizardWritesTheMeetThenOpensIt()
        Dim past As String = OpenSampleMeet()
        StartMain()
        ' Opening a meet first means creating the new one switches away from it, which gives the
        ' two backups counted at the end.
        CallPrivate(main, "OpenFile", past)
        ModalTitles.Clear()
        Dim wizard As Swimmy.dlgNew = Nothing
        ' The wizard handler is passed through Later. The handler after it answers the
        ' class-sample dialog that btnClassSample opens from inside the wizard.
        OnModal(Later(Sub(f)
                          Dim d As Swimmy.dlgNew = CType(f, Swimmy.dlgNew)
                          wizard = d
                          d.cmbRaceName.Text = "新しい大会"
                          d.cmbRacePlace.Text = "市民プール"
                          d.dtpRaceDate1.Value = #2026-07-19#
                          ' Removes one lane before the wizard writes the lanes. The lane count
                          ' checked afterwards includes this removal.
                          d.btnLaneDelete.PerformClick()
                          d.btnClassSample.PerformClick()
                          d.btnNext1.PerformClick()
                          d.btnNext2.PerformClick()
                          ' 開催競技：自由形50m と ﾘﾚｰ200m を 女子・男子、タイム決勝、全クラスで
                          For Each held In {New With {.dgv = d.dgvRace1Individual, .ev = 2}, New With {.dgv = d.dgvRace1Team, .ev = 24}}
                              Dim dt As DataTable = Table(held.dgv)
                              ' Class columns are the ones whose names pass IsInteger, one column
                              ' per class. Setting all of them True holds the event in every
                              ' class.
                              Dim classes As List(Of DataColumn) = dt.Columns.Cast(Of DataColumn).Where(Function(c) IsInteger(c.ColumnName)).ToList()
                              Dim row As DataRow = dt.NewRow()
                              row("種目ID") = held.ev : row("性別ID") = 1 : row("レースID") = 1
                              For Each c In classes : row(c) = True : Next
                              ' The クラス column repeats the same set as the column names joined by
                              ' commas; class columns 1 to 3 would give '1,2,3'.
                              row("クラス") = String.Join(",", classes.Select(Function(c) c.ColumnName))
                              dt.Rows.Add(row)
                              For Each blank In dt.Select("種目ID IS NULL") : blank.Delete() : Next   ' 画面の空の新しい行
                          Next
                          d.btnNext3.PerformClick()
                          ' 競技方法：女子・男子を別のプログラムに、クラスは 1, 2, … の順
                          Dim no As Integer = 0
                          For Each prog In {New With {.dgv = d.dgvRace2Individual, .ev = 2}, New With {.dgv = d.dgvRace2Team, .ev = 24}}
                              Dim dt As DataTable = Table(prog.dgv)
                              For Each sex In {1, 2}
                                  no += 1
                                  Dim row As DataRow = dt.NewRow()
                                  row("プログラムNO") = no : row("種目ID") = prog.ev : row("性別ID") = sex : row("レースID") = 1
                                  row("種目") = GetValuefromSQL("SELECT 種目 FROM 種目マスタ WHERE 種目ID = " & prog.ev)
                                  row("性別") = If(sex = 1, "女子", "男子") : row("レース") = "タイム決勝"
                                  Dim k As Integer = 0
                                  For Each c In dt.Columns.Cast(Of DataColumn).Where(Function(x) IsInteger(x.ColumnName))
                                      ' Each class column gets its order as text, 1, 2, 3 …
                                      ' following column order.
                                      k += 1 : row(c) = k.ToString
                                  Next
                                  dt.Rows.Add(row)
                                  ' The grid row bound to the new DataRow is found through
                                  ' DataBoundItem. The new-row placeholder has no bound item,
                                  ' hence the Nothing check. The display text is also written into
                                  ' the grid's cells, not only into the table.
                                  Dim g As DataGridViewRow = prog.dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.DataBoundItem IsNot Nothing AndAlso CType(r.DataBoundItem, DataRowView).Row Is row)
                                  g.Cells("種目").Value = row("種目") : g.Cells("性別").Value = row("性別") : g.Cells("レース").Value = row("レース")
                              Next
                              For Each blank In dt.Select("種目ID IS NULL") : blank.Delete() : Next
                          Next
                          ' The remaining pages keep their defaults, and the last Next finishes
                          ' the wizard with OK.
                          d.btnNext4.PerformClick()
                          d.btnNext5.PerformClick()
                          d.btnNext6.PerformClick()
                      End Sub),
                Sub(f)
                    Dim sample As Swimmy.dlgClassSample = CType(f, Swimmy.dlgClassSample)
                    ' Chooses the 年齢別 sample, which yields the seven classes counted later.
                    sample.cmbClassSample.SelectedValue = "年齢別"
                    sample.btnOK.PerformClick()
                End Sub)
        ' Shows the wizard modally. The handlers above run inside it, and the new meet is written
        ' and opened before the asserts.
        CallPrivate(main, "btnNew_Click", main, EventArgs.Empty)

        ' strFilePath is compared with backslashes turned into slashes, so a path built with
        ' either separator matches this one.
        Dim file As String = Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "新しい大会.mdb")
        Assert.Equal(DialogResult.OK, wizard.DialogResult)
        ' Only the first page's title appears because the wizard stays one dialog while its pages
        ' change.
        Assert.Equal({"新規作成 ( 1 / 6 ) - 基本情報", "クラスサンプル"}, ModalTitles)
        Assert.Equal(file, Swimmy.ModuleMain.strFilePath.Replace("\", "/"))
        Assert.EndsWith("新しい大会.mdb", Swimmy.ModuleMain.PROVIDER)
        Assert.Equal("新しい大会", GetValuefromSQL("SELECT 大会 FROM 大会マスタ"))
        Assert.Equal(7, GetValuefromSQL("SELECT COUNT(*) FROM レーンマスタ"))
        Assert.Equal(7, GetValuefromSQL("SELECT COUNT(*) FROM クラスマスタ"))
        Assert.Equal(5 * 2 + 2 * 2, GetValuefromSQL("SELECT COUNT(*) FROM 競技DB"))
        Assert.Equal(4, GetValuefromSQL("SELECT COUNT(*) FROM プログラムNOマスタ"))
        ' The point for first place in programme 3, the women's relay, as written by the score
        ' page's defaults.
        Assert.Equal(16, GetValuefromSQL("SELECT 得点 FROM 得点DB WHERE プログラムNO = 3 AND 順位 = 1"))
        ' No file by this name may remain in the database folder once the wizard has finished.
        Assert.False(IO.File.Exists(Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "NewData.mdb")))
        ' 切り替えの前（開いていた大会）と後（新しい大会）のバックアップ
        Assert.Equal(2, Directory.GetFiles(Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "BK"), "*.dat").Length)
        ' The main window's title ends with the name of the meet now open.
        Assert.EndsWith(" - 新しい大会", main.Text)
    End Sub

    ''' <summary>新規作成の案内を競技方法の頁まで進め（GridFocusTests の手順）、自由形50m 女子 タイム決勝を No.1 の行として確定した画面を返す</summary>
    Private Shared Function WizardWithAProgram() As Swimmy.dlgNew
        ' Borrows GridFocusTests' private helpers through CallPrivate, so both classes drive the
        ' wizard the same way. The instance exists only for these calls.
        Dim steps As New GridFocusTests
        Dim d As Swimmy.dlgNew = CType(CallPrivate(steps, "NewMeetWizard"), Swimmy.dlgNew)
        CallPrivate(steps, "ToProgramPage", d)
        Dim grid As Swimmy.DataGridViewEX = d.dgvRace2Individual
        grid.Focus()
        ' Entering the new row gives it a default programme number.
        grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("種目")
        For Each choice As String() In {({"種目", "自由形50m"}), ({"性別", "女子"}), ({"レース", "タイム決勝"})}
            grid.CurrentCell = grid.CurrentRow.Cells(choice(0))
            grid.BeginEdit(True)
            ' FindStringExact returns -1 for a missing item, which would leave the cell with no
            ' selection.
            CType(grid.EditingControl, ComboBox).SelectedIndex = CType(grid.EditingControl, ComboBox).FindStringExact(choice(1))
        Next
        ' Moving back to the new row commits the filled row as row 0.
        grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("種目")
        Return d
    End Function

    ' 2 新規作成：競技方法の表でプログラムNOを消して離れると、落ちずに行の確かめで「No.が設定されていません」と断り、行に留まる
    <Fact>
    Public Sub New_ProgramNumberClearedInTheWizard_IsRefusedWithAMessage()
        Dim d As Swimmy.dlgNew = WizardWithAProgram()
        Try
            Dim grid As Swimmy.DataGridViewEX = d.dgvRace2Individual
            grid.CurrentCell = grid.Rows(0).Cells("プログラムNO")
            grid.BeginEdit(True)
            ' Blanks the programme number of the committed row in the editor.
            grid.EditingControl.Text = ""
            ModalTitles.Clear()
            ' PressOK answers the error that the row check raises on leaving.
            OnModal(AddressOf PressOK)
            grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("種目")
            Assert.Equal({"エラー"}, ModalTitles)
            ' The current row stays row 0, so the grid refused to leave it.
            Assert.Equal(0, grid.CurrentCellAddress.Y)
        Finally
            OnModal()
            d.Close()
        End Try
    End Sub

    ' 2 新規作成：開催競技に入れた二つのクラスをクラスの頁で消すと、開催種目のクラスから両方とも消える
    <Fact>
    Public Sub New_TwoClassesDeletedAfterTheEvents_LeaveTheEventsClassList()
        Dim steps As New GridFocusTests
        Dim d As Swimmy.dlgNew = CType(CallPrivate(steps, "NewMeetWizard"), Swimmy.dlgNew)
        Try
            CallPrivate(steps, "ToProgramPage", d)   ' 自由形50m を全クラスで開催
            ' Before any deletion, the wizard's event row lists all four sample classes.
            Assert.Equal("1,2,3,4", GetValuefromSQL("SELECT クラス FROM 開催種目DB"))
            ' Returns to the first page, where the class grid is, by three Prev steps.
            d.btnPrev4.PerformClick() : d.btnPrev3.PerformClick() : d.btnPrev2.PerformClick()
            Dim classes As DataTable = CType(d.dgvClass1Individual.DataSource, DataTable)
            ' Deletes classes 1 and 2 from the bound table. Next on the first page then saves the
            ' classes, and the event's class list keeps only 3 and 4.
            For Each row In classes.Select("クラスID IN (1, 2)") : row.Delete() : Next
            d.btnNext1.PerformClick()
            Assert.Equal("3,4", GetValuefromSQL("SELECT クラス FROM 開催種目DB"))
        Finally
            d.Close()
        End Try
    End Sub

    ' 2 新規作成：得点の頁で順位を 8 から 5 へ一度に減らすと、得点は 5 位まで、どれも 1 点以上
    <Fact>
    Public Sub New_PlacesCutFromEightToFive_ScorePlacesOneToFive()
        Dim d As Swimmy.dlgNew = WizardWithAProgram()
        OnModal(AddressOf PressOK)   ' 男子の行がないという確認は OK
        d.btnNext4.PerformClick()
        d.btnNext5.PerformClick()
        ' Lowers the number of scored places from 8 to 5 in one step, before the last Next writes
        ' the points.
        d.udPoint.Value = 5
        d.btnNext6.PerformClick()
        Assert.Equal(DialogResult.OK, d.DialogResult)
        ' Points PROVIDER at the file the wizard wrote, so the SQL helpers read that meet.
        Swimmy.ModuleMain.PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & d.FileName   ' 書かれた大会ファイル
        Assert.Equal(5, GetValuefromSQL("SELECT MAX(順位) FROM 得点DB"))
        Assert.Equal(1, GetValuefromSQL("SELECT MIN(得点) FROM 得点DB"))
    End Sub

    ' 2 新規作成：すでにある大会の名前では次の頁へ進まない
    <Fact>
    Public Sub New_RefusesANameAlreadyUsed()
        OpenSampleMeet()
        Dim stayed As Boolean = False
        OnModal(Later(Sub(f)
                          Dim d As Swimmy.dlgNew = CType(f, Swimmy.dlgNew)
                          d.cmbRaceName.Text = "試験大会"
                          d.cmbRacePlace.Text = "市民プール"
                          d.btnNext1.PerformClick()
                          ' pnlNewRace1 still visible after Next means the wizard stayed on its
                          ' first page.
                          stayed = d.pnlNewRace1.Visible
                          d.btnCancel1.PerformClick()
                      End Sub))
        ' dlgNew is shown directly rather than through the main form, and the first handler
        ' cancels it.
        Assert.Equal(DialogResult.Cancel, New Swimmy.dlgNew(True).ShowDialog())
        Assert.True(stayed)
        ' 一覧の名前と同じなので過去の大会の写しを尋ねられ（取り消し）、次へで名前の誤り
        Assert.Equal({"過去の大会より設定", "エラー"}, ModalTitles.Skip(1))
    End Sub

    ' 2 新規作成：過去の大会を選ぶと、設定と大会記録を写し、申込・選手・キー・パスワードは写さない（写しは最適化する）
    <Fact>
    Public Sub New_CopiesAPastMeetWithoutEntries()
        Dim past As String = OpenSampleMeet()
        ' The past meet gets a meet record, a licence key and a password, so the test can show
        ' which of them the copy keeps.
        UpdateDatabase("INSERT INTO 大会記録DB (種目ID, 性別ID, クラスID, 記録, 氏名, 無効) VALUES (2, 1, 5, 27.5, '記録保持者', FALSE)")
        UpdateDatabase("UPDATE 大会マスタ SET ライセンスキー = 'KEY'")
        SetPassword(past, "secret")
        Dim copied As DataTable = Nothing
        Dim counts As Object() = Nothing
        OnModal(Later(Sub(f)
                          Dim d As Swimmy.dlgNew = CType(f, Swimmy.dlgNew)
                          ' Choosing an existing name raises the copy question, which the second
                          ' handler answers OK. The queries then read the copy the wizard works
                          ' on.
                          d.cmbRaceName.SelectedIndex = d.cmbRaceName.Items.IndexOf("試験大会")
                          copied = GetTableFromSQL("SELECT 大会, 会場, ライセンスキー, パスワード FROM 大会マスタ")
                          counts = {GetValuefromSQL("SELECT COUNT(*) FROM 大会記録DB"), GetValuefromSQL("SELECT COUNT(*) FROM 選手マスタ"),
                                    GetValuefromSQL("SELECT COUNT(*) FROM 記録DB"), GetValuefromSQL("SELECT COUNT(*) FROM 競技DB")}
                          d.btnCancel1.PerformClick()
                      End Sub),
                Sub(box) box.DialogResult = DialogResult.OK)
        Call New Swimmy.dlgNew(True).ShowDialog()
        Assert.Equal("過去の大会より設定", ModalTitles(1))
        Assert.Equal(New Object() {"テスト水泳大会", "市民プール", DBNull.Value, DBNull.Value}, copied.Rows(0).ItemArray)
        ' Meet records, swimmers, records and events in the copy: the one inserted meet record is
        ' kept, no swimmers or records, and 46 event rows.
        Assert.Equal(New Object() {1, 0, 0, 46}, counts)
    End Sub

    ' 3 開く：パスワードが違えば開かず、取り消すと前の大会が開いたまま
    <Fact>
    Public Sub Open_WrongPasswordThenCancel_KeepsTheOpenMeet()
        Dim first As String = OpenSampleMeet()
        Dim second As String = Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "第二大会.mdb")
        IO.File.Copy(first, second)
        SetPassword(second, "secret")
        StartMain()
        CallPrivate(main, "OpenFile", first)
        Dim title As String = main.Text
        ModalTitles.Clear()
        OnModal(Sub(f) ChooseFile(f, second),
                Later(Sub(f)
                          Dim dlg As Swimmy.dlgPassword = CType(f, Swimmy.dlgPassword)
                          dlg.txtPassword.Text = "wrong"
                          dlg.btnOK.PerformClick()
                          dlg.btnCancel.PerformClick()
                      End Sub))
        CallPrivate(main, "btnOpen_Click", main, EventArgs.Empty)
        Assert.Equal({"パスワード"}, ModalTitles.Skip(2))   ' 開く、パスワードの画面、違うという知らせだけ
        Assert.Equal(first, Swimmy.ModuleMain.strFilePath)
        Assert.Equal("試験大会", Swimmy.ModuleMain.strFileCompName)
        Assert.EndsWith(first, Swimmy.ModuleMain.PROVIDER)
        ' The window title is unchanged, so the first meet is still the open one.
        Assert.Equal(title, main.Text)
    End Sub

    ' 4 印刷：どの画面もプレビューの頁が描ける
    <Fact>
    Public Sub Print_PreviewDrawsPagesOfEveryView()
        Dim file As String = OpenSampleMeet()
        StartMain()
        CallPrivate(main, "OpenFile", file)
        Dim pages As New List(Of Integer)
        ' The main form's bounds are taken before any preview, to prove the previews never move
        ' it.
        Dim bounds As Drawing.Rectangle = main.Bounds
        For i As Integer = 0 To Swimmy.ModuleMain.VIEW_LIST.Length - 1
            main.tscbSelectView.SelectedIndex = i
            Dim dlg As New Swimmy.dlgPrintPreview(main)
            dlg.Show()
            ' プレビューはメイン画面に重なり（メイン画面は動かない）、前のプレビューを閉じた後も頁を描く
            Assert.Equal(bounds, main.Bounds)
            Assert.True(ShowsAPage(dlg.ppcPreview), Swimmy.ModuleMain.VIEW_LIST(i))
            Assert.Equal(1, PreviewPages())
            ' MaximumPage is read after the preview has drawn, so it holds this view's page total.
            pages.Add(Swimmy.ModulePrint.MaximumPage)
            ' プレビューのクリックで拡大、もう一度で戻る
            CallPrivate(dlg, "ppcPreview_Click", dlg.ppcPreview, EventArgs.Empty)
            CallPrivate(dlg, "ppcPreview_Click", dlg.ppcPreview, EventArgs.Empty)
            Assert.True(dlg.ppcPreview.Zoom > 0 AndAlso CBool(dlg.ppcPreview.Tag))
            dlg.Close()
        Next
        ' 申込は 16 人で 2 頁、プログラムは組がまだないので 0 頁
        Assert.Equal(2, pages(0))
        Assert.Equal(0, pages(1))
    End Sub

    ' 4 印刷：ランキングのクラスごとの印刷（タイプ 1）は、一つのプログラムの同じクラスの女子と男子を別の頁にし、どの組も頁に入る
    <Fact>
    Public Sub Print_RankingByClassGivesEachSexOfAClassItsOwnPage()
        Dim file As String = OpenSampleMeet()
        ' 自由形50m の女子（No.1）と男子（No.2）を一つのプログラム No.1 にする
        Assert.True(UpdateDatabase(New List(Of String) From {"UPDATE 競技DB SET プログラムNO = 1, 競技順序1 = 0 WHERE プログラムNO = 2",
                                                             "DELETE FROM プログラムNOマスタ WHERE プログラムNO = 2", "UPDATE 印刷マスタ SET タイプ = 1 WHERE 画面ID = 2"}))
        StartMain()
        CallPrivate(main, "OpenFile", file)
        ' プログラム作成、No.1 に記録を入れてランキング作成（ViewJobsATests.RankProgram1 と同じ）
        OnModal(Later(Sub(f) CType(f, Swimmy.dlgExeProgram).btnOK.PerformClick()), AddressOf PressOK, AddressOf PressOK)
        CallPrivate(main, "btnExeProgram_Click", main, EventArgs.Empty)
        ' Gives each swimmer of programme 1 a distinct time, 30 plus 記録ID/100; 記録ID 7 gives 30.07.
        Assert.True(UpdateDatabase("UPDATE 記録DB SET 記録 = 30 + 記録ID / 100 WHERE プログラムNO = 1 AND 選手ID > 0"))
        OnModal(Later(Sub(f)
                          Dim ranking = CType(f, Swimmy.dlgExeRanking)
                          ranking.chkAll.Checked = False
                          ' Ranks only programme 1 instead of all programmes.
                          ranking.cmbExeRanking.SelectedValue = 1
                          ranking.btnOK.PerformClick()
                      End Sub), AddressOf PressOK)
        CallPrivate(main, "btnExeRanking_Click", main, EventArgs.Empty)
        main.tscbSelectView.SelectedIndex = 2
        ' Reduces each ranking row to a 'sex/class' key from the formatted cells, in grid order.
        Dim groups As List(Of String) = main.dgvRankingView.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("性別1").FormattedValue) & "/" & CStr(r.Cells("クラス1").FormattedValue)).ToList()
        Dim dlg As New Swimmy.dlgPrintPreview(main)
        dlg.Show()
        ' Drawing sets MaximumPage. The expected count is the number of runs of equal keys, where
        ' a key counts when it is first or differs from the one before; 女子/1, 女子/1, 男子/1 gives 2.
        PreviewPages()
        dlg.Close()
        ' 頁数は 性別1・クラス1 の組（続く行）の数：5 クラス × 女子・男子 で 10
        Assert.Equal(groups.Where(Function(g, i) i = 0 OrElse g <> groups(i - 1)).Count(), Swimmy.ModulePrint.MaximumPage)
    End Sub

    ' 4 印刷：プログラムの印刷設定（2列印刷）が記録され、プレビューに使われる
    <Fact>
    Public Sub Print_SetupPrintChoosesTheProgramLayout()
        Dim file As String = OpenSampleMeet()
        StartMain()
        CallPrivate(main, "OpenFile", file)
        ' View 1 is the programme view.
        main.tscbSelectView.SelectedIndex = 1
        Dim dlg As New Swimmy.dlgPrintPreview(main)
        dlg.Show()
        OnModal(Sub(f)
                    Dim setup As Swimmy.dlgSetupPrint = CType(f, Swimmy.dlgSetupPrint)
                    ' Index 1 of the type list is the two-column layout, kept as print type 1 both
                    ' in memory and in 印刷マスタ.
                    setup.cmbType.SelectedIndex = 1
                    setup.btnOK.PerformClick()
                End Sub)
        dlg.btnSetupPrint.PerformClick()
        Assert.Equal(1, Swimmy.ModulePrint.intPrintType)
        Assert.Equal(1, GetValuefromSQL("SELECT タイプ FROM 印刷マスタ WHERE 画面ID = 1"))
        Assert.Equal(1, PreviewPages())
        dlg.Close()
    End Sub

    ' 4 印刷：印刷とプログラムの Excel 出力はライセンスの確認から始まり、キーがなければ何もしない
    <Fact>
    Public Sub Print_PrintAndExcelBeginBehindTheLicenceCheck()
        Dim file As String = OpenSampleMeet()
        StartMain()
        CallPrivate(main, "OpenFile", file)
        main.tscbSelectView.SelectedIndex = 1
        Dim dlg As New Swimmy.dlgPrintPreview(main)
        dlg.Show()
        ' The Excel button is visible for the programme view.
        Assert.True(dlg.btnExcel.Visible)
        For Each button As Button In {dlg.btnPrint, dlg.btnExcel}
            ModalTitles.Clear()
            ' ライセンスキーの画面（出るときにモニタリング募集のメッセージを出す）をキーを入れずに閉じる
            OnModal(Later(Sub(licence)
                              WaitFor(Function() ModalTitles.Contains("モニタリング試用募集中"), 5)
                              licence.Close()
                          End Sub), Sub(box) box.Close())
            button.PerformClick()
            ' Exactly these two titles for each button, so nothing further was printed or
            ' exported.
            Assert.Equal({"ライセンスキー", "モニタリング試用募集中"}, ModalTitles)
        Next
        ' No Excel file of the programme was written to the desktop.
        Assert.False(IO.File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "試験大会 - 印刷用プログラム.xlsx")))
        dlg.Close()
    End Sub

    ' 4 印刷（確認の後ろから）：プレビューを出した後の印刷も、頁はプレビューでなくプリンターへ行く
    <Fact>
    Public Sub Print_AfterThePreviewGoesToThePrinter()
        Dim file As String = OpenSampleMeet()
        StartMain()
        CallPrivate(main, "OpenFile", file)
        Dim dlg As New Swimmy.dlgPrintPreview(main)
        dlg.Show()
        ' Lets the preview finish drawing before the real print starts.
        Application.DoEvents()
        Dim toPreview As New List(Of Boolean)
        ' Records, for each page printed, whether the document's controller is still a preview
        ' controller.
        Dim page As PrintPageEventHandler = Sub() toPreview.Add(Swimmy.ModulePrint.pdDocument.PrintController.IsPreview)
        AddHandler Swimmy.ModulePrint.pdDocument.PrintPage, page
        ' Accepts the print dialog.
        OnModal(Sub(print) print.DialogResult = DialogResult.OK)
        Swimmy.ModulePrint.Print()
        RemoveHandler Swimmy.ModulePrint.pdDocument.PrintPage, page
        dlg.Close()
        ' Two pages were printed, and neither went to a preview controller.
        Assert.Equal({False, False}, toPreview)
    End Sub

End Class
