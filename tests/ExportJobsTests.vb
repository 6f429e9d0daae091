Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

''' <summary>
''' 賞状・復元・終了・エクスポート・エントリーファイル（shared/JOBS.md 5, 6, 7, 10, 11）：メイン画面を出して大会を開き、
''' ボタンの処理を呼んで、出てくる画面を利用者と同じ順に操作する。ライセンスの要る仕事は確認の後ろから始める。
''' 書き出しはデスクトップに作られるので、試験の大会（試験大会）のファイルは前後で消す。
''' </summary>
Public Class ExportJobsTests
    Implements IDisposable

    ''' <summary>
    ''' The desktop folder may not exist on the test host, so the constructor creates it before
    ''' exports write there.
    ''' </summary>
    Private ReadOnly desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    Private main As Swimmy.frmMain

    ''' <summary>
    ''' xUnit makes a new instance for each test. Leftover output is deleted first so the file-count
    ''' asserts see only this test's files.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(desktop)
        DeleteOutput()
        ModalTitles.Clear()
    End Sub

    ''' <summary>
    ''' The exit test closes the main form itself, so Close is skipped once it is disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If main IsNot Nothing AndAlso Not main.IsDisposed Then main.Close()
        DeleteOutput()
    End Sub

    Private Sub DeleteOutput()
        ' Only files whose names start with the test meet's prefix are deleted, the same prefix
        ' OnDesktop uses.
        For Each f As String In Directory.GetFiles(desktop, "試験大会 - *")
            File.Delete(f)
        Next
    End Sub

    ''' <summary>起動して大会を開く（起動フォルダの Data.mdb の代わりに、Load の後は試験の大会を読ませる）</summary>
    Private Sub StartMain(file As String)
        OnModal()
        main = New Swimmy.frmMain
        ' The handler is added after construction, so it runs after the form's own Load handling
        ' and points PROVIDER at the test meet file.
        AddHandler main.Load, Sub() PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file
        ' Mono raises Shown later (posted): its box (ヒント, 新しい版) must come before the test's own handlers are queued
        Dim shown As Boolean = False
        AddHandler main.Shown, Sub() shown = True
        main.Show()
        ' OpenFile waits until Shown has been raised, so boxes shown at startup are not mixed with
        ' this test's modal handlers.
        WaitFor(Function() shown)
        CallPrivate(main, "OpenFile", file)
    End Sub

    Private Sub ShowView(view As Integer)
        ' Views are numbered by VIEW_LIST_INDEX, and changing the combo's SelectedIndex switches
        ' the view.
        main.tscbSelectView.SelectedIndex = VIEW_LIST_INDEX.IndexOf(view)
    End Sub

    ''' <summary>メニューのボタン（ButtonEx はフォーカスを取らないので、クリックの処理を呼ぶ）</summary>
    Private Sub Click(name As String)
        ' The handler is found by name and called with the main form as sender.
        CallPrivate(main, name & "_Click", main, EventArgs.Empty)
    End Sub

    ''' <summary>ライセンスキーの画面（出るときにモニタリング募集のメッセージを出す）をキーを入れずに閉じる</summary>
    Private Shared Sub CloseLicence()
        ' The licence form is closed only after the monitoring message box has appeared. The
        ' second handler closes that box.
        OnModal(Later(Sub(licence)
                          WaitFor(Function() ModalTitles.Contains("モニタリング試用募集中"), 5)
                          licence.Close()
                      End Sub), Sub(box) box.Close())
    End Sub

    ''' <summary>ファイルを開く画面（Mono の OpenFileDialog）でファイル名を入れて開く</summary>
    Private Shared Function ChooseFile(file As String) As Action(Of Form)
        ' all walks the control tree depth-first. It is declared as Nothing first so the lambda
        ' can call itself.
        Return Sub(f)
                   Dim all As Func(Of Control, IEnumerable(Of Control)) = Nothing
                   all = Function(c) c.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(all(k)))
                   ' An exact ComboBox type with DropDown style is taken as the file-name box,
                   ' which skips derived combo boxes.
                   all(f).OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   all(f).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
               End Sub
    End Function

    Private Function OnDesktop(name As String) As String
        Return Path.Combine(desktop, "試験大会 - " & name)
    End Function

    Private Shared Function Cells(row As IRow) As String()
        Return row.Cells.Select(Function(c) c.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Each row becomes one comma-joined string, so whole query results can be compared before and
    ''' after.
    ''' </summary>
    Private Shared Function Rows(sql As String) As String()
        Return GetTableFromSQL(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
    End Function

    ''' <summary>組・レーンの作成、エントリータイムのコピー、プログラム1のランキング（実行メニューの仕事）</summary>
    Private Shared Sub SwimProgramOne()
        ' PressOK answers the box the program-making dialog shows after OK. WaitFor blocks until
        ' the dialog has disposed itself.
        Dim exe As New Swimmy.dlgExeProgram
        exe.Show()
        OnModal(AddressOf PressOK)
        exe.btnOK.PerformClick()
        WaitFor(Function() exe.IsDisposed)
        Swimmy.ModuleExe.ExeCopyEntryTime()
        Dim rank As New Swimmy.dlgExeRanking
        rank.Show()
        ' Ranking runs for program 1 only.
        rank.cmbExeRanking.SelectedValue = 1
        OnModal()
        rank.btnOK.PerformClick()
        WaitFor(Function() rank.IsDisposed)
    End Sub

    ' 10 エクスポート：申込はライセンスなしで、所属ごとの .xls に画面と同じ列と選手を書く（列幅も画面から）
    <Fact>
    Public Sub Export_EntriesWriteAnXlsPerClubLikeTheGrid()
        StartMain(OpenSampleMeet())
        ShowView(0)
        OnModal(AddressOf PressOK, AddressOf PressOK)
        Click("btnExport")
        ' The sample meet has three clubs, so three .xls files are written.
        Assert.Equal(3, Directory.GetFiles(desktop, "試験大会 - 申込(*).xls").Length)
        Dim sheet As ISheet
        Using fs As FileStream = File.OpenRead(OnDesktop("申込(さくらSC).xls"))
            sheet = New HSSFWorkbook(fs).GetSheet("個人")
        End Using
        Dim grid As List(Of DataGridViewColumn) = main.dgvOrderIndividual.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList()
        ' The header row must match the visible grid columns in display order.
        Assert.Equal(grid.Select(Function(c) c.HeaderText), Cells(sheet.GetRow(0)))
        ' Both sides are sorted because the sheet and the query may order names differently. Rows
        ' 1 to LastRowNum are the data rows below the header.
        Assert.Equal(Rows("SELECT 氏名 FROM 選手マスタ WHERE 所属ID = 1").OrderBy(Function(n) n), Enumerable.Range(1, sheet.LastRowNum).Select(Function(r) sheet.GetRow(r).GetCell(0).ToString()).OrderBy(Function(n) n))
        ' Width is the grid width in pixels divided by 6, in 1/256-character units, e.g. 120 px
        ' gives 5120.
        Assert.Equal(CInt(main.dgvOrderIndividual.Columns("氏名").Width / 6 * 256), sheet.GetColumnWidth(0))
    End Sub

    ' 10 エクスポート：他の画面はライセンスの確認から始まる。確認の後ろでは、所属別結果を所属ごとに個人と団体のシートへ
    <Fact>
    Public Sub Export_ResultsBeginBehindTheLicenceCheck()
        StartMain(OpenSampleMeet())
        ShowView(3)
        CloseLicence()
        Click("btnExport")
        ' The licence screen appeared, and no file was written.
        Assert.Contains("ライセンスキー", ModalTitles)
        Assert.Empty(Directory.GetFiles(desktop, "試験大会 - *"))
        OnModal(AddressOf PressOK, AddressOf PressOK)
        ' FileExportResult is called directly, skipping the licence check that Click goes through.
        CallPrivate(main, "FileExportResult")
        Using fs As FileStream = File.OpenRead(OnDesktop("所属別結果(北高校水泳部).xls"))
            Dim book As New HSSFWorkbook(fs)
            Assert.Equal({"個人", "団体"}, Enumerable.Range(0, book.NumberOfSheets).Select(Function(i) book.GetSheetName(i)))
            ' Six result rows and two relay rows sit below each header.
            Assert.Equal(6, book.GetSheet("個人").LastRowNum)
            Assert.Equal(2, book.GetSheet("団体").LastRowNum)
        End Using
    End Sub

    ' 10 エクスポート：団体種目のない大会では、所属別結果の団体の欄は閉じていて、団体のシートは作らない
    <Fact>
    Public Sub Export_ResultsOfAMeetWithoutRelaysHaveNoRelaySheet()
        Dim meet As String = OpenSampleMeet()
        ' All relay data goes before the meet opens, so the view is built without relays.
        UpdateDatabase(New List(Of String) From {"DELETE FROM 団体オーダーDB",
            "DELETE FROM 記録DB WHERE 競技ID IN (SELECT 競技ID FROM 競技DB WHERE 種目ID IN (SELECT 種目ID FROM 団体種目DB))",
            "DELETE FROM 競技DB WHERE 種目ID IN (SELECT 種目ID FROM 団体種目DB)",
            "DELETE FROM 開催種目DB WHERE 種目ID IN (SELECT 種目ID FROM 団体種目DB)"})
        StartMain(meet)
        ShowView(3)
        Assert.True(main.scResultView2.Panel2Collapsed)
        OnModal(AddressOf PressOK, AddressOf PressOK)
        CallPrivate(main, "FileExportResult")
        Using fs As FileStream = File.OpenRead(OnDesktop("所属別結果(北高校水泳部).xls"))
            Assert.Equal(1, New HSSFWorkbook(fs).NumberOfSheets)
        End Using
    End Sub

    ' 10 エクスポート：大会記録のない種目（除外も Null）は空欄で書く
    <Fact>
    Public Sub Export_EventsWithoutAMeetRecordAreWrittenBlank()
        StartMain(OpenSampleMeet())
        ShowView(8)
        OnModal(AddressOf PressOK, AddressOf PressOK)
        CallPrivate(main, "FileExportRecord")
        Using fs As FileStream = File.OpenRead(OnDesktop("大会記録.xls"))
            Dim sheet As ISheet = New HSSFWorkbook(fs).GetSheet("大会記録")
            ' One sheet row is written per grid row, below the header.
            Assert.Equal(main.dgvRecord.Rows.Count, sheet.LastRowNum)
            ' The 除外 column is found by header text, and the first record's empty 除外 must come out
            ' as an empty cell.
            Assert.Equal("", sheet.GetRow(1).GetCell(Cells(sheet.GetRow(0)).ToList().IndexOf("除外")).ToString())
        End Using
    End Sub

    ' 10 エクスポート：大会新記録がなくても、表彰の画面は（大会新記録の欄を選んだままでも）入賞者の欄を書き出す
    <Fact>
    Public Sub Export_WinnersWithoutANewRecordAreWritten()
        Dim meet As String = OpenSampleMeet()
        SwimProgramOne()
        ' 前の大会から写した、どの記録にも破られない大会記録
        Assert.True(UpdateDatabase("INSERT INTO 大会記録DB (種目ID, 性別ID, クラスID, 記録) SELECT S.種目ID, SE.性別ID, C.クラスID, 1 FROM 種目マスタ S, 性別マスタ SE, クラスマスタ C"))
        StartMain(meet)
        ShowView(9)
        Assert.Equal(0, main.dgvWinNew.Rows.Count)
        OnModal(AddressOf PressOK, AddressOf PressOK)
        CallPrivate(main, "FileExportWin")
        Assert.NotEmpty(Directory.GetFiles(desktop, "試験大会 - *.xls"))
    End Sub

    ' 5 賞状：テンプレート.xls の賞状シートの ##キー## を1位の選手で埋めた PDF をプレビューに出す。印刷はライセンスの確認から
    <Fact>
    Public Sub Award_CertificateIsAPdfOfTheWinner()
        OpenSampleMeet()
        SwimProgramOne()
        ' 実行ファイルの隣のテンプレート.xls は試験ホストの起動フォルダにないので、写し先に先に置く
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "テンプレート.xls"), Path.Combine(DATABASE_PATH, "テンプレート.xls"))
        StartMain(strFilePath)
        Dim winner As String = "", text As String = ""
        OnModal(Later(Sub(f)
                          Dim dlg As Swimmy.dlgPrintPreviewAward = CType(f, Swimmy.dlgPrintPreviewAward)
                          WaitFor(Function() dlg.cmbAwardType.DataSource IsNot Nothing)
                          dlg.cmbAwardType.SelectedValue = 1
                          ' The preview is ready when printing is enabled and the tmp file exists.
                          WaitFor(Function() dlg.btnPrint.Enabled AndAlso File.Exists(Path.Combine(DATABASE_PATH, "tmp", "賞状.tmp")))
                          winner = dlg.dgvAwardTarget1.Rows(0).Cells("氏名").Value
                          dlg.dgvAwardTarget1.CurrentCell = dlg.dgvAwardTarget1.Rows(0).Cells("氏名")
                          WaitFor(Function() dlg.pdfPreview.BackgroundImage IsNot Nothing)
                          ' pdftotext writes the PDF's text to standard output ("-"), which is
                          ' read back for the asserts.
                          Dim info As New ProcessStartInfo("pdftotext", """" & Path.Combine(DATABASE_PATH, "tmp", "賞状.tmpp") & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
                          Using p As Process = Process.Start(info)
                              text = p.StandardOutput.ReadToEnd()
                          End Using
                          ' Titles are cleared so ModalTitles(0) is the first box printing opens.
                          ModalTitles.Clear()
                          CloseLicence()
                          dlg.btnPrint.PerformClick()
                          dlg.btnExit.PerformClick()
                      End Sub))
        Click("btnPrintAward")
        Assert.Equal("山田 花子", winner)
        Assert.Contains("山田 花子", text)
        Assert.Contains("0:38.50", text)
        Assert.Equal("ライセンスキー", ModalTitles(0))
        ' Printing stops at the licence check, so no print dialog opens.
        Assert.DoesNotContain("Print", ModalTitles)
    End Sub

    ' 6 復元：選んだバックアップを大会に戻し、戻す前の状態もバックアップに残す
    <Fact>
    Public Sub Restore_PutsTheBackupBackAndKeepsTheCurrentState()
        StartMain(OpenSampleMeet())
        Dim backup As String = CreateBackup(True)
        UpdateDatabase("DELETE FROM 所属マスタ WHERE 所属ID = 1")
        ' バックアップの名前は秒まで：戻す前のバックアップが別の名前になるように
        Threading.Thread.Sleep(1100)
        ' The first handler answers the confirmation, and the second types the backup path into
        ' the open-file dialog.
        OnModal(AddressOf PressOK, ChooseFile(Path.Combine(DATABASE_PATH, "BK", backup)))
        Click("btnRestore")
        ' The restored backup still has the deleted club, so the group grid has three rows again.
        Assert.Equal(3, main.dgvOrderGroup.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Count())
        ' The backup made before the restore sits next to the chosen one.
        Assert.Equal(2, Directory.GetFiles(Path.Combine(DATABASE_PATH, "BK")).Length)
    End Sub

    ' 7 終了：メイン画面を閉じ、開いている大会をバックアップする
    <Fact>
    Public Sub Exit_ClosesAndBacksUpTheMeet()
        StartMain(OpenSampleMeet())
        Click("btnExit")
        Assert.True(main.IsDisposed)
        ' Exit writes exactly one backup .dat of the meet.
        Assert.Single(Directory.GetFiles(Path.Combine(DATABASE_PATH, "BK"), "試験大会_*.dat"))
    End Sub

    ' 11 エントリーファイル：所属ごとの個人と団体の CSV を作り、空にした大会へ取り込むと同じ申込に戻る
    <Fact>
    Public Sub EntryFile_CsvPerClubImportsBack()
        StartMain(OpenSampleMeet())
        ShowView(0)
        Const SQL_ENTRIES As String = "SELECT G.所属, S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, R.競技ID, R.エントリー FROM (記録DB R INNER JOIN 選手マスタ S ON S.選手ID = R.選手ID) INNER JOIN 所属マスタ G ON G.所属ID = S.所属ID WHERE R.競技ID NOT IN (SELECT 競技ID FROM 競技DB WHERE 種目ID IN (SELECT 種目ID FROM 団体種目DB)) ORDER BY S.ﾌﾘｶﾞﾅ, R.競技ID"
        Const SQL_RELAYS As String = "SELECT G.所属, R.競技ID, R.エントリー, O.順序, S.氏名 FROM ((記録DB R INNER JOIN 所属マスタ G ON G.所属ID = R.選手ID) INNER JOIN 団体オーダーDB O ON O.記録ID = R.記録ID) INNER JOIN 選手マスタ S ON S.選手ID = O.選手ID ORDER BY R.競技ID, G.所属, O.順序"
        ' Entries and relays are snapshotted before export, to compare after re-import.
        Dim entries As String() = Rows(SQL_ENTRIES), relays As String() = Rows(SQL_RELAYS)
        OnModal(AddressOf PressOK, AddressOf PressOK)
        Click("btnEntryFile")
        Dim individual As String() = Directory.GetFiles(desktop, "試験大会 - エントリーファイル個人(*).csv")
        Dim team As String() = Directory.GetFiles(desktop, "試験大会 - エントリーファイル団体(*).csv")
        Assert.Equal(3, individual.Length)
        Assert.Equal(3, team.Length)
        ' Clubs, swimmers and entries are emptied, so import must create them all again.
        UpdateDatabase(New List(Of String) From {"DELETE FROM 団体オーダーDB", "DELETE FROM 記録DB", "DELETE FROM 選手マスタ", "DELETE FROM 所属マスタ"})
        For Each csv As String In individual.Concat(team)
            Dim dlg As New Swimmy.dlgImport(0)
            ' ファイルは作業スレッドが読むので、読み終えて取込ボタンが使えるようになってから押す
            Dim poll As New Timer With {.Interval = 100}
            AddHandler poll.Tick, Sub()
                                      If dlg.dgvImport.DataSource Is Nothing OrElse Not dlg.btnImport.Enabled Then Exit Sub
                                      poll.Stop()
                                      dlg.btnImport.PerformClick()
                                  End Sub
            ' The handlers answer the dialog's modals in order: start polling, OK, choose the CSV,
            ' OK after import.
            OnModal(Sub(f) poll.Start(), AddressOf PressOK, ChooseFile(csv), AddressOf PressOK)
            Assert.Equal(DialogResult.OK, dlg.ShowDialog())
        Next
        Assert.Equal(entries, Rows(SQL_ENTRIES))
        Assert.Equal(relays, Rows(SQL_RELAYS))
    End Sub

    ' 印刷用プログラム（印刷のプレビューからの Excel 出力）：ライセンスの確認の後ろから、組・レーンの並んだ .xlsx を作る
    <Fact>
    Public Sub ProgramExcel_IsAnXlsxOfTheHeats()
        OpenSampleMeet()
        SwimProgramOne()
        StartMain(strFilePath)
        ShowView(1)
        Dim dlg As New Swimmy.dlgPrintPreview(main)
        dlg.Show()
        OnModal(AddressOf PressOK)
        CallPrivate(dlg, "FileExportProgram")
        dlg.Close()
        Using fs As FileStream = File.OpenRead(OnDesktop("印刷用プログラム.xlsx"))
            Dim sheet As ISheet = New XSSFWorkbook(fs).GetSheetAt(0)
            ' The first cell heads program 1.
            Assert.StartsWith("No.1 ", sheet.GetRow(0).GetCell(0).ToString())
            ' The swimmer is searched in the first 12 rows, where the heats of program 1 are
            ' expected.
            Assert.Contains("山田 花子", Enumerable.Range(0, 12).SelectMany(Function(r) Cells(sheet.GetRow(r))))
        End Using
    End Sub

    ' 16 プログラム：左の一覧で種目や組を押すと、レースの表はその組の1レーン目を一番上に出す（Mono は動かさなかった）
    <Fact>
    Public Sub Program_ListClickBringsTheHeatToTheTop()
        OpenSampleMeet()
        SwimProgramOne()
        StartMain(strFilePath)
        ShowView(1)
        ' The row index at a point just under the column headers is the top visible row.
        Dim top As Func(Of Integer) = Function() main.dgvProgramRace.HitTest(5, main.dgvProgramRace.ColumnHeadersHeight + 5).RowIndex
        ' Choosing a row in the event list must scroll the race grid so the current row is on top.
        main.dgvProgramEvent.CurrentCell = main.dgvProgramEvent.Rows(5).Cells("プログラムNO")
        Assert.Equal(main.dgvProgramRace.CurrentRow.Index, top())
        main.dgvProgramSet.CurrentCell = main.dgvProgramSet.Rows(1).Cells("組")
        Assert.Equal(main.dgvProgramRace.CurrentRow.Index, top())
    End Sub

    ' 16 賞状：2行目の氏名を押しても表は横にずれず、チェックの列が左端に見えたまま（Mono は隠れた列も数えてずらした）
    <Fact>
    Public Sub Award_ClickOnANameKeepsTheTickColumnInView()
        OpenSampleMeet()
        SwimProgramOne()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "テンプレート.xls"), Path.Combine(DATABASE_PATH, "テンプレート.xls"))
        StartMain(strFilePath)
        Dim first As String = ""
        OnModal(Later(Sub(f)
                          Dim dlg As Swimmy.dlgPrintPreviewAward = CType(f, Swimmy.dlgPrintPreviewAward)
                          WaitFor(Function() dlg.dgvAwardTarget1.Rows.Count > 1)
                          dlg.dgvAwardTarget1.CurrentCell = dlg.dgvAwardTarget1.Rows(1).Cells("氏名")
                          ' The column at the grid's left edge must still be the tick column C
                          ' after a second-row name is clicked.
                          first = dlg.dgvAwardTarget1.Columns(dlg.dgvAwardTarget1.HitTest(5, 5).ColumnIndex).Name
                          WaitFor(Function() dlg.pdfPreview.BackgroundImage IsNot Nothing)
                          dlg.btnExit.PerformClick()
                      End Sub))
        Click("btnPrintAward")
        Assert.Equal("C", first)
    End Sub

End Class
