Imports System.Reflection

''' <summary>
''' データの仕事（8 切り取り・コピー・貼り付け、9 CSV インポート）と表の入力の確定（stubs/DataGridViewCommit.vb）：
''' 試験用の大会（tests/Meet.sql）をメイン画面で開き、ボタンの処理・表の操作・インポート画面から確かめる
''' </summary>
Public Class DataJobsTests

    ''' <summary>試験用の大会をメイン画面の「開く」で開く（ヒントなどのモーダル画面は閉じる）</summary>
    Private Shared Function OpenSampleInMain() As Swimmy.frmMain
        OpenSampleMeet()
        Dim main As New Swimmy.frmMain
        ' frmMain_Load は PROVIDER を exe の隣の Data.mdb（ここでは試験ホストのフォルダ）にし、Shown がそれを読む
        Dim provider As String = Swimmy.ModuleMain.PROVIDER
        ' Handlers run in the order they were added. This one is attached after New, so it runs
        ' after any Load handler wired during construction and puts back the provider captured
        ' just above.
        AddHandler main.Load, Sub() Swimmy.ModuleMain.PROVIDER = provider
        ' This is armed before Show because showing the form opens modal windows that would
        ' otherwise block this thread. The call with no actions is the one used to dismiss them.
        OnModal()
        main.Show()
        ' DoEvents lets the Shown handler, and anything it posted, run before the open button is
        ' pressed.
        Application.DoEvents()
        ' The file chooser is modal, so the action that types the meet's path must be registered
        ' before btnOpen_Click opens it.
        OnModal(ChooseFile(Swimmy.ModuleMain.strFilePath))
        CallPrivate(main, "btnOpen_Click", main, EventArgs.Empty)
        Return main
    End Function

    ''' <summary>ファイルを開く画面（Mono）：ファイル名の欄に書いて「Open」</summary>
    Private Shared Function ChooseFile(file As String) As Action(Of Form)
        Return Sub(f)
                   ' The editable combo box and the Open button are found by style and caption.
                   ' First throws InvalidOperationException when the dialog has no such control.
                   f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
               End Sub
    End Function

    ''' <summary>個人の申込の表（さくらSC）で、1行目の選手の自由形50m（種目ID 2、0:38.50）を選んだ状態にする</summary>
    Private Shared Function SelectEntryTime(main As Swimmy.frmMain) As Swimmy.DataGridViewEX
        Dim grid As Swimmy.DataGridViewEX = main.dgvOrderIndividual
        grid.Focus()
        ' Cells are found by column name. The column named after event ID 2 holds the entry time
        ' as a packed number, so 0:38.50 reads back as 38.5.
        grid.CurrentCell = grid.Rows(0).Cells("2")
        Return grid
    End Function

    <Fact>
    Public Sub CutAndPaste_MoveAnEntryTimeThroughTheClipboard()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim grid As Swimmy.DataGridViewEX = SelectEntryTime(main)
        ' Cut empties the cell and puts the packed value on the clipboard as text. That is why the
        ' text is "38.5" with no trailing zero.
        CallPrivate(main, "btnCut_Click", main, EventArgs.Empty)
        Assert.Equal(DBNull.Value, grid.CurrentCell.Value)
        Assert.Equal("38.5", Clipboard.GetText())
        ' Pasting the same text back writes the value into the emptied cell.
        CallPrivate(main, "btnPaste_Click", main, EventArgs.Empty)
        Assert.Equal(38.5, CDbl(grid.CurrentCell.Value))
        main.Close()
    End Sub

    ''' <summary>セルで Delete：表の KeyDown の処理がセルを空にする（行を選んだときは行の削除）</summary>
    <Fact>
    Public Sub DeleteKeyOnACell_EmptiesIt()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim grid As Swimmy.DataGridViewEX = SelectEntryTime(main)
        CallPrivate(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
        Assert.Equal(DBNull.Value, grid.CurrentCell.Value)
        main.Close()
    End Sub

    <Fact>
    Public Sub Paste_ConvertsATime_AndRefusesSecondsOver59()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim grid As Swimmy.DataGridViewEX = SelectEntryTime(main)
        Clipboard.SetText("1:05.32")
        CallPrivate(main, "btnPaste_Click", main, EventArgs.Empty)
        ' Times are packed as minutes × 100 plus seconds. For example, 1:05.32 gives 1 × 100 +
        ' 5.32 = 105.32.
        Assert.Equal(105.32, CDbl(grid.CurrentCell.Value))
        Clipboard.SetText("1:65.00")
        ' The list is cleared so that only windows opened by the next paste are counted.
        ModalTitles.Clear()
        OnModal()
        CallPrivate(main, "btnPaste_Click", main, EventArgs.Empty)
        ' Exactly one window titled エラー may appear, and the cell keeps 105.32 from the first
        ' paste.
        Assert.Equal({"エラー"}, ModalTitles)
        Assert.Equal(105.32, CDbl(grid.CurrentCell.Value))
        main.Close()
    End Sub

    ''' <summary>Mono の表でも、打ったタイムは CellValidating・CellParsing（画面の処理）を通ってまとめた数値で入る</summary>
    <Fact>
    Public Sub TypedTime_GoesThroughCellParsing_AndIsStoredPacked()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim grid As Swimmy.DataGridViewEX = SelectEntryTime(main)
        ' Text is written straight into the editing control, as typing would.
        grid.BeginEdit(True)
        grid.EditingControl.Text = "1:05.32"
        ' Moving the current cell to the remarks column ends the edit. That commit is what sends
        ' the text through the grid's validating and parsing steps.
        grid.CurrentCell = grid.Rows(0).Cells("備考")
        ' The edit must be over after the move, with the packed 105.32 stored.
        Assert.False(grid.IsCurrentCellInEditMode)
        Assert.Equal(105.32, CDbl(grid.Rows(0).Cells("2").Value))
        ' 秒が 60 以上なら画面の CellValidating が止め、編集が続く
        grid.CurrentCell = grid.Rows(0).Cells("2")
        ' The same cell is edited again, this time with 65 seconds.
        grid.BeginEdit(True)
        grid.EditingControl.Text = "1:65.00"
        ModalTitles.Clear()
        OnModal()
        ' This move is refused. The error box appears and the cell stays in edit mode.
        grid.CurrentCell = grid.Rows(0).Cells("備考")
        Assert.Equal({"エラー"}, ModalTitles)
        Assert.True(grid.IsCurrentCellInEditMode)
        ' 空にすると DBNull
        grid.EditingControl.Text = ""
        ' The edit is still open after the refused move. Clearing the text and moving away commits
        ' an empty cell.
        grid.CurrentCell = grid.Rows(0).Cells("備考")
        Assert.Equal(DBNull.Value, grid.Rows(0).Cells("2").Value)
        main.Close()
    End Sub

    ''' <summary>
    ''' インポート画面（画面 view）で csv を取り込む：ファイルを選び、読み込まれたらインポートを押す。
    ''' その後に開く画面（エラー一覧・完了のメッセージ）は after に渡す（なければ閉じる）。
    ''' </summary>
    Private Shared Sub Import(view As Integer, csv As String, ParamArray after() As Action(Of Form))
        ' Every call writes the same file in the meet's database folder, so each import overwrites
        ' the one before. Encoding.Default depends on the runtime and the system settings.
        Dim file As String = Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "import.csv")
        IO.File.WriteAllText(file, csv, Text.Encoding.Default)
        ' Actions are listed in the order the windows are expected to open. First comes the import
        ' dialog itself, then for view 0 the box closed below, then the file chooser, then the
        ' windows handled by after.
        Dim actions As New List(Of Action(Of Form)) From {AddressOf ImportWhenLoaded}
        If view = 0 Then actions.Add(Sub(box) box.Close())   ' エントリーファイルのみ取り込める旨の確認
        actions.Add(ChooseFile(file))
        actions.AddRange(after)
        ' This is registered before ShowDialog, which does not return until the import dialog is
        ' closed.
        OnModal(actions.ToArray())
        Dim dlg As New Swimmy.dlgImport(view)
        dlg.ShowDialog()
    End Sub

    Private Shared Sub ImportWhenLoaded(f As Form)
        Dim dlg As Swimmy.dlgImport = CType(f, Swimmy.dlgImport)
        ' A Windows Forms timer ticks on the window thread inside the dialog's message loop, so it
        ' keeps checking while ShowDialog runs. Every 50 ms it waits until the grid is bound and
        ' the import button is enabled, then stops itself and presses the button once.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               If dlg.dgvImport.DataSource Is Nothing OrElse Not dlg.btnImport.Enabled Then Exit Sub
                               t.Stop()
                               dlg.btnImport.PerformClick()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>エラー一覧（dlgImportInfo）の行を "エラー 内容" で集めて閉じる</summary>
    Private Shared Function ReadErrors(errors As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   ' Each row becomes one string. For example, 3行目 and 性別が登録されていません。（不明） give "3行目
                   ' 性別が登録されていません。（不明）". The list is filled before the window closes.
                   For Each r As DataRow In CType(CType(f, Swimmy.dlgImportInfo).dgvImportInfo.DataSource, DataTable).Rows
                       errors.Add(r("エラー") & " " & r("内容"))
                   Next
                   f.Close()
               End Sub
    End Function

    <Fact>
    Public Sub Import_IndividualEntries_AddsTheSwimmerAndTheEntry()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Import(0, "所属,氏名,ﾌﾘｶﾞﾅ,生年月日,性別,自由形50m" & vbCrLf & "さくらSC,試験 花子,ｼｹﾝ ﾊﾅｺ,2016/04/02,女子,0:40.10" & vbCrLf)
        Dim swimmer As DataTable = GetTableFromSQL("SELECT 選手ID, 所属ID, クラスID FROM 選手マスタ WHERE 氏名 = '試験 花子'")
        Assert.Equal(1, swimmer.Rows.Count)
        Assert.Equal({1, 1}, {CInt(swimmer.Rows(0)("所属ID")), CInt(swimmer.Rows(0)("クラスID"))})
        ' 自由形50m 女子 10歳以下（競技ID 1）のエントリー
        Dim entry As DataTable = GetTableFromSQL("SELECT 競技ID, エントリー FROM 記録DB WHERE 選手ID = " & swimmer.Rows(0)("選手ID"))
        Assert.Equal(1, entry.Rows.Count)
        ' Both values go through CDbl so the two arrays compare as Double. The time 0:40.10 is
        ' stored packed as 40.1.
        Assert.Equal({1.0, 40.1}, {CDbl(entry.Rows(0)("競技ID")), CDbl(entry.Rows(0)("エントリー"))})
        main.Close()
    End Sub

    ''' <summary>完了のメッセージは画面のスレッドで出る（取り込みのスレッドで出すと、Mono では二つのスレッドが同時に描き、試験ホストが落ちる）</summary>
    <Fact>
    Public Sub Import_DoneMessageIsShownOnTheWindowThread()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' This starts True, so the assertion also fails when the completion box never appears and
        ' the action never runs.
        Dim otherThread As Boolean = True
        Import(0, "所属,氏名,ﾌﾘｶﾞﾅ,生年月日,性別,自由形50m" & vbCrLf & "さくらSC,試験 花子,ｼｹﾝ ﾊﾅｺ,2016/04/02,女子,0:40.10" & vbCrLf,
               Sub(box)
                   ' False means the box needs no marshalling to another thread, so it was created
                   ' on the window thread. The box is then closed so that Import can return.
                   otherThread = box.InvokeRequired
                   box.Close()
               End Sub)
        Assert.False(otherThread)
        main.Close()
    End Sub

    <Fact>
    Public Sub Import_RelayEntry_AddsTheTeamAndItsSwimmers()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' みなとスイミングのﾘﾚｰ200m 女子 13歳以上（競技ID 40）を消してから、エントリーファイルの形で取り込み直す
        UpdateDatabase(New List(Of String) From {"DELETE FROM 団体オーダーDB WHERE 記録ID = 33", "DELETE FROM 記録DB WHERE 記録ID = 33"})
        ' Each leg is given as name, kana, birth date and sex joined by underscores, and the VIEW
        ' columns carry the display names. The time 2:02.50 packs to 2 × 100 + 2.5 = 202.5.
        Import(0, "所属,競技,エントリー,備考,第1泳者,第2泳者,第1泳者VIEW,第2泳者VIEW" & vbCrLf &
                  "みなとスイミング,ﾘﾚｰ200m 女子 13歳以上 タイム決勝,2:02.50,,田中 さくら_ﾀﾅｶ ｻｸﾗ_2010/06/30_女子,伊藤 結衣_ｲﾄｳ ﾕｲ_2009/09/12_女子,田中 さくら,伊藤 結衣" & vbCrLf)
        ' A single row for race 40 under 選手ID 2 shows that the team was added exactly once.
        Dim team As DataTable = GetTableFromSQL("SELECT 記録ID, エントリー FROM 記録DB WHERE 選手ID = 2 AND 競技ID = 40")
        Assert.Equal(1, team.Rows.Count)
        Assert.Equal(202.5, CDbl(team.Rows(0)("エントリー")))
        Dim order As DataTable = GetTableFromSQL("SELECT 順序, 選手ID FROM 団体オーダーDB WHERE 記録ID = " & team.Rows(0)("記録ID") & " ORDER BY 順序")
        ' The legs are read in 順序 order, so the expected array also checks which swimmer swims
        ' first.
        Assert.Equal({5, 6}, order.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("選手ID"))).ToArray())
        main.Close()
    End Sub

    ''' <summary>
    ''' 学年別のクラスで、種目が開かれていないクラスの選手は、開かれているクラスの中ほどの学年より下なら
    ''' 一番下のクラスの競技に入る（学年同士で比べる）
    ''' </summary>
    <Fact>
    Public Sub Import_GradeClassSwimmerBelowTheHeldClasses_EntersTheLowest()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' クラス 1 小学1〜4年、2 小学5・6年、3 中学、4 高校。自由形100m は 3（女子 予選 競技ID 32）と 4（同 31）だけ
        Assert.True(UpdateDatabase(New List(Of String) From {
            "DELETE FROM クラスDB",
            "INSERT INTO クラスDB SELECT クラス基準ID, IIF(クラス基準ID <= 104, 1, IIF(クラス基準ID <= 106, 2, IIF(クラス基準ID <= 109, 3, 4))) FROM クラス基準DB WHERE クラス基準ID BETWEEN 101 AND 112",
            "UPDATE 競技DB SET クラスID = 3 WHERE 種目ID = 3 AND クラスID = 5"}))
        ' 小学6年（11歳）
        Import(0, "所属,氏名,ﾌﾘｶﾞﾅ,生年月日,性別,自由形100m" & vbCrLf & "さくらSC,試験 花子,ｼｹﾝ ﾊﾅｺ,2014/05/01,女子,1:20.00" & vbCrLf)
        ' With the classes rebuilt above, IIF maps class base IDs 101–104 to class 1, 105–106 to
        ' 2, 107–109 to 3 and 110–112 to 4. For example, 106 fails <= 104 and passes <= 106, so it
        ' lands in class 2. The UPDATE moved event 3's class 5 races into class 3.
        Assert.Equal(32, CInt(GetValuefromSQL("SELECT R.競技ID FROM 記録DB R INNER JOIN 選手マスタ S ON S.選手ID = R.選手ID WHERE S.氏名 = '試験 花子'")))
        main.Close()
    End Sub

    ''' <summary>女子の競技のない種目に女子のエントリータイムがあれば、インポートは失敗と知らせて何も入れない（落ちない）</summary>
    <Fact>
    Public Sub Import_EntryInAnEventWithoutARaceForTheSex_FailsAndImportsNothing()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' Removing event 3's races for sex 1 leaves the row's 自由形100m time without any race to
        ' enter.
        Assert.True(UpdateDatabase("DELETE FROM 競技DB WHERE 種目ID = 3 AND 性別ID = 1"))
        ModalTitles.Clear()
        Import(0, "所属,氏名,ﾌﾘｶﾞﾅ,生年月日,性別,自由形100m" & vbCrLf & "さくらSC,試験 花子,ｼｹﾝ ﾊﾅｺ,2012/04/02,女子,1:20.00" & vbCrLf)
        ' Contains is used rather than Equal, because other windows may open too. One of them must
        ' be titled エラー.
        Assert.Contains("エラー", ModalTitles)
        ' No swimmer is left, so the import is all or nothing: the swimmer row is not kept when
        ' its entry fails.
        Assert.Equal(0, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 選手マスタ WHERE 氏名 = '試験 花子'")))
        main.Close()
    End Sub

    ''' <summary>大会にいる選手の新しい種目のエントリーは、選手を増やさずにエントリーだけ入る</summary>
    <Fact>
    Public Sub Import_SwimmerAlreadyInTheMeet_GetsTheNewEntry()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Import(0, "所属,氏名,ﾌﾘｶﾞﾅ,生年月日,性別,平泳ぎ50m" & vbCrLf & "さくらSC,山田 花子,ﾔﾏﾀﾞ ﾊﾅｺ,2016/05/10,女子,0:45.00" & vbCrLf)
        ' The count stays 1, so no second swimmer was created for the existing name.
        Assert.Equal(1, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 選手マスタ WHERE 氏名 = '山田 花子'")))
        ' The entry is found through 競技DB because only the event ID 13 is known, not the race ID.
        Assert.Equal(45.0, CDbl(GetValuefromSQL("SELECT R.エントリー FROM 記録DB R INNER JOIN 競技DB E ON E.競技ID = R.競技ID WHERE E.種目ID = 13 AND R.選手ID = 1")))
        main.Close()
    End Sub

    ''' <summary>特別資格がクラスにも OP にもない行は、エラーの一覧に出て何も入らない</summary>
    <Fact>
    Public Sub Import_UnknownSpecialQualification_IsListed()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim errors As New List(Of String)
        Import(0, "所属,氏名,ﾌﾘｶﾞﾅ,生年月日,性別,特別資格,自由形50m" & vbCrLf & "さくらSC,試験 花子,ｼｹﾝ ﾊﾅｺ,2016/04/02,女子,一般クラス,0:40.10" & vbCrLf, ReadErrors(errors))
        Assert.Equal({"2行目 特別資格が登録されていません。（一般クラス）"}, errors)
        Assert.Equal(0, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 選手マスタ WHERE 氏名 = '試験 花子'")))
        main.Close()
    End Sub

    ''' <summary>同じ所属の二つのチームが同じ競技・同じエントリータイムでも、泳者はそれぞれのチームに入る</summary>
    <Fact>
    Public Sub Import_TwoRelayTeamsWithTheSameTime_KeepTheirOwnSwimmers()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        UpdateDatabase(New List(Of String) From {"DELETE FROM 団体オーダーDB WHERE 記録ID = 33", "DELETE FROM 記録DB WHERE 記録ID = 33"})
        Import(0, "所属,競技,エントリー,備考,第1泳者,第2泳者,第1泳者VIEW,第2泳者VIEW" & vbCrLf &
                  "みなとスイミング,ﾘﾚｰ200m 女子 13歳以上 タイム決勝,2:30.00,A,田中 さくら_ﾀﾅｶ ｻｸﾗ_2010/06/30_女子,伊藤 結衣_ｲﾄｳ ﾕｲ_2009/09/12_女子,田中 さくら,伊藤 結衣" & vbCrLf &
                  "みなとスイミング,ﾘﾚｰ200m 女子 13歳以上 タイム決勝,2:30.00,B,松本 彩_ﾏﾂﾓﾄ ｱﾔ_2011/04/20_女子,井上 七海_ｲﾉｳｴ ﾅﾅﾐ_2010/01/25_女子,松本 彩,井上 七海" & vbCrLf)
        ' Rows are grouped by remark and each row's ItemArray is joined with commas. A team with
        ' two legs therefore reads "A,2", and any leg stored under the wrong team changes the
        ' counts.
        Dim legs As String() = GetTableFromSQL("SELECT R.備考, COUNT(*) FROM 記録DB R INNER JOIN 団体オーダーDB O ON O.記録ID = R.記録ID WHERE R.選手ID = 2 AND R.競技ID = 40 GROUP BY R.備考 ORDER BY R.備考").Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
        Assert.Equal({"A,2", "B,2"}, legs)
        main.Close()
    End Sub

    <Fact>
    Public Sub Import_WithABadRow_ListsItAndImportsNothing()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' Every row is counted before and after. This checks that the valid second line was not
        ' stored either.
        Dim before As Integer = GetTableFromSQL("SELECT * FROM 標準記録DB").Rows.Count
        Dim errors As New List(Of String)
        Import(7, "性別,種目,10歳以下" & vbCrLf & "女子,自由形50m,0:40.00" & vbCrLf & "不明,自由形50m,abc" & vbCrLf, ReadErrors(errors))
        Assert.Equal({"3行目 性別が登録されていません。（不明）", "3行目 標準記録が数値として読み取れませんでした。"}, errors)
        Assert.Equal(before, GetTableFromSQL("SELECT * FROM 標準記録DB").Rows.Count)
        main.Close()
    End Sub

    ''' <summary>
    ''' 結果の記録に違反のキー（S）を打つと、CellValidating は打った文字を見て違反を DNS にし、CellParsing は記録を 0
    ''' にする（行を離れると記録なし・違反 DNS で保存）。Mono の CommitEdit の順（変換してから検証）では違反が入らない
    ''' </summary>
    <Fact>
    Public Sub ViolationKeyTypedAsResult_IsSavedAsTheViolation()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim dlg As New Swimmy.dlgExeProgram
        dlg.Show()
        ' Any box opened by the OK click is answered OK. WaitFor then holds until the dialog has
        ' been disposed.
        OnModal(Sub(box) box.DialogResult = DialogResult.OK)
        dlg.btnOK.PerformClick()
        WaitFor(Function() dlg.IsDisposed)
        ' Views are chosen through VIEW_LIST_INDEX, so IndexOf(1) selects the view numbered 1
        ' whatever its position in the combo.
        main.tscbSelectView.SelectedIndex = Swimmy.ModuleMain.VIEW_LIST_INDEX.IndexOf(1)
        Dim grid As Swimmy.DataGridViewEX = main.dgvProgramRace
        ' The first row with a swimmer name is the one edited. A row after it must exist, because
        ' the move below goes to Rows(row.Index + 1).
        Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("氏名").Value IsNot DBNull.Value)
        grid.Focus()
        grid.CurrentCell = row.Cells("記録")
        grid.BeginEdit(True)
        grid.EditingControl.Text = "S"
        grid.CurrentCell = grid.Rows(row.Index + 1).Cells("記録")
        ' The saved row is read from 記録DB by the grid row's 記録ID. The check is therefore on what
        ' was written, not on what the grid shows.
        Dim saved As DataRow = GetTableFromSQL("SELECT 記録, 違反 FROM 記録DB WHERE 記録ID = " & row.Cells("記録ID").Value).Rows(0)
        Assert.Equal({DBNull.Value, CObj("DNS")}, {saved("記録"), saved("違反")})
        main.Close()
    End Sub

    ''' <summary>
    ''' 団体の泳者（一覧から選ぶ ID のコンボボックス）：所属を選び直した後の一覧から選んだ泳者が、表示名でなく
    ''' 選手ID で保存される（Mono の表は前の所属の一覧を出し、選んだ表示名を ID の列に入れようとした）
    ''' </summary>
    <Fact>
    Public Sub RelayLegChosenFromTheList_IsStoredAsTheSwimmerID()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' Picking the club in row 1 of the club grid fills the team grid with that club's teams
        ' and leg lists.
        main.dgvOrderGroup.CurrentCell = main.dgvOrderGroup.Rows(1).Cells("所属")
        Dim team As Swimmy.DataGridViewEX = main.dgvOrderTeam
        team.Focus()
        ' Column "3" is the third leg, which is stored under 順序 3 in 団体オーダーDB.
        team.CurrentCell = team.Rows(0).Cells("3")
        team.BeginEdit(True)
        Dim box As ComboBox = CType(team.EditingControl, ComboBox)
        box.SelectedIndex = box.FindStringExact("井上 七海")
        ' Moving focus to another grid ends the edit and commits the row, and that commit writes
        ' the leg.
        main.dgvOrderIndividual.Focus()
        Assert.Equal(8, CInt(GetValuefromSQL("SELECT 選手ID FROM 団体オーダーDB WHERE 記録ID = 33 AND 順序 = 3")))
        main.Close()
    End Sub

    ''' <summary>所属の行を選んで Delete：画面の UserDeletingRow（確認のうえ所属と選手を消す）を通って行が消える</summary>
    <Fact>
    Public Sub DeleteKeyOnASelectedClub_AsksAndDeletesTheClub()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim groups As Swimmy.DataGridViewEX = main.dgvOrderGroup
        groups.Focus()
        ' The Delete key is sent straight to the grid's OnKeyDown while the third club row is
        ' current.
        groups.CurrentCell = groups.Rows(2).Cells("人数")
        ModalTitles.Clear()
        OnModal(Sub(box) box.DialogResult = DialogResult.OK)
        CallPrivate(groups, "OnKeyDown", New KeyEventArgs(Keys.Delete))
        Assert.Equal({"確認"}, ModalTitles)
        ' The club and all of its swimmers must be gone from the database. Two club rows remain
        ' besides the new-row placeholder.
        Assert.Equal(0, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 所属マスタ WHERE 所属ID = 3")))
        Assert.Equal(0, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 選手マスタ WHERE 所属ID = 3")))
        Assert.Equal(2, groups.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        main.Close()
    End Sub

    ''' <summary>
    ''' 設定の泳法：新しい行に入力すると泳法マスタに足される（Mono の表は新しい行のセルに DefaultValuesNeeded の
    ''' 値が見えず、入力を始めると「初期データの編集はできません」になった）
    ''' </summary>
    <Fact>
    Public Sub SetupMasterTypedInTheNewRow_IsAdded()
        NewMeet()
        Dim dlg As New Swimmy.dlgSetup(True, "試験大会")
        Dim dgv As DataGridView = OpenSetupGrid(dlg)
        ModalTitles.Clear()
        OnModal()
        ' The cell is entered in the new row and text is typed there. Moving to row 0 then commits
        ' it as a new stroke.
        dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells("泳法")
        dgv.BeginEdit(True)
        dgv.EditingControl.Text = "潜水"
        ' No window may open during the commit.
        dgv.CurrentCell = dgv.Rows(0).Cells("泳法")
        Assert.Empty(ModalTitles)
        ' The stored row must have 団体 = FALSE.
        Assert.Equal(1, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 泳法マスタ WHERE 泳法 = '潜水' AND 団体 = FALSE")))
    End Sub

    ''' <summary>
    ''' 選手の新しい行に入ったままインポートする：取り込んだ後の ResetView0（表の作り直し）が、追加途中の行の
    ''' 取消で落ちない
    ''' </summary>
    <Fact>
    Public Sub ImportWhileInTheNewSwimmerRow_RebuildsView0()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim swimmers As Swimmy.DataGridViewEX = main.dgvOrderIndividual
        swimmers.Focus()
        ' The current cell sits in the new row without any typing. The grid rebuild that follows
        ' the import has to cancel this state.
        swimmers.CurrentCell = swimmers.Rows(swimmers.NewRowIndex).Cells("氏名")
        Dim file As String = Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "import.csv")
        IO.File.WriteAllText(file, "所属,氏名,ﾌﾘｶﾞﾅ,生年月日,性別,自由形50m" & vbCrLf & "さくらSC,試験 花子,ｼｹﾝ ﾊﾅｺ,2016/04/02,女子,0:40.10" & vbCrLf, Text.Encoding.Default)
        ' The windows come in the same order as for Import(0, …): the import dialog, the
        ' confirmation box, then the file chooser. Here the import starts from the main form's
        ' button.
        OnModal(AddressOf ImportWhenLoaded, Sub(box) box.Close(), ChooseFile(file))
        CallPrivate(main, "btnImport_Click", main, EventArgs.Empty)
        Assert.Equal(1, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 選手マスタ WHERE 氏名 = '試験 花子'")))
        ' Three clubs remain because the imported swimmer joins a club that already exists.
        Assert.Equal(3, main.dgvOrderGroup.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        main.Close()
    End Sub

    ''' <summary>セルの中ほどをマウスで押して離す（Mono の表はクリックでチェックボックスを切り替える）</summary>
    Private Shared Sub ClickCell(grid As DataGridView, row As Integer, column As String, Optional button As MouseButtons = MouseButtons.Left)
        Dim r As Drawing.Rectangle = grid.GetCellDisplayRectangle(grid.Columns(column).Index, row, False)
        ' The cell centre uses integer division. For example, a rectangle at (40, 22) of size 100
        ' × 24 gives the point (90, 34).
        Dim e As New MouseEventArgs(button, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        OnModal()
        ' The handlers are called in the order Windows Forms raises them for a click: MouseDown,
        ' Click, MouseClick, MouseUp.
        For Each name As String In {"OnMouseDown", "OnClick", "OnMouseClick", "OnMouseUp"}
            CallPrivate(grid, name, e)
        Next
        ' DoEvents lets any work the grid posted during the click run before the caller reads the
        ' database.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' 表彰の新記録の認定不可（すぐ確定するチェックボックス）：もう一度押すと外れ、右クリックでは変わらず、
    ''' すべて認定の後に最後に入れた記録が無効に戻らない（Mono は確定したセルを汚れたままにし、行を離れるとき確定し直した）
    ''' </summary>
    <Fact>
    Public Sub WinNewCheckBox_ClickedAgainUnticks_AndAllValidStays()
        ' OpenView is a private Shared helper of another test class, reached by reflection.
        ' Renaming it therefore breaks this test at run time, not at compile time.
        Dim main As Swimmy.frmMain = CType(GetType(ViewJobsBTests).GetMethod("OpenView", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {6}), Swimmy.frmMain)
        Dim grid As Swimmy.DataGridViewEX = main.dgvWinNew
        Dim invalid As Func(Of Integer) = Function() CInt(GetValuefromSQL("SELECT COUNT(*) FROM 記録DB WHERE 無効 = TRUE"))
        main.Activate()
        grid.Focus()
        ' After two left clicks on row 6 exactly one record is invalid, and a third click clears
        ' it.
        ClickCell(grid, 6, "無効")
        ClickCell(grid, 6, "無効")
        Assert.Equal(1, invalid())
        ClickCell(grid, 6, "無効")
        Assert.Equal(0, invalid())
        ' A right click must leave the count at 0.
        ClickCell(grid, 6, "無効", MouseButtons.Right)
        Assert.Equal(0, invalid())
        ClickCell(grid, 6, "無効")
        OnModal()
        ' A ticked cell is left in place, then every record is made valid from the menu. The count
        ' must stay 0 afterwards. Controls declared WithEvents are properties in Visual Basic,
        ' which is why GetProperty with NonPublic finds the menu item.
        CType(main.GetType().GetProperty("tsmiWinValid", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), ToolStripMenuItem).PerformClick()
        Assert.Equal(0, invalid())
        main.Close()
    End Sub

    ''' <summary>所属の右クリックの「所属の削除」：消した所属が一覧から消えたままになる（Mono の Rows.Remove は一覧に残した）</summary>
    <Fact>
    Public Sub DeleteClubFromTheMenu_LeavesItOutOfTheList()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim groups As Swimmy.DataGridViewEX = main.dgvOrderGroup
        groups.Focus()
        groups.CurrentCell = groups.Rows(2).Cells("所属")
        groups.BeginEdit(True)
        Dim menu As ContextMenuStrip = groups.ContextMenuStrip
        ' 右クリックで開いたときと同じく、開いた表を SourceControl にする（Mono の Show(control, point) は入れない）
        GetType(ContextMenuStrip).GetField("source_control", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(menu, groups)
        menu.Show(groups, New Drawing.Point(10, 10))
        OnModal(Sub(box) box.DialogResult = DialogResult.OK)
        menu.Items.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "所属の削除(&R)").PerformClick()
        menu.Close()
        groups.CurrentCell = groups.Rows(0).Cells("所属")
        Assert.Equal({"さくらSC", "みなとスイミング"}, groups.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("所属").Value)).ToArray())
        main.Close()
    End Sub

    ''' <summary>
    ''' 所属を「所属の削除」で消した後、別の所属の選手を「選手の削除」で消す：その所属の人数だけが1つ減る
    ''' （表の行番号で所属の一覧の行を引き、消した行の後ろの所属は1つ前の所属の人数を書き換えた）
    ''' </summary>
    <Fact>
    Public Sub DeleteSwimmerAfterAClubIsDeleted_CountsDownItsOwnClub()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim groups As Swimmy.DataGridViewEX = main.dgvOrderGroup
        Dim menu As ContextMenuStrip = groups.ContextMenuStrip
        ' The club grid's menu is shown over whichever grid is passed in, with that grid as the
        ' menu's source control, and its first item is clicked. PressOK answers the confirmation.
        Dim delete As Action(Of DataGridView) = Sub(grid)
                                                    grid.Focus()
                                                    GetType(ContextMenuStrip).GetField("source_control", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(menu, grid)
                                                    menu.Show(grid, New Drawing.Point(10, 10))
                                                    OnModal(AddressOf PressOK)
                                                    menu.Items.OfType(Of ToolStripMenuItem).First().PerformClick()
                                                    menu.Close()
                                                End Sub
        ' Deleting the first club moves the remaining clubs up by one row.
        groups.CurrentCell = groups.Rows(0).Cells("所属")
        delete(groups)
        ' 残るのは みなとスイミング（6人）と 北高校水泳部（6人）：北高校水泳部の選手を消す
        groups.CurrentCell = groups.Rows(1).Cells("所属")
        ' The first swimmer of the club now in row 1 is the one deleted.
        main.dgvOrderIndividual.CurrentCell = main.dgvOrderIndividual.Rows(0).Cells("氏名")
        delete(main.dgvOrderIndividual)
        ' The club counts are read from the grid, so each club's 人数 must match its own remaining
        ' swimmers.
        Assert.Equal({"みなとスイミング 6", "北高校水泳部 5"}, groups.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("所属").Value & " " & r.Cells("人数").Value).ToArray())
        main.Close()
    End Sub

    ''' <summary>標準記録のあるリレー（女子 13歳以上）にエントリータイムのない行がある所属を選ぶ：落ちず、その行に標準記録のエラーは付かない</summary>
    <Fact>
    Public Sub Team_RelayWithoutTimeUnderAStandard_SelectsTheClub()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' みなとスイミングのﾘﾚｰ200m 女子 13歳以上（記録ID 33）のタイムを消し、その競技に標準記録を入れて開き直す
        Assert.True(UpdateDatabase(New List(Of String) From {"UPDATE 記録DB SET エントリー = NULL WHERE 記録ID = 33", "INSERT INTO 標準記録DB (種目ID, 性別ID, クラスID, 記録) VALUES (24, 1, 7, 230)"}))
        ' The file is reopened so that the grids pick up the changed rows.
        CallPrivate(main, "OpenFile", Swimmy.ModuleMain.strFilePath)
        main.dgvOrderGroup.CurrentCell = main.dgvOrderGroup.Rows(1).Cells("所属")
        Dim team As Swimmy.DataGridViewEX = main.dgvOrderTeam
        Assert.Equal(DBNull.Value, team.Rows(0).Cells("エントリー").Value)
        ' An empty ErrorText shows that a missing time is not checked against the standard.
        Assert.Equal("", team.Rows(0).Cells("エントリー").ErrorText)
        main.Close()
    End Sub

    ''' <summary>団体の行の備考に「'」を含む値を打ってセルを離れる：落ちず、打った値が記録DB に入る</summary>
    <Fact>
    Public Sub Team_RemarkWithAnApostrophe_IsStored()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        main.dgvOrderGroup.CurrentCell = main.dgvOrderGroup.Rows(2).Cells("所属")
        Dim team As Swimmy.DataGridViewEX = main.dgvOrderTeam
        team.Focus()
        team.CurrentCell = team.Rows(0).Cells("備考")
        ' The ID is read before editing, so the query below does not depend on the grid's state
        ' after the commit.
        Dim id As Integer = CInt(team.Rows(0).Cells("記録ID").Value)
        team.BeginEdit(True)
        ' An apostrophe ends a string literal in SQL text, so a value that is spliced into SQL
        ' without doubling it would break the statement.
        team.EditingControl.Text = "A'B"
        team.CurrentCell = team.Rows(1).Cells("備考")
        Assert.Equal("A'B", GetValuefromSQL("SELECT 備考 FROM 記録DB WHERE 記録ID = " & id))
        main.Close()
    End Sub

    ''' <summary>
    ''' 団体の新しい行でセルからセルへ移り、所属の表へ移って所属を選び直す（Mono は入力のない追加行を移る途中や表を離れる
    ''' ときに取り消し、消えた行のセルに入ろうとして落ちた）
    ''' </summary>
    <Fact>
    Public Sub RelayNewRow_MovingFromCellToCell_KeepsTheRow()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        main.dgvOrderGroup.CurrentCell = main.dgvOrderGroup.Rows(1).Cells("所属")
        Dim team As Swimmy.DataGridViewEX = main.dgvOrderTeam
        team.Focus()
        team.CurrentCell = team.Rows(team.NewRowIndex).Cells("エントリー")
        ' The index of the row just entered is kept, to check that moving to 備考 stays on that row.
        Dim row As Integer = team.CurrentCellAddress.Y
        team.CurrentCell = team.Rows(row).Cells("備考")
        Assert.Equal(New Drawing.Point(team.Columns("備考").Index, row), team.CurrentCellAddress)
        main.dgvOrderGroup.Focus()
        main.dgvOrderGroup.CurrentCell = main.dgvOrderGroup.Rows(2).Cells("所属")
        Assert.Equal(2, main.dgvOrderGroup.CurrentCellAddress.Y)
        main.Close()
    End Sub

    ''' <summary>
    ''' 団体の新しい行で競技だけ選び、所属の表の別の所属を押す：「エントリータイムが入力されていません」で断られた行は団体の表に
    ''' 残り、所属の表は動かない（Mono の表は表を離れた後で行を検証し、断られても押した所属へ移った）
    ''' </summary>
    <Fact>
    Public Sub RelayRowRefusedWhenAnotherClubIsClicked_KeepsTheClub()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        TeamRowWithoutTime(main)
        Dim groups As Swimmy.DataGridViewEX = main.dgvOrderGroup
        Dim r As Drawing.Rectangle = groups.GetCellDisplayRectangle(groups.Columns("所属").Index, 1, False)
        OnModal()
        ' The point is packed with y in the high 16 bits and x in the low 16 bits, 5 pixels inside
        ' the cell. For example, a cell at (40, 22) gives (27 << 16) Or 45 = 1769517.
        CallPrivate(groups, "WndProc", Message.Create(groups.Handle, &H201, New IntPtr(1), New IntPtr((r.Y + 5) << 16 Or (r.X + 5))))
        ' Row 0 stays current because the refused team row keeps the club grid from moving to row
        ' 1.
        Assert.Equal(0, groups.CurrentCellAddress.Y)
        ' 断られた行のまま閉じると、.NET と同じく検証で閉じられない
        main.Dispose()
    End Sub

    ''' <summary>団体の新しい行で競技だけ選び、フィルタの氏名の欄を押す：「エントリータイムが入力されていません」は一度だけ出て、フォーカスは団体の表に残る</summary>
    <Fact>
    Public Sub RelayRowRefusedWhenATextBoxIsClicked_AsksOnce()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim team As Swimmy.DataGridViewEX = TeamRowWithoutTime(main)
        Dim count As Integer = ModalTitles.Count
        OnModal()
        ' The press lands at (0, 0) in the filter text box. The count must grow by exactly one,
        ' and the team grid must keep the focus.
        CallPrivate(main.txtOrderFilterName, "WndProc", Message.Create(main.txtOrderFilterName.Handle, &H201, New IntPtr(1), IntPtr.Zero))
        Assert.Equal(count + 1, ModalTitles.Count)
        Assert.True(team.ContainsFocus)
        main.Dispose()
    End Sub

    ''' <summary>
    ''' 所属の表の新しい行に所属を打っている途中：キーはフォームにも届き（KeyPreview、Ctrl+O など）、開くの前に打った所属が
    ''' 開いていた大会に入る（Mono の Validate は何もせず、所属は次に開いた大会に入った）
    ''' </summary>
    <Fact>
    Public Sub OpenWhileAClubIsTyped_StoresItInThisMeetFirst()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim groups As Swimmy.DataGridViewEX = main.dgvOrderGroup
        groups.Focus()
        groups.CurrentCell = groups.Rows(groups.NewRowIndex).Cells("所属")
        groups.BeginEdit(True)
        groups.EditingControl.Text = "PendClub"
        Dim previewed As Keys = Keys.None
        AddHandler main.KeyDown, Sub(sender, e) previewed = e.KeyCode
        ' The key-down goes to the editing box's own WndProc. Seeing Keys.O in the form's KeyDown
        ' shows that the form previews the key as well.
        CallPrivate(groups.EditingControl, "WndProc", Message.Create(groups.EditingControl.Handle, &H100, New IntPtr(Keys.O), IntPtr.Zero))
        Assert.Equal(Keys.O, previewed)
        ' The value stays -1 if the file chooser never opens.
        Dim stored As Integer = -1
        OnModal(Sub(f)
                    ' This is read while the file chooser is open, so it shows whether the typed
                    ' club was saved before opening went on. The chooser is then closed without a
                    ' choice.
                    stored = CInt(GetValuefromSQL("SELECT COUNT(*) FROM 所属マスタ WHERE 所属 = 'PendClub'"))
                    f.Close()
                End Sub)
        CallPrivate(main, "btnOpen_Click", main, EventArgs.Empty)
        Assert.Equal(1, stored)
        main.Close()
    End Sub

    ''' <summary>団体の新しい行で競技だけ選んで開く：「エントリータイムが入力されていません」だけが出て、開く画面は出ない</summary>
    <Fact>
    Public Sub OpenWithARefusedTeamRow_StopsAfterTheMessage()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        TeamRowWithoutTime(main)
        Dim count As Integer = ModalTitles.Count
        OnModal()
        CallPrivate(main, "btnOpen_Click", main, EventArgs.Empty)
        ' Skip(count) keeps only the windows opened by this click. Just the error may appear, with
        ' no file chooser after it.
        Assert.Equal({"エラー"}, ModalTitles.Skip(count).ToArray())
        main.Dispose()
    End Sub

    ''' <summary>所属の名前を消して行を離れる：「所属が入力されていません（ESCキーでキャンセル）」のあと ESC で元の名前に戻り、別の行へ移れる</summary>
    <Fact>
    Public Sub ClubNameClearedThenEsc_BringsBackTheStoredName()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim groups As Swimmy.DataGridViewEX = main.dgvOrderGroup
        groups.Focus()
        groups.CurrentCell = groups.Rows(1).Cells("所属")
        groups.BeginEdit(True)
        groups.EditingControl.Text = ""
        ' PressOK answers the error box, and the refused move keeps row 1 current.
        OnModal(AddressOf PressOK)
        groups.CurrentCell = groups.Rows(2).Cells("所属")
        Assert.Equal(1, groups.CurrentCellAddress.Y)
        Dim msg As Message = Message.Create(groups.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero)
        ' Escape is handed to PreProcessMessage, which returns the cell to the name stored before
        ' the edit.
        groups.PreProcessMessage(msg)
        Assert.Equal("みなとスイミング", groups.Rows(1).Cells("所属").Value)
        groups.CurrentCell = groups.Rows(2).Cells("所属")
        Assert.Equal(2, groups.CurrentCellAddress.Y)
        ' The database still holds the old name, so the cleared text was never saved.
        Assert.Equal("みなとスイミング", GetValuefromSQL("SELECT 所属 FROM 所属マスタ WHERE 所属ID = 2"))
        main.Close()
    End Sub

    ''' <summary>
    ''' プログラム作成のあと選手の氏名にキーを1つ打つ：「確認」は1度だけ出て、OK のあとそのキーが入った編集になる
    ''' （Mono ではそのキーの文字がメッセージボックスの中で表に届き、編集を2度始めて確認が2度出て、キーは消えた）
    ''' </summary>
    <Fact>
    Public Sub KeyTypedAfterTheProgramIsMade_AsksOnceAndTypesTheKey()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' Setting 組 on every record is what makes a typed key ask for confirmation before editing.
        Assert.True(UpdateDatabase("UPDATE 記録DB SET 組 = 1"))
        Dim swimmers As Swimmy.DataGridViewEX = main.dgvOrderIndividual
        swimmers.Focus()
        swimmers.CurrentCell = swimmers.Rows(1).Cells("氏名")
        Dim count As Integer = ModalTitles.Count
        OnModal(Later(AddressOf PressOK))
        ' キーの文字は、X が積んだとおり確認のメッセージボックスのループで表に届く
        swimmers.BeginInvoke(New MethodInvoker(Sub() CallPrivate(swimmers, "WndProc", Message.Create(swimmers.Handle, &H102, New IntPtr(AscW("Z"c)), IntPtr.Zero))))
        ' The character queued by BeginInvoke just above runs only when a message loop pumps. Here
        ' that is the confirmation box's loop, opened by this key-down. The edit must start once,
        ' holding "Z".
        CallPrivate(swimmers, "WndProc", Message.Create(swimmers.Handle, &H100, New IntPtr(Keys.Z), IntPtr.Zero))
        Assert.Equal({"確認"}, ModalTitles.Skip(count).ToArray())
        Assert.Equal("Z", swimmers.EditingControl.Text)
        main.Close()
    End Sub

    ''' <summary>団体の表の新しい行で競技だけ選ぶ（エントリータイムなし：行を離れると断られる）</summary>
    Private Shared Function TeamRowWithoutTime(main As Swimmy.frmMain) As Swimmy.DataGridViewEX
        Dim team As Swimmy.DataGridViewEX = main.dgvOrderTeam
        team.Focus()
        team.CurrentCell = team.Rows(team.NewRowIndex).Cells("競技")
        team.BeginEdit(True)
        ' Index 0 picks the first race in the list. With no time entered, leaving the row is
        ' refused.
        CType(team.EditingControl, ComboBox).SelectedIndex = 0
        Return team
    End Function

    ''' <summary>
    ''' 大会記録：記録のない種目（女子 自由形50m 13-14歳）の除外のセルを右クリックして「すべて除外」：どの種目も除外の行ひとつだけ
    ''' （Mono は押しただけのチェックボックスを行を離れるとき確定し、Null が False になった行をもう一度、除外なしで保存した）
    ''' </summary>
    <Fact>
    Public Sub ExcludeAllAfterARightClickOnAnEventWithoutRecord_AddsNoSecondRow()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        main.tscbSelectView.SelectedIndex = Swimmy.ModuleMain.VIEW_LIST_INDEX.IndexOf(8)
        Dim grid As Swimmy.DataGridViewEX = main.dgvRecord
        grid.Focus()
        grid.CurrentCell = grid.Rows(2).Cells("無効")
        ' The right click on row 2's 無効 cell must not change it before the menu item is used.
        ClickCell(grid, 2, "無効", MouseButtons.Right)
        OnModal()
        ' The menu item is reached by reflection because designer controls declared WithEvents are
        ' non-public properties.
        CType(main.GetType().GetProperty("tsmiRecordInvalid", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), ToolStripMenuItem).PerformClick()
        ' No 大会記録DB row may keep 無効 = FALSE after everything has been excluded.
        Assert.Equal(0, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 大会記録DB WHERE 無効 = FALSE")))
        main.Close()
    End Sub

    ''' <summary>
    ''' 男子のレースのない種目（自由形100m）に男子の選手のタイムを打って行を離れる：「自由形100m は対象のレースがありません」で断られ、
    ''' 行に留まる（クラスの一覧が空のまま引いて落ちた）
    ''' </summary>
    <Fact>
    Public Sub SwimmerTimeInAnEventWithoutARaceForTheSex_IsRefused()
        Dim main As Swimmy.frmMain = OpenMain("DELETE FROM 競技DB WHERE 種目ID = 3 AND 性別ID = 2")
        Dim swimmers As Swimmy.DataGridViewEX = main.dgvOrderIndividual
        swimmers.Focus()
        ' The swimmer is found by name. Column "3" is the event with ID 3.
        Dim row As Integer = swimmers.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("氏名").Value.Equals("鈴木 一郎")).Index
        swimmers.CurrentCell = swimmers.Rows(row).Cells("3")
        swimmers.BeginEdit(True)
        swimmers.EditingControl.Text = "1:10.00"
        Dim texts As New List(Of String)
        OnModal(Sub(box)
                    texts.Add(box.Text)
                    box.Close()
                End Sub)
        ' If(row = 0, 1, 0) picks a row other than the edited one, so the move really leaves the
        ' row.
        swimmers.CurrentCell = swimmers.Rows(If(row = 0, 1, 0)).Cells("氏名")
        Assert.Equal({"エラー"}, texts)
        Assert.Equal(row, swimmers.CurrentCellAddress.Y)
        main.Dispose()
    End Sub

    ''' <summary>
    ''' 新しい選手の生年月日（日付の選択のセル）に "2015/03/04" と打つと、その日付が入り、年齢・クラスの確認は打った日付で
    ''' 行われる（Mono の日付の選択は欄を押さないと数字を受け取らず、既定の日付のまま「クラスがありません」と聞いた）
    ''' </summary>
    <Fact>
    Public Sub BirthDateTypedIntoTheNewSwimmer_IsTaken()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim swimmers As Swimmy.DataGridViewEX = main.dgvOrderIndividual
        swimmers.Focus()
        swimmers.CurrentCell = swimmers.Rows(swimmers.NewRowIndex).Cells("氏名")
        swimmers.BeginEdit(True)
        swimmers.EditingControl.Text = "試験 花子"
        Dim row As Integer = swimmers.CurrentCellAddress.Y
        swimmers.CurrentCell = swimmers.Rows(row).Cells("生年月日")
        swimmers.BeginEdit(True)
        For Each c As Char In "2015/03/04"
            ' Characters go to the editing control's OnKeyPress one at a time, as typed keys
            ' would.
            CallPrivate(swimmers.EditingControl, "OnKeyPress", New KeyPressEventArgs(c))
        Next
        ModalTitles.Clear()
        OnModal()
        swimmers.CurrentCell = swimmers.Rows(row).Cells("性別")
        Assert.Empty(ModalTitles)
        ' The cell must hold the typed date, not the picker's default.
        Assert.Equal(New Date(2015, 3, 4), CDate(swimmers.Rows(row).Cells("生年月日").Value))
        main.Close()
    End Sub

    ''' <summary>
    ''' 競技の結果の途中記録（dgvProgramLap）：表を作り直した後も、距離の列（Fill）が空いた幅を埋める（Mono は後から列を隠しても
    ''' 幅を配り直さず、距離の列は最小の幅のままだった）
    ''' </summary>
    <Fact>
    Public Sub SplitTimeGrid_DistanceColumnFillsTheWidth()
        Dim main As Swimmy.frmMain = CType(GetType(ViewJobsBTests).GetMethod("OpenView", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {Swimmy.ModuleMain.VIEW_LIST_INDEX.IndexOf(1)}), Swimmy.frmMain)
        Dim races As Swimmy.DataGridViewEX = main.dgvProgramRace
        races.Focus()
        ' The condition picks a row with a record whose 団体 is False, which is an individual race.
        races.CurrentCell = races.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("記録ID").Value IsNot DBNull.Value AndAlso r.Cells("団体").Value IsNot DBNull.Value AndAlso Not CBool(r.Cells("団体").Value)).Cells("氏名")
        ' DoEvents lets the lap grid rebuild after the current row changes.
        Application.DoEvents()
        Dim lap As Swimmy.DataGridViewEX = main.dgvProgramLap
        ' Visible column widths are summed, plus the row headers when they are shown.
        Dim shown As Integer = lap.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Sum(Function(c) c.Width) + If(lap.RowHeadersVisible, lap.RowHeadersWidth, 0)
        ' Up to 4 pixels may be left over. For example, columns of 100 and 200 with 41 for row
        ' headers in a 345-pixel client area leave 4 and pass; 5 would fail.
        Assert.InRange(lap.ClientSize.Width - shown, 0, 4)
        main.Close()
    End Sub

    ''' <summary>
    ''' 所属の右クリックの「所属の削除」：キャンセルでは所属が表に残り、OK で消した後に新しい行へ打った所属は所属マスタに足される
    ''' （削除の答えが捨てられていた。Mono は消した行から移った新しい行に DefaultValuesNeeded を起こさず、行の検証で落ちた）
    ''' </summary>
    <Fact>
    Public Sub DeleteClubFromTheMenu_CancelKeepsIt_AndANewClubTypedAfterIsAdded()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        Dim groups As Swimmy.DataGridViewEX = main.dgvOrderGroup
        groups.Focus()
        groups.CurrentCell = groups.Rows(2).Cells("所属")
        Dim menu As ContextMenuStrip = groups.ContextMenuStrip
        GetType(ContextMenuStrip).GetField("source_control", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(menu, groups)
        ' Cancel comes first and must leave all three clubs. OK then deletes the club in row 2.
        For Each answer As DialogResult In {DialogResult.Cancel, DialogResult.OK}
            menu.Show(groups, New Drawing.Point(10, 10))
            OnModal(Sub(box) box.DialogResult = answer)
            menu.Items.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "所属の削除(&R)").PerformClick()
            menu.Close()
            ' Only the Cancel pass checks the row count.
            If answer = DialogResult.Cancel Then Assert.Equal(3, groups.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        Next
        ' The edit starts on whatever cell is current after the delete. The typed name is
        ' committed by moving to row 0.
        groups.BeginEdit(True)
        groups.EditingControl.Text = "にしSC"
        OnModal()
        groups.CurrentCell = groups.Rows(0).Cells("所属")
        Assert.Equal(1, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 所属マスタ WHERE 所属 = 'にしSC'")))
        main.Close()
    End Sub

    ''' <summary>行見出しをマウスで押して離す（行を選ぶ）</summary>
    Private Shared Sub ClickRowHeader(grid As DataGridView, row As Integer)
        ' Column index -1 gives the row header's rectangle.
        Dim r As Drawing.Rectangle = grid.GetCellDisplayRectangle(-1, row, False)
        ' The press lands 5 pixels inside the header's top-left corner.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X + 5, r.Y + 5, 0)
        CallPrivate(grid, "OnMouseDown", e)
        CallPrivate(grid, "OnMouseUp", e)
    End Sub

    ''' <summary>
    ''' 設定の泳法：重複で断られた新しい行を選んで Delete（OK）すると行が消え、空の行は残らず、別の行へ移っても落ちない
    ''' （Mono は追加途中の行を一覧から消しても表に残し、次の移動でその空の行を検証して落ちた）
    ''' </summary>
    <Fact>
    Public Sub SetupDuplicateStrokeDeleted_LeavesNoBlankRow()
        NewMeet()
        Dim dlg As New Swimmy.dlgSetup(True, "試験大会")
        Try
            Dim grid As DataGridView = OpenSetupGrid(dlg)
            grid.Focus()
            For i As Integer = 1 To 2
                ' The same stroke is typed twice into the new row. The second time it is refused,
                ' so the row stays current.
                grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("泳法")
                grid.BeginEdit(True)
                grid.EditingControl.Text = "潜水"
                ' 2 度目は「既に登録があります」で断られ、その行に留まる
                If i = 2 Then OnModal(AddressOf PressOK)
                ' This move commits the row: the first pass stores it and the second pass is
                ' refused.
                grid.CurrentCell = grid.Rows(0).Cells("泳法")
            Next
            ' The refused row is still current, and it is selected so that Delete removes the
            ' whole row.
            Dim row As Integer = grid.CurrentCellAddress.Y
            grid.Rows(row).Selected = True
            OnModal(AddressOf PressOK)
            CallPrivate(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            grid.CurrentCell = grid.Rows(0).Cells("泳法")
            ' NewRowIndex equal to the deleted row's old index means no blank row was left above
            ' the new-row placeholder.
            Assert.Equal(row, grid.NewRowIndex)
            ' Only the first 潜水 is stored.
            Assert.Equal(1, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 泳法マスタ WHERE 泳法 = '潜水'")))
        Finally
            ' This is armed before Close, so any question the dialog asks while closing is
            ' answered.
            OnModal()
            dlg.Close()
        End Try
    End Sub

    ''' <summary>
    ''' リレーの泳者（詳細）：保存済みの最後の泳者と、まだ保存していない泳者を Delete で消し、行見出しを押して OK すると残りが
    ''' 保存される（Mono は消した行を空の行として表に残し、行見出しの押下や OK の検証でその行の距離を引いて落ちた）
    ''' </summary>
    <Fact>
    Public Sub RelayLegsDeleted_SavedAndNotYetSaved_LeaveNoBlankRow()
        NewMeet()
        ' Four legs of individual event 1 are stored for relay event 90 before the dialog opens.
        For intLeg As Integer = 1 To 4
            UpdateDatabase("INSERT INTO 団体種目DB (種目ID, 順序, 個人種目ID) VALUES (90, " & intLeg & ", 1)")
        Next
        Dim d As New Swimmy.dlgSetupStyleDetail(90, 100)
        Try
            d.Show()
            Dim grid As Swimmy.DataGridViewEX = CType(d.Controls.Find("dgvStyleDetail", True)(0), Swimmy.DataGridViewEX)
            grid.Focus()
            ' 行を選ばずに Delete：何も消えない（隠れた種目ID が空になり、行を移ると落ちていた）
            CallPrivate(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            ' The header of row 3 selects the fourth leg, which is saved, and Delete removes it.
            ClickRowHeader(grid, 3)
            CallPrivate(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            ClickRowHeader(grid, 0)
            ' A new leg is chosen in the new row, clicked, selected by its header and deleted
            ' before it is saved.
            grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("種目")
            grid.BeginEdit(True)
            Dim box As ComboBox = CType(grid.EditingControl, ComboBox)
            box.SelectedIndex = box.FindStringExact("背泳ぎ25m")
            Dim row As Integer = grid.CurrentCellAddress.Y
            Dim r As Drawing.Rectangle = grid.GetCellDisplayRectangle(grid.Columns("種目").Index, row, False)
            ' The mouse press on the new leg's cell comes before the header click, as a user's
            ' click would.
            CallPrivate(grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, r.X + 5, r.Y + 5, 0))
            ClickRowHeader(grid, row)
            CallPrivate(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            ' 距離の合計（75m）が種目の距離と違う確認には OK
            OnModal(AddressOf PressOK)
            ' Focusing OK first makes the grid give up focus and validate, as a click on the
            ' button would.
            CType(d.Controls.Find("btnOK", True)(0), Button).Focus()
            CType(d.Controls.Find("btnOK", True)(0), Button).PerformClick()
            ' Three rows, all of individual event 1, mean the saved leg was deleted and the
            ' unsaved 背泳ぎ25m leg left nothing behind.
            Assert.Equal(3, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 団体種目DB WHERE 種目ID = 90 AND 個人種目ID = 1")))
            Assert.Equal(3, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 団体種目DB WHERE 種目ID = 90")))
        Finally
            d.Close()
        End Try
    End Sub

End Class
