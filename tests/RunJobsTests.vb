''' <summary>
''' 実行の仕事（12〜16）：組・レーンの作成、プログラム整理、ランキング（得点・上位競技への進出）、
''' エントリータイムのコピー、データの初期化。画面の処理（作業スレッドは WaitFor で待つ）から確かめる
''' </summary>
Public Class RunJobsTests

    ''' <summary>試験用の大会（tests/Meet.sql）をメイン画面で開く（起動時の Load から）</summary>
    Private Shared Function OpenSampleInMain() As Swimmy.frmMain
        OpenSampleMeet()
        Dim main As New Swimmy.frmMain
        ' Load runs before OpenFile, as at start-up; both are private and are reached through
        ' CallPrivate without showing the form.
        CallPrivate(main, "frmMain_Load", main, EventArgs.Empty)
        CallPrivate(main, "OpenFile", Swimmy.ModuleMain.strFilePath)
        Return main
    End Function

    ''' <summary>
    ''' 試験用の大会（自由形100m、レーン 1〜8）。progs は "プログラムNO,プログラムオーダーID"、
    ''' comps は "競技ID,プログラムNO,性別ID,クラスID,レースID"、entries は "性別ID,クラスID,競技ID,エントリー"
    ''' （1件ごとに選手1人、選手ID 1, 2, …）。得点はプログラム1〜3の1位 9点、2位 7点、3位 6点。
    ''' </summary>
    Private Shared Sub SeedMeet(progs As String(), comps As String(), entries As String())
        ' Every seed statement goes into one list, so a single bad row makes the whole seed fail
        ' and the assert at the end stops the test.
        NewMeet()
        Dim sql As New List(Of String) From {
            "INSERT INTO 大会マスタ (大会, 日付1, 日付2, 基準日, 会場, 水路ID, 制限) VALUES ('試験大会', #2024/06/09#, #2024/06/09#, #2024/04/01#, '市民プール', 1, 0)",
            "INSERT INTO クラスマスタ (クラスID, クラス, 団体) VALUES (1, '一般', FALSE), (2, 'マスターズ', FALSE)",
            "INSERT INTO 所属マスタ (所属ID, 所属) VALUES (1, 'Aクラブ')"}
        For Each p As String In progs
            Dim v() As String = p.Split(","c)
            sql.Add("INSERT INTO プログラムNOマスタ (プログラムNO, プログラム, 日付, プログラムオーダーID, 表彰オーダーID) VALUES (" & v(0) & ", '自由形100m', #2024/06/09#, " & v(1) & ", 1)")
            ' Each program gets its own points rows: 9, 7 and 6 for places 1 to 3, and later
            ' places have no row.
            sql.Add("INSERT INTO 得点DB VALUES (" & v(0) & ", 1, 9), (" & v(0) & ", 2, 7), (" & v(0) & ", 3, 6)")
        Next
        For Each c As String In comps
            Dim v() As String = c.Split(","c)
            ' The program number also serves as 競技順序1 and the competition ID as 競技順序2; for example
            ' "2,2,1,1,5" makes competition 2 in program 2 with sex 1, class 1 and race 5.
            sql.Add("INSERT INTO 競技DB (競技ID, プログラムNO, 競技順序1, 競技順序2, 種目ID, 性別ID, クラスID, レースID) VALUES (" & v(0) & ", " & v(1) & ", " & v(1) & ", " & v(0) & ", 3, " & v(2) & ", " & v(3) & ", " & v(4) & ")")
        Next
        ' Swimmer IDs follow the 1-based position in entries, so the third string becomes swimmer
        ' 3, named 選手3.
        For i As Integer = 1 To entries.Length
            Dim v() As String = entries(i - 1).Split(","c)
            ' All swimmers are 20 and belong to club 1; only sex and class vary.
            sql.Add("INSERT INTO 選手マスタ (選手ID, 氏名, 性別ID, 所属ID, 年齢, クラスID) VALUES (" & i & ", '選手" & i & "', " & v(0) & ", 1, 20, " & v(1) & ")")
            ' Each record starts with a distance of 100 and the entry time, and has no program,
            ' heat or lane yet.
            sql.Add("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー) VALUES (" & i & ", " & v(2) & ", 100, " & v(3) & ")")
        Next
        Assert.True(UpdateDatabase(sql))
    End Sub

    ''' <summary>同じ競技の entries 件（エントリー start, start + 1, …）</summary>
    Private Shared Function Entries(sex As Integer, cls As Integer, competition As Integer, count As Integer, start As Double) As String()
        ' For example Entries(1, 1, 1, 3, 100) gives "1,1,1,100", "1,1,1,101" and "1,1,1,102".
        Return Enumerable.Range(0, count).Select(Function(i) sex & "," & cls & "," & competition & "," & (start + i)).ToArray()
    End Function

    ''' <summary>組・レーンの作成（確認は OK）を最後まで待つ</summary>
    Private Shared Sub RunProgram(order As Integer, lane As Integer)
        Dim dlg As New Swimmy.dlgExeProgram
        dlg.Show()
        ' The indexes pick the heat order and the lane-filling mode; the theories below pass 0, 1
        ' or 2.
        dlg.cmbOrderSet.SelectedIndex = order
        dlg.cmbOrderLane.SelectedIndex = lane
        ' The handler is set before the click so that the confirmation which follows is answered
        ' with OK.
        OnModal(AddressOf PressOK)
        dlg.btnOK.PerformClick()
        ' The dialog closes itself when the work is done, so the wait is on disposal; the assert
        ' fails the test if the dialog is still open.
        WaitFor(Function() dlg.IsDisposed)
        Assert.True(dlg.IsDisposed)
    End Sub

    ''' <summary>プログラム programNo のランキング作成を最後まで待つ（作業スレッドのメッセージは閉じる）</summary>
    Private Shared Sub RunRanking(programNo As Integer)
        Dim dlg As New Swimmy.dlgExeRanking
        dlg.Show()
        ' Selecting by value picks the program number, not the list position.
        dlg.cmbExeRanking.SelectedValue = programNo
        OnModal()
        dlg.btnOK.PerformClick()
        WaitFor(Function() dlg.IsDisposed)
        Assert.True(dlg.IsDisposed)
    End Sub

    ''' <summary>結果の入力の代わり：組に入った選手の記録をエントリータイムにする</summary>
    Private Shared Sub SwimEntryTimes(programNo As Integer)
        ' The condition on swimmer ID skips the -100 empty-slot rows, and only records in the
        ' chosen program get a time.
        Assert.True(UpdateDatabase("UPDATE 記録DB SET 記録 = エントリー WHERE 選手ID > 0 AND プログラムNO = " & programNo))
    End Sub

    ''' <summary>sql の各行を "列1,列2,…" にして返す</summary>
    Private Shared Function Rows(sql As String) As String()
        ' String.Join turns DBNull into an empty field, so a null column shows as in "1,,0".
        Return GetTableFromSQL(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
    End Function

    ' 12 プログラム作成：全員が組とレーンに入り（1組1レーン1人）、男女別・クラス別に組を分け、
    ' 決勝に収まる予選は決勝へ、申込のないプログラムは空き枠だけ
    <Fact>
    Public Sub ExeProgram_SampleMeet_PutsEveryEntryInAHeatAndLane()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' ModalTitles gathers the title of each modal window; clearing it keeps only those raised
        ' by the click below.
        ModalTitles.Clear()
        ' The first modal window is the program dialog, whose OK is pressed after it opens;
        ' PressOK then answers the confirmation.
        OnModal(Later(Sub(f) CType(f, Swimmy.dlgExeProgram).btnOK.PerformClick()), AddressOf PressOK)
        CallPrivate(main, "btnExeProgram_Click", main, EventArgs.Empty)
        Assert.Equal({"プログラム作成", "プログラム作成", "プログラム作成"}, ModalTitles)
        ' Every placed entry has a heat and a lane, and its 親記録ID equals its own 記録ID.
        Assert.Equal(0, GetValuefromSQL("SELECT COUNT(*) FROM 記録DB WHERE 選手ID > 0 AND (組 IS NULL OR レーン IS NULL OR 親記録ID <> 記録ID)"))
        ' No two rows, empty slots included, share a program, heat and lane.
        Assert.Equal(0, GetTableFromSQL("SELECT プログラムNO, 組, レーン FROM 記録DB GROUP BY プログラムNO, 組, レーン HAVING COUNT(*) > 1").Rows.Count)
        ' 自由形50m女子：5クラスで5組、組の中の速い順に 4, 5 レーン
        Assert.Equal({"1,4", "2,4", "3,4", "3,5", "4,4", "4,5", "5,4"}, Rows("SELECT 組, レーン FROM 記録DB WHERE プログラムNO = 1 ORDER BY 組, エントリー"))
        ' Programs 7 and 11 hold only an empty slot, and program 13 holds swimmers 6, 5 and 11 in
        ' heat and lane order.
        Assert.Equal({"7,-100", "11,-100", "13,6", "13,5", "13,11"}, Rows("SELECT プログラムNO, 選手ID FROM 記録DB WHERE プログラムNO IN (7, 11, 13) ORDER BY プログラムNO, 組, レーン"))
        main.Close()
    End Sub

    ' 13 プログラム整理：泳者のいなくなった組を詰め、空になったプログラムには空き枠を置く
    <Fact>
    Public Sub ExeProgramOrder_SampleMeet_ClosesEmptyHeats()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' Heats are built first so that the deletes below leave gaps to close.
        RunProgram(0, 0)
        Assert.True(UpdateDatabase(New List(Of String) From {
            "DELETE FROM 記録DB WHERE プログラムNO = 1 AND 組 = 1",
            "DELETE FROM 記録DB WHERE プログラムNO = 4"}))
        ModalTitles.Clear()
        OnModal(Later(Sub(f) CType(f, Swimmy.dlgExeProgramOrder).btnOK.PerformClick()))
        CallPrivate(main, "btnExeProgramOrder_Click", main, EventArgs.Empty)
        Assert.Equal({"プログラム整理", "プログラム整理"}, ModalTitles)
        ' Program 1 had five heats, as the sample test above shows; with heat 1 gone, the rest are
        ' renumbered 1 to 4.
        Assert.Equal({"1", "2", "3", "4"}, Rows("SELECT 組 FROM 記録DB WHERE プログラムNO = 1 GROUP BY 組 ORDER BY 組"))
        ' The emptied program gets a single empty slot in heat 0.
        Assert.Equal({"-100,0"}, Rows("SELECT 選手ID, 組 FROM 記録DB WHERE プログラムNO = 4"))
        main.Close()
    End Sub

    ' 14 ランキング作成：男女別・クラス別に記録順の順位、得点は得点DB（1位 8点、2位 7点）
    <Fact>
    Public Sub ExeRanking_SampleMeet_RanksByClassWithPoints()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        RunProgram(0, 0)
        SwimEntryTimes(1)
        ModalTitles.Clear()
        OnModal(Later(Sub(f)
                          Dim dlg As Swimmy.dlgExeRanking = CType(f, Swimmy.dlgExeRanking)
                          dlg.cmbExeRanking.SelectedValue = 1
                          dlg.btnOK.PerformClick()
                      End Sub))
        CallPrivate(main, "btnExeRanking_Click", main, EventArgs.Empty)
        Assert.Equal({"ランキング作成", "ランキング作成"}, ModalTitles)
        ' Each class ranks on its own: swimmers alone in their group come first with 8 points, and
        ' swimmers 8 and 12 come second with 7.
        Assert.Equal({"1,1,8", "2,1,8", "5,1,8", "7,1,8", "8,2,7", "11,1,8", "12,2,7"}, Rows("SELECT 選手ID, 順位, 得点 FROM 記録DB WHERE プログラムNO = 1 ORDER BY 記録ID"))
        ' Programs other than 1 are left without places.
        Assert.Equal(0, GetValuefromSQL("SELECT COUNT(*) FROM 記録DB WHERE プログラムNO <> 1 AND 順位 IS NOT NULL"))
        main.Close()
    End Sub

    ' 15 エントリータイムのコピー：記録 = エントリー、資格級は年齢（下限未満は下限）・性別・種目の基準から
    <Fact>
    Public Sub ExeCopyEntryTime_SampleMeet_CopiesAndGrades()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ModalTitles.Clear()
        OnModal(AddressOf PressOK)
        CallPrivate(main, "btnExeCopyEntryTime_Click", main, EventArgs.Empty)
        Assert.Equal({"エントリータイムコピー", "エントリータイムコピー"}, ModalTitles)
        ' After the copy, every record has a time equal to its entry.
        Assert.Equal(0, GetValuefromSQL("SELECT COUNT(*) FROM 記録DB WHERE 記録 IS NULL OR 記録 <> エントリー"))
        ' 山田 9歳女子 38.50 → 10歳の基準で2級、佐藤 11歳女子 33.10 → 3級、鈴木 11歳男子 35.60 → 2級、100m は基準なし
        Assert.Equal({"1,2", "3,3", "5,2", "22,"}, Rows("SELECT 記録ID, 資格級 FROM 記録DB WHERE 記録ID IN (1, 3, 5, 22) ORDER BY 記録ID"))
        main.Close()
    End Sub

    ' 16 データの初期化：申込・所属・選手・リレーオーダーを消し（前の状態はバックアップ）、大会の設定は残す
    <Fact>
    Public Sub ExeDeleteAllData_SampleMeet_WipesEntriesKeepsSettings()
        Dim main As Swimmy.frmMain = OpenSampleInMain()
        ' The meet file is read before the wipe so that the backup can be compared byte for byte.
        Dim before() As Byte = IO.File.ReadAllBytes(Swimmy.ModuleMain.strFilePath)
        ModalTitles.Clear()
        ' Both the first dialog and the confirmation titled 確認 are answered with OK.
        OnModal(AddressOf PressOK, AddressOf PressOK)
        CallPrivate(main, "btnExeDeleteAllData_Click", main, EventArgs.Empty)
        Assert.Equal({"データの初期化", "確認", "データの初期化"}, ModalTitles)
        ' Records, clubs, swimmers and relay orders drop to 0, while the 46 competitions and the
        ' meet row remain.
        Assert.Equal({"0,0,0,0,46,1"}, Rows("SELECT (SELECT COUNT(*) FROM 記録DB), (SELECT COUNT(*) FROM 所属マスタ), (SELECT COUNT(*) FROM 選手マスタ), (SELECT COUNT(*) FROM 団体オーダーDB), (SELECT COUNT(*) FROM 競技DB), (SELECT COUNT(*) FROM 大会マスタ)"))
        ' Single fails unless the BK folder holds exactly one .dat backup.
        Dim backup As String = Directory.GetFiles(Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "BK"), "*.dat").Single()
        ' The backup equals the file as it was before the wipe.
        Assert.Equal(before, IO.File.ReadAllBytes(backup))
        main.Close()
    End Sub

    ' 遅い選手から：第1組が遅い5人、速い選手から：第1組が速い5人（10人、8レーン、均等）
    <Theory>
    <InlineData(0, "105,106,107,108,109")>
    <InlineData(1, "100,101,102,103,104")>
    Public Sub ExeProgram_HeatOrder_SlowOrFastFirst(order As Integer, firstHeat As String)
        ' Ten swimmers with entries 100 to 109 are in one competition of program 1.
        SeedMeet({"1,1"}, {"1,1,1,1,1"}, Entries(1, 1, 1, 10, 100))
        RunProgram(order, 0)
        ' Joining the heat-1 entries in time order gives one string to compare with firstHeat.
        Assert.Equal(firstHeat, String.Join(",", Rows("SELECT エントリー FROM 記録DB WHERE 組 = 1 ORDER BY エントリー")))
    End Sub

    ' 13人、8レーン：均等 6・7、後の組に詰める 5・8、前の組に詰める 8・5
    <Theory>
    <InlineData(0, "6,7")>
    <InlineData(1, "5,8")>
    <InlineData(2, "8,5")>
    Public Sub ExeProgram_LaneFill(lane As Integer, sizes As String)
        ' Thirteen swimmers with entries 100 to 112 need two heats of eight lanes.
        SeedMeet({"1,1"}, {"1,1,1,1,1"}, Entries(1, 1, 1, 13, 100))
        RunProgram(0, lane)
        ' Counts come per heat in heat order, so "6,7" means the smaller heat comes first.
        Assert.Equal(sizes, String.Join(",", Rows("SELECT COUNT(*) FROM 記録DB GROUP BY 組 ORDER BY 組")))
    End Sub

    ' 組の中では速い選手ほど中央のレーン：4, 5, 3, 6, 2, 7, 1, 8
    <Fact>
    Public Sub ExeProgram_FastestSwimInTheCentreLanes()
        ' Eight swimmers fill exactly one heat.
        SeedMeet({"1,1"}, {"1,1,1,1,1"}, Entries(1, 1, 1, 8, 100))
        RunProgram(0, 0)
        Assert.Equal({"4", "5", "3", "6", "2", "7", "1", "8"}, Rows("SELECT レーン FROM 記録DB ORDER BY エントリー"))
    End Sub

    ' 予選・決勝：決勝の1組に収まる人数なら予選は作らず決勝に入れる（決勝が「全体」の組分けでも）
    <Fact>
    Public Sub ExeProgram_PrelimThatFitsTheFinalGoesStraightToTheFinal()
        ' Program 1 holds competition 1, and program 2, with order ID 4, holds competition 2; all
        ' six entries go to competition 1.
        SeedMeet({"1,1", "2,4"}, {"1,1,1,1,2", "2,2,1,1,5"}, Entries(1, 1, 1, 6, 100))
        RunProgram(0, 0)
        ' All six swimmers land in one heat of program 2.
        Assert.Equal({"2,1,6"}, Rows("SELECT プログラムNO, 組, COUNT(*) FROM 記録DB WHERE 選手ID > 0 GROUP BY プログラムNO, 組"))
        ' Program 1 keeps only an empty slot in heat 0.
        Assert.Equal({"-100,1,0"}, Rows("SELECT 選手ID, プログラムNO, 組 FROM 記録DB WHERE プログラムNO = 1"))
    End Sub

    ' 使うレーンがなければ作らない
    <Fact>
    Public Sub ExeProgram_NoLaneUsed_RefusesAndChangesNothing()
        SeedMeet({"1,1"}, {"1,1,1,1,1"}, Entries(1, 1, 1, 3, 100))
        Dim dlg As New Swimmy.dlgExeProgram
        dlg.Show()
        ' Unticking every cell of the first grid row turns off every lane.
        For i As Integer = 0 To dlg.dgvOrderSpeed.Columns.Count - 1
            dlg.dgvOrderSpeed.Rows(0).Cells(i).Value = False
        Next
        ModalTitles.Clear()
        OnModal()
        dlg.btnOK.PerformClick()
        Assert.Equal({"プログラム作成"}, ModalTitles)
        ' The dialog stays open, and no record gets a heat.
        Assert.False(dlg.IsDisposed)
        Assert.Equal(0, GetValuefromSQL("SELECT COUNT(*) FROM 記録DB WHERE 組 IS NOT NULL"))
        dlg.Close()
    End Sub

    ' レーン1のスピードを Delete で空にして作成しても、設定（レーン8を使わない）は保存され、空のスピードは NULL になる
    <Fact>
    Public Sub ExeProgram_BlankLaneSpeed_SavesTheLaneSettings()
        SeedMeet({"1,1"}, {"1,1,1,1,1"}, Entries(1, 1, 1, 3, 100))
        ' Speeds are set equal to the lane numbers so that a cleared cell can be told apart from
        ' an unchanged one.
        Assert.True(UpdateDatabase("UPDATE レーンマスタ SET スピード = レーン"))
        Dim dlg As New Swimmy.dlgExeProgram
        dlg.Show()
        Dim dgv As Swimmy.DataGridViewEX = dlg.dgvOrderSpeed
        ' Row 0, column 7 is the use flag of lane 8.
        dgv.CurrentCell = dgv.Rows(0).Cells(7)
        dgv.CurrentCell.Value = False
        dgv.CurrentCell = dgv.Rows(1).Cells(0)
        ' A WM_KEYDOWN message for Delete is fed to the grid's WndProc, the same path a key press
        ' takes, to clear lane 1's speed in row 1.
        CallPrivate(dgv, "WndProc", Message.Create(dgv.Handle, &H100, New IntPtr(Keys.Delete), IntPtr.Zero))
        OnModal(AddressOf PressOK)
        dlg.btnOK.PerformClick()
        WaitFor(Function() dlg.IsDisposed)
        ' Lane 1 is still in use with an empty speed, lane 2 keeps its speed of 2, and lane 8 is
        ' switched off.
        Assert.Equal({"1,True,", "2,True,2", "8,False,8"}, Rows("SELECT レーン, 利用, スピード FROM レーンマスタ WHERE レーン IN (1, 2, 8) ORDER BY レーン"))
    End Sub

    ' プログラムNOに欠番があっても、その後のプログラムの組を詰める
    <Fact>
    Public Sub ProgramOrder_ClosesHeatGapsAfterAGapInProgramNumbers()
        ' Programs 1, 2 and 4 have no program 3 between them, and each holds one competition of
        ' ten entries.
        SeedMeet({"1,1", "2,1", "4,1"}, {"1,1,1,1,1", "2,2,1,1,1", "3,4,1,1,1"},
                 Entries(1, 1, 1, 10, 100).Concat(Entries(1, 1, 2, 10, 120)).Concat(Entries(1, 1, 3, 10, 140)).ToArray())
        RunProgram(0, 0)
        ' Heat 1 is removed from programs 1 and 4 but not from program 2.
        Assert.True(UpdateDatabase("DELETE FROM 記録DB WHERE 組 = 1 AND プログラムNO IN (1, 4)"))
        Dim dlg As New Swimmy.dlgExeProgramOrder
        dlg.Show()
        ' This dialog finishes without a wait, so its DialogResult is checked straight away.
        dlg.btnOK.PerformClick()
        Assert.Equal(DialogResult.OK, dlg.DialogResult)
        ' Programs 1 and 4 are each down to heat 1, while program 2 keeps its two heats.
        Assert.Equal({"1,1", "2,1", "2,2", "4,1"}, Rows("SELECT プログラムNO, 組 FROM 記録DB GROUP BY プログラムNO, 組 ORDER BY プログラムNO, 組"))
    End Sub

    ' 同タイムは同順位（順位2 は通し）、得点も同じ。得点DBにない順位は 0、違反は 999999
    <Fact>
    Public Sub Ranking_TiedTimesShareRankAndPoints()
        ' Entries 100.1, 100.5, 100.5, 101 and 59 belong to swimmers 1 to 5.
        SeedMeet({"1,1"}, {"1,1,1,1,1"}, {"1,1,1,100.1", "1,1,1,100.5", "1,1,1,100.5", "1,1,1,101", "1,1,1,59"})
        RunProgram(0, 0)
        SwimEntryTimes(1)
        ' Swimmer 5 has the fastest time but is disqualified.
        Assert.True(UpdateDatabase("UPDATE 記録DB SET 違反 = 'DSQ' WHERE 選手ID = 5"))
        RunRanking(1)
        ' Swimmers 2 and 3 tie at 100.5, so both rank 2 and score 7 while 順位2 gives 2 and 3;
        ' swimmer 4 ranks 4 and gets 0.
        Assert.Equal({"1,1,1,9", "2,2,2,7", "3,2,3,7", "4,4,4,0"}, Rows("SELECT 選手ID, 順位, 順位2, 得点 FROM 記録DB WHERE 選手ID <= 4 ORDER BY 選手ID"))
        Assert.Equal({"999999,999999"}, Rows("SELECT 順位, 順位2 FROM 記録DB WHERE 選手ID = 5"))
    End Sub

    ' 予選の上位8人が決勝へ（予選の記録順に中央から）。予選に得点はなく、決勝には付く
    <Fact>
    Public Sub Ranking_PrelimSeedsTopEightIntoTheFinal_FinalScoresPoints()
        ' There are eleven prelim entries, 100 to 110, and program 2 holds the final.
        SeedMeet({"1,1", "2,1"}, {"1,1,1,1,2", "2,2,1,1,5"}, Entries(1, 1, 1, 11, 100))
        RunProgram(0, 0)
        SwimEntryTimes(1)
        RunRanking(1)
        ' After the prelim is ranked no row has points, because the final has not been ranked yet.
        Assert.Equal(0, GetValuefromSQL("SELECT COUNT(*) FROM 記録DB WHERE 得点 IS NOT NULL"))
        ' Swimmers 1 to 8 reach the final and are placed from the centre outwards by prelim time.
        Assert.Equal({"1,4", "2,5", "3,3", "4,6", "5,2", "6,7", "7,1", "8,8"}, Rows("SELECT 選手ID, レーン FROM 記録DB WHERE プログラムNO = 2 AND 組 = 1 ORDER BY エントリー"))
        SwimEntryTimes(2)
        RunRanking(2)
        ' Final places 1 to 3 score 9, 7 and 6; place 4 has no points row and scores 0.
        Assert.Equal({"1,9", "2,7", "3,6", "4,0"}, Rows("SELECT 選手ID, 得点 FROM 記録DB WHERE プログラムNO = 2 AND 選手ID <= 4 ORDER BY 選手ID"))
    End Sub

    ' 8位が同タイムなら同着の2人は決勝に入れず（手で入れる）、7人で決勝を作る
    <Fact>
    Public Sub Ranking_TieOnTheLastFinalPlaceLeavesTheTiedOut()
        SeedMeet({"1,1", "2,1"}, {"1,1,1,1,2", "2,2,1,1,5"}, Entries(1, 1, 1, 11, 100))
        RunProgram(0, 0)
        SwimEntryTimes(1)
        ' Swimmer 8 entered 107, so setting swimmer 9 to 107 ties them for eighth.
        Assert.True(UpdateDatabase("UPDATE 記録DB SET 記録 = 107 WHERE 選手ID = 9"))
        ModalTitles.Clear()
        RunRanking(1)
        ' A message under this title is shown for the tie.
        Assert.Contains("上位競技進出者出力", ModalTitles)
        ' Only swimmers 1 to 7 reach the final.
        Assert.Equal("1,2,3,4,5,6,7", String.Join(",", Rows("SELECT 選手ID FROM 記録DB WHERE プログラムNO = 2 ORDER BY 選手ID")))
    End Sub

    ' 決勝が男女別（クラスをまとめる）なら、両クラスの予選から速い8人が決勝へ
    <Fact>
    Public Sub Ranking_FinalByGenderTakesTheFastestOfAllClasses()
        ' Class 1 swimmers get even times from 100 to 116.
        Dim odd = Enumerable.Range(0, 9).Select(Function(i) "1,1,1," & (100 + 2 * i))
        ' Class 2 swimmers get odd times from 101 to 117.
        Dim even = Enumerable.Range(0, 9).Select(Function(i) "1,2,2," & (101 + 2 * i))
        SeedMeet({"1,1", "2,3"}, {"1,1,1,1,2", "2,1,1,2,2", "3,2,1,1,5", "4,2,1,2,5"}, odd.Concat(even).ToArray())
        RunProgram(0, 0)
        SwimEntryTimes(1)
        RunRanking(1)
        ' The final takes the eight fastest of both classes, 100 to 107, which alternate between
        ' the classes.
        Assert.Equal("100,101,102,103,104,105,106,107", String.Join(",", Rows("SELECT エントリー FROM 記録DB WHERE プログラムNO = 2 ORDER BY エントリー")))
    End Sub

    ' 予選・B決勝・決勝：予選の1〜8位が決勝（男女別）、9〜16位がB決勝へ
    <Fact>
    Public Sub Ranking_PrelimFillsFinalAndBFinal()
        ' There are twenty prelim entries, 100 to 119.
        SeedMeet({"1,1", "2,1", "3,3"}, {"1,1,1,1,2", "2,2,1,1,4", "3,3,1,1,5"}, Entries(1, 1, 1, 20, 100))
        RunProgram(0, 0)
        SwimEntryTimes(1)
        RunRanking(1)
        ' Places 9 to 16 (times 108 to 115) go to program 2, and places 1 to 8 (times 100 to 107)
        ' go to program 3.
        Assert.Equal({"2,8,108,115", "3,8,100,107"}, Rows("SELECT プログラムNO, COUNT(*), MIN(エントリー), MAX(エントリー) FROM 記録DB WHERE プログラムNO > 1 GROUP BY プログラムNO ORDER BY プログラムNO"))
    End Sub

    ' 決勝が B決勝と別のプログラムなら、決勝のプログラムで手で入れた組（元競技IDのある組）を避けて次の組に作る
    <Fact>
    Public Sub Ranking_FinalInItsOwnProgramSkipsTheHeatPlacedByHand()
        SeedMeet({"1,1", "2,1", "3,3"}, {"1,1,1,1,2", "2,2,1,1,4", "3,3,1,1,5"}, Entries(1, 1, 1, 20, 100))
        RunProgram(0, 0)
        SwimEntryTimes(1)
        ' Swimmer 20 is placed by hand in heat 1, lane 1 of program 3, with 元競技ID set.
        Assert.True(UpdateDatabase("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, プログラムNO, 組, レーン, 元競技ID) VALUES (20, 3, 100, 99, 3, 1, 1, 1)"))
        RunRanking(1)
        ' The generated final, made of rows without 元競技ID, fills heat 2 with eight swimmers.
        Assert.Equal({"2,8"}, Rows("SELECT 組, COUNT(*) FROM 記録DB WHERE プログラムNO = 3 AND 元競技ID IS NULL GROUP BY 組"))
    End Sub

    ' 予選の後の競技がない（新規作成で警告の後に続けた）予選も、順位を付けて終わる
    <Fact>
    Public Sub Ranking_PrelimWithoutALaterRound_RanksAndEnds()
        ' There are twelve entries, and program 1 holds only the prelim.
        SeedMeet({"1,1"}, {"1,1,1,1,2"}, Entries(1, 1, 1, 12, 100))
        RunProgram(0, 0)
        SwimEntryTimes(1)
        RunRanking(1)
        ' Places run from 1 for the fastest to 12 for the slowest.
        Assert.Equal({"1,1", "12,12"}, Rows("SELECT 選手ID, 順位 FROM 記録DB WHERE 選手ID IN (1, 12) ORDER BY 選手ID"))
    End Sub

    ' 男女別の準決勝：女子が予選なしで準決勝の3・4組に入っているとき、男子の準決勝は1・2組に作る（同じレーンに二人入れない）
    <Fact>
    Public Sub Ranking_SemiHeatsGoAroundTheHeatsAlreadyInTheSemi()
        ' Programs 1 to 3 hold two competitions each, one per sex.
        SeedMeet({"1,3", "2,3", "3,3"}, {"1,1,2,1,2", "2,1,1,1,2", "3,2,2,1,3", "4,2,1,1,3", "5,3,2,1,5", "6,3,1,1,5"},
                 Entries(2, 1, 1, 20, 100).Concat(Entries(1, 1, 2, 12, 110)).ToArray())
        RunProgram(0, 0)
        SwimEntryTimes(1)
        RunRanking(1)
        ' No heat and lane in program 2 holds two swimmers.
        Assert.Empty(Rows("SELECT 組, レーン FROM 記録DB WHERE プログラムNO = 2 AND 選手ID > 0 GROUP BY 組, レーン HAVING COUNT(*) > 1"))
        ' Of swimmers 1 to 20, sixteen go on and fill heats 1 and 2 with eight each.
        Assert.Equal({"1,8", "2,8"}, Rows("SELECT 組, COUNT(*) FROM 記録DB WHERE プログラムNO = 2 AND 選手ID <= 20 GROUP BY 組 ORDER BY 組"))
    End Sub

    ' 記録を消してからランキングを作り直すと、その選手の順位は消え、得点も付かない
    <Fact>
    Public Sub Ranking_AgainAfterATimeIsCleared_LeavesThatSwimmerWithoutAPlace()
        SeedMeet({"1,1"}, {"1,1,1,1,1"}, Entries(1, 1, 1, 5, 100))
        RunProgram(0, 0)
        SwimEntryTimes(1)
        RunRanking(1)
        ' Swimmer 1's time is cleared after the first ranking.
        Assert.True(UpdateDatabase("UPDATE 記録DB SET 記録 = NULL WHERE 選手ID = 1"))
        Dim again As New Swimmy.dlgExeRanking
        again.Show()
        again.cmbExeRanking.SelectedValue = 1
        OnModal(AddressOf PressOK)
        again.btnOK.PerformClick()
        WaitFor(Function() again.IsDisposed)
        ' Swimmer 1 now has no place and 0 points, and swimmer 2 moves up to first with 9.
        Assert.Equal({"1,,0", "2,1,9"}, Rows("SELECT 選手ID, 順位, 得点 FROM 記録DB WHERE 選手ID <= 2 ORDER BY 選手ID"))
    End Sub

    ' 全プログラムのランキングは、タイム決勝以外の競技（試験用の大会の予選・決勝）があると断る
    <Fact>
    Public Sub Ranking_AllProgramsRefusedWhenRoundsExist()
        ' The sample meet is opened without the main form.
        OpenSampleMeet()
        Dim dlg As New Swimmy.dlgExeRanking
        dlg.Show()
        dlg.chkAll.Checked = True
        ModalTitles.Clear()
        OnModal()
        dlg.btnOK.PerformClick()
        Assert.Equal({"エラー"}, ModalTitles)
        Assert.False(dlg.IsDisposed)
        ' The error leaves the dialog open, and no record gets a place.
        Assert.Equal(0, GetValuefromSQL("SELECT COUNT(*) FROM 記録DB WHERE 順位 IS NOT NULL"))
        dlg.Close()
    End Sub

    ''' <summary>
    ''' 申込の画面の削除用：所属 A(1)・B(2)、選手1（B）と選手10（A）の個人申込、A と B のリレー申込（選手ID は所属ID）、
    ''' 組の空き枠（-100）。メイン画面を出して大会を開く。
    ''' </summary>
    Private Shared Function OpenClubsMeet() As Swimmy.frmMain
        ' NewMeet returns the path of the new meet file, which is opened further down.
        Dim file As String = NewMeet()
        ' Class 2 is a team class; relay rows use the club ID as swimmer ID, so relay 1 belongs to
        ' club A and relay 2 to club B, and the last row is an empty slot in heat 0 of program 3.
        Assert.True(UpdateDatabase(New List(Of String) From {
            "INSERT INTO 大会マスタ (大会, 日付1, 日付2, 基準日, 会場, 水路ID, 制限) VALUES ('試験大会', #2024/06/09#, #2024/06/09#, #2024/04/01#, '市民プール', 1, 0)",
            "INSERT INTO クラスマスタ (クラスID, クラス, 団体) VALUES (1, '一般', FALSE), (2, '一般', TRUE)",
            "INSERT INTO 所属マスタ (所属ID, 所属) VALUES (1, 'Aクラブ'), (2, 'Bクラブ')",
            "INSERT INTO 選手マスタ (選手ID, 氏名, 性別ID, 所属ID, 年齢, クラスID) VALUES (1, '選手1', 1, 2, 20, 1), (10, '選手10', 1, 1, 20, 1)",
            "INSERT INTO プログラムNOマスタ (プログラムNO, プログラム, 日付, プログラムオーダーID, 表彰オーダーID) VALUES (1, '自由形100m', #2024/06/09#, 1, 1), (2, 'ﾘﾚｰ200m', #2024/06/09#, 1, 1), (3, 'ﾘﾚｰ200m', #2024/06/09#, 1, 1)",
            "INSERT INTO 競技DB (競技ID, プログラムNO, 競技順序1, 競技順序2, 種目ID, 性別ID, クラスID, レースID) VALUES (1, 1, 1, 1, 3, 1, 1, 1), (2, 2, 2, 1, 24, 1, 2, 1)",
            "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー) VALUES (1, 1, 100, 100), (10, 1, 100, 101), (1, 2, 200, 230), (2, 2, 200, 231)",
            "INSERT INTO 記録DB (選手ID, 競技ID, 距離, プログラムNO, 組, レーン) VALUES (-100, -100, 0, 3, 0, 1)"}))
        Dim main As New Swimmy.frmMain
        Try
            ' Show may fail because of a missing file under the application folder; the filter
            ' lets only that failure pass, so any other exception still stops the test.
            main.Show()
        Catch ex As FileNotFoundException When ex.FileName.StartsWith(Application.StartupPath)
        End Try
        ' OpenFile loads the new meet into the shown form.
        CallPrivate(main, "OpenFile", file)
        Return main
    End Function

    Private Shared Function GridRow(main As Swimmy.frmMain, grid As String, column As String, value As Integer) As DataGridViewRow
        ' Find searches the whole control tree for the grid by its name.
        Dim dgv As DataGridView = CType(main.Controls.Find(grid, True)(0), DataGridView)
        ' Equals compares the boxed cell value with the Integer, so a row matches only when the
        ' column holds an equal Integer; First throws if no row matches.
        Dim row As DataGridViewRow = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) Equals(r.Cells(column).Value, value))
        ' Making the cell current selects the row that the deletion handlers act on.
        dgv.CurrentCell = row.Cells(column)
        Return row
    End Function

    ' 24 申込：選手を消しても、その選手IDと同じ所属IDの所属のリレー申込は残る
    <Fact>
    Public Sub View0_DeleteSwimmer_KeepsRelayOfTheClubWithTheSameId()
        Dim main As Swimmy.frmMain = OpenClubsMeet()
        ' Club B, swimmer 1's own club, is made current first.
        GridRow(main, "dgvOrderGroup", "所属ID", 2)
        Dim e As New DataGridViewRowCancelEventArgs(GridRow(main, "dgvOrderIndividual", "選手ID", 1))
        OnModal(AddressOf PressOK)
        ' The deleting handler is called directly with the row; OK answers its question, and
        ' e.Cancel stays False.
        CallPrivate(main, "dgvOrderIndividual_UserDeletingRow", main, e)
        Assert.False(e.Cancel)
        ' Swimmer 1's individual entry is gone, while the relays with swimmer IDs 1 and 2 and the
        ' empty slot remain.
        Assert.Equal({"10,1", "1,2", "2,2", "-100,-100"}, Rows("SELECT 選手ID, 競技ID FROM 記録DB ORDER BY 記録ID"))
        main.Close()
    End Sub

    ' 24 申込：所属を消すと、その所属の選手の申込とリレー申込を消し、他の所属のリレー申込と組の空き枠は残す
    <Fact>
    Public Sub View0_DeleteClub_KeepsOtherClubsRelaysAndPlaceholders()
        Dim main As Swimmy.frmMain = OpenClubsMeet()
        Dim e As New DataGridViewRowCancelEventArgs(GridRow(main, "dgvOrderGroup", "所属ID", 1))
        ' Both questions raised by deleting the club are answered with OK.
        OnModal(AddressOf PressOK, AddressOf PressOK)
        CallPrivate(main, "dgvOrderGroup_UserDeletingRow", main, e)
        Assert.False(e.Cancel)
        ' Swimmer 10's entry and club A's relay (swimmer ID 1, competition 2) are gone; swimmer
        ' 1's entry, club B's relay and the empty slot remain.
        Assert.Equal({"1,1", "2,2", "-100,-100"}, Rows("SELECT 選手ID, 競技ID FROM 記録DB ORDER BY 記録ID"))
        main.Close()
    End Sub

End Class
