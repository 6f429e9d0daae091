''' <summary>
''' 画面の仕事（24 申込一覧、25 プログラム、26 種目別ランキング、27 所属別結果一覧）：試験用の大会（tests/Meet.sql）を
''' メイン画面で開き、表への入力・ボタン・ダイアログの操作からデータベースと表示を確かめる
''' </summary>
Public Class ViewJobsATests

    ''' <summary>実行 → プログラム作成（確認とお知らせは OK）。終わるとプログラム画面が出る</summary>
    Private Shared Sub CreateProgram(main As Swimmy.frmMain)
        ' Three actions are queued in order: OK on the program dialog, then PressOK for each of
        ' the two boxes that follow it.
        OnModal(Later(Sub(f) CType(f, Swimmy.dlgExeProgram).btnOK.PerformClick()), AddressOf PressOK, AddressOf PressOK)
        CallPrivate(main, "btnExeProgram_Click", main, EventArgs.Empty)
    End Sub

    ''' <summary>プログラムを作り、プログラム1に記録を入れて、実行 → ランキング作成（プログラム1）で種目別ランキングを出す</summary>
    Private Shared Sub RankProgram1(main As Swimmy.frmMain)
        CreateProgram(main)
        ' Only rows with 選手ID > 0 get a time, so empty lanes stay without one.
        Assert.True(UpdateDatabase("UPDATE 記録DB SET 記録 = 30 + 記録ID / 100 WHERE プログラムNO = 1 AND 選手ID > 0"))
        OnModal(Later(Sub(f)
                          Dim dlg = CType(f, Swimmy.dlgExeRanking)
                          ' Unchecking chkAll and choosing 1 limits the ranking to program 1.
                          dlg.chkAll.Checked = False
                          dlg.cmbExeRanking.SelectedValue = 1
                          dlg.btnOK.PerformClick()
                      End Sub), AddressOf PressOK)
        CallPrivate(main, "btnExeRanking_Click", main, EventArgs.Empty)
    End Sub

    ''' <summary>セルに入力して同じ行の次のセルへ移る（入力して Tab を押したときと同じ確定）</summary>
    Private Shared Sub Type(grid As DataGridView, row As DataGridViewRow, column As String, text As String, nextColumn As String)
        ' Moving CurrentCell first commits any edit still open in another cell.
        grid.CurrentCell = row.Cells(column)
        grid.BeginEdit(True)
        ' A DateTimePicker editor takes a Date, so the text is parsed with Date.Parse in the
        ' current culture.
        If TypeOf grid.EditingControl Is DateTimePicker Then
            CType(grid.EditingControl, DateTimePicker).Value = Date.Parse(text)
        Else
            grid.EditingControl.Text = text
        End If
        ' Moving to another cell in the same row commits the value as Tab would without leaving
        ' the row, so row-leave saving does not run yet.
        grid.CurrentCell = row.Cells(nextColumn)
    End Sub

    ''' <summary>プログラムの表のうち、そのプログラム・組・レーンの行</summary>
    Private Shared Function Lane(main As Swimmy.frmMain, program As Integer, heat As Integer, laneNo As Integer) As DataGridViewRow
        ' The cell values are compared late-bound. First throws when no row has that program, heat
        ' and lane.
        Return main.dgvProgramRace.Rows.Cast(Of DataGridViewRow).First(
            Function(r) r.Cells("プログラムNO").Value = program AndAlso r.Cells("組").Value = heat AndAlso r.Cells("レーン").Value = laneNo)
    End Function

    ''' <summary>プログラムの表のうち、そのプログラムで選手（チーム）のいる行</summary>
    Private Shared Function Entrants(main As Swimmy.frmMain, program As Integer) As List(Of DataGridViewRow)
        ' DBNull is ruled out before the > 0 comparison, which also drops placeholder rows with
        ' negative IDs.
        Return main.dgvProgramRace.Rows.Cast(Of DataGridViewRow).Where(
            Function(r) r.Cells("プログラムNO").Value = program AndAlso r.Cells("選手ID").Value IsNot DBNull.Value AndAlso r.Cells("選手ID").Value > 0).ToList()
    End Function

    ''' <summary>編集中のセルで Enter を押す（キーは編集中のテキストボックスから表の ProcessCmdKey・ProcessDialogKey へ渡る）</summary>
    Private Shared Sub PressEnter(grid As DataGridView)
        Dim key As Message = Message.Create(grid.EditingControl.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
        ' The key goes through PreProcessMessage rather than WndProc, because the grid handles
        ' Enter during key preprocessing.
        grid.EditingControl.PreProcessMessage(key)
    End Sub

    Private Shared Function Value(sql As String) As Object
        Return GetValuefromSQL(sql)
    End Function

    <Fact>
    Public Sub View0_ClubAndSwimmerWithEntryTimeAreSaved()
        Dim main As Swimmy.frmMain = OpenMain()
        Dim groups As DataGridView = main.dgvOrderGroup
        Dim swimmers As DataGridView = main.dgvOrderIndividual
        ' 所属の追加：新しい行に入力して別の所属へ移る
        groups.Focus()
        ' Starting an edit on the placeholder row adds a club row. Moving to row 0 afterwards
        ' leaves it and saves it.
        groups.CurrentCell = groups.Rows(groups.NewRowIndex).Cells("所属")
        Dim club As DataGridViewRow = groups.CurrentRow
        Type(groups, club, "所属", "テストSC", "所属")
        groups.CurrentCell = groups.Rows(0).Cells("所属")
        Dim clubID As Object = Value("SELECT 所属ID FROM 所属マスタ WHERE 所属 = 'テストSC'")
        Assert.NotNull(clubID)
        ' 選手の追加：年齢・学年・クラスは生年月日と基準日（2026/04/01）から決まり、エントリータイムは記録DBへ
        groups.CurrentCell = groups.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("所属").Value = "テストSC").Cells("所属")
        ' The new club is selected, so its swimmer list must be empty apart from the placeholder
        ' row.
        Assert.Equal(0, swimmers.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        swimmers.Focus()
        swimmers.CurrentCell = swimmers.Rows(swimmers.NewRowIndex).Cells("氏名")
        Dim swimmer As DataGridViewRow = swimmers.CurrentRow
        Type(swimmers, swimmer, "氏名", "試験 花子", "ﾌﾘｶﾞﾅ")
        Type(swimmers, swimmer, "ﾌﾘｶﾞﾅ", "ｼｹﾝ ﾊﾅｺ", "生年月日")
        ' The column named 2 holds the entry time for 種目 2, matching the query below.
        Type(swimmers, swimmer, "生年月日", "2015/05/10", "2")
        Type(swimmers, swimmer, "2", "35.50", "備考")
        ' Born 2015/05/10, the swimmer has not had the 2026 birthday by the base date 2026/04/01,
        ' so is 2026 − 2015 − 1 = 10.
        Assert.Equal(10, CInt(swimmer.Cells("年齢").Value))
        ' 所属の一覧をクリックすると、入力中の選手の行を離れる
        groups.Focus()
        groups.CurrentCell = groups.Rows(0).Cells("所属")
        ' Clicking the club list leaves the swimmer row, which saves it. 年齢 10, 学年ID 5 and クラスID 1
        ' are expected.
        Dim saved As DataTable = GetTableFromSQL("SELECT 選手ID, 年齢, 学年ID, クラスID FROM 選手マスタ WHERE 氏名 = '試験 花子' AND 所属ID = " & clubID.ToString)
        Assert.Equal(1, saved.Rows.Count)
        Assert.Equal({10, 5, 1}, {CInt(saved.Rows(0)("年齢")), CInt(saved.Rows(0)("学年ID")), CInt(saved.Rows(0)("クラスID"))})
        ' 35.50 is expected as 35.5 in the 記録DB row whose 競技 has 種目 2 and クラス 1.
        Assert.Equal(35.5, CDbl(Value("SELECT エントリー FROM 記録DB R INNER JOIN 競技DB E ON E.競技ID = R.競技ID WHERE R.選手ID = " & saved.Rows(0)("選手ID").ToString & " AND E.種目ID = 2 AND E.クラスID = 1")))
        ' 氏名の絞り込み（さくらSC の4人のうち「花子」は1人）
        main.txtOrderFilterName.Focus()
        main.txtOrderFilterName.Text = "花子"
        Assert.Equal(1, swimmers.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        main.Close()
    End Sub

    <Fact>
    Public Sub View0_OpensOnMeetWithoutClubs()
        ' With every club deleted, the view must still bind the swimmer grid and leave the club
        ' grid on its placeholder row.
        Dim main As Swimmy.frmMain = OpenMain("DELETE FROM 所属マスタ")
        Assert.NotNull(main.dgvOrderIndividual.DataSource)
        Assert.True(main.dgvOrderGroup.CurrentRow.IsNewRow)
        main.Close()
    End Sub

    <Fact>
    Public Sub View0_SwimmerWithoutGradeIsSavedWhenEdited()
        Dim main As Swimmy.frmMain = OpenMain()
        ' 中村 大輔（26歳、学年なし）は みなとスイミング
        main.dgvOrderGroup.CurrentCell = main.dgvOrderGroup.Rows(1).Cells("所属")
        Dim swimmers As DataGridView = main.dgvOrderIndividual
        ' First throws if 中村 大輔 is not listed under the selected club.
        Dim row As DataGridViewRow = swimmers.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("氏名").Value = "中村 大輔")
        swimmers.Focus()
        Type(swimmers, row, "備考", "主将", "氏名")
        ' Moving to row 0 leaves the edited row, and leaving is what saves 備考.
        swimmers.CurrentCell = swimmers.Rows(0).Cells("氏名")
        Assert.Equal("主将", Value("SELECT 備考 FROM 選手マスタ WHERE 氏名 = '中村 大輔'"))
        main.Close()
    End Sub

    <Fact>
    Public Sub View0_BirthDateWithoutClassAsksToContinue()
        Dim main As Swimmy.frmMain = OpenMain()
        Dim swimmers As DataGridView = main.dgvOrderIndividual
        swimmers.Focus()
        ModalTitles.Clear()
        ' A single PressOK is queued, and ModalTitles must end as just 確認.
        OnModal(AddressOf PressOK)
        ' 基準日に 0歳になる生年月日：どのクラスにも当たらない
        Type(swimmers, swimmers.Rows(0), "生年月日", "2025/12/01", "氏名")
        ' 2025/12/01 gives age 0 on 2026/04/01, which matches no class, so the 確認 box is raised.
        Assert.Equal({"確認"}, ModalTitles.ToArray())
        main.Close()
    End Sub

    <Fact>
    Public Sub View0_RelayEnteredWithDefaultEventIsSaved()
        Dim main As Swimmy.frmMain = OpenMain()
        ' さくらSC のリレー：競技は既定（一覧の先頭）のまま、エントリータイムだけ入れて行を離れる
        Dim team As DataGridView = main.dgvOrderTeam
        team.Focus()
        ' Only the entry cell is filled, so the relay keeps the first event in the list.
        team.CurrentCell = team.Rows(team.NewRowIndex).Cells("エントリー")
        Dim relay As DataGridViewRow = team.CurrentRow
        Type(team, relay, "エントリー", "2:40.00", "備考")
        ' This is queued after typing, so the box raised when the row is left gets OK.
        OnModal(AddressOf PressOK)
        main.dgvOrderGroup.Focus()
        main.dgvOrderGroup.CurrentCell = main.dgvOrderGroup.Rows(1).Cells("所属")
        ' The entry 2:40.00 is expected to be stored as 240.0.
        Assert.Equal(240.0, CDbl(Value("SELECT エントリー FROM 記録DB WHERE 選手ID = 1 AND 距離 = 200")))
        main.Close()
    End Sub

    <Fact>
    Public Sub View1_HeatsResultsAndStartList()
        Dim main As Swimmy.frmMain = OpenMain()
        CreateProgram(main)
        Dim race As DataGridView = main.dgvProgramRace
        ' 結果の入力：資格級（10歳女子 自由形50m、35秒以内で3級）と大会新記録の印
        Dim entrant As DataGridViewRow = Entrants(main, 1)(0)
        Dim recordID As Integer = entrant.Cells("記録ID").Value
        race.Focus()
        ' 30.30 is inside the 35-second line given above, so 資格級 3 is expected and the cell's
        ' ErrorText carries the meet-record mark.
        Type(race, entrant, "記録", "30.30", "備考")
        ' Moving to program 2 leaves the row and saves the time.
        race.CurrentCell = Lane(main, 2, 1, 1).Cells("氏名")
        Assert.Equal(30.3, CDbl(Value("SELECT 記録 FROM 記録DB WHERE 記録ID = " & recordID)))
        Assert.Equal(3, CInt(Value("SELECT 資格級 FROM 記録DB WHERE 記録ID = " & recordID)))
        Assert.Equal("大会新記録", race.Rows(entrant.Index).Cells("記録").ErrorText)
        ' 組の追加（プログラム1の最後に空の組）
        Dim heats As Integer = CInt(Value("SELECT MAX(組) FROM 記録DB WHERE プログラムNO = 1"))
        ' The add-heat dialog is opened from program 1 and accepted with its defaults.
        race.CurrentCell = Lane(main, 1, 1, 1).Cells("氏名")
        OnModal(Later(Sub(f) CType(f, Swimmy.dlgAddSet).btnOK.PerformClick()))
        main.btnAddSet.PerformClick()
        ' & binds looser than +, so the SQL gets the sum, for example 組 = 3 when heats is 2. The
        ' new heat holds a single placeholder with 選手ID -100.
        Assert.Equal(-100, CInt(Value("SELECT 選手ID FROM 記録DB WHERE プログラムNO = 1 AND 組 = " & heats + 1)))
        ' The last row of the heat list must show the new heat number followed by 組.
        Assert.Equal((heats + 1).ToString & "組", main.dgvProgramSet.Rows(main.dgvProgramSet.Rows.Count - 1).Cells("組").FormattedValue)
        ' 組の提示（スタートリスト）の画面が開く
        ModalTitles.Clear()
        ' The start list form is closed on the tick, and it must be the only modal form recorded.
        OnModal(Sub(f) f.Close())
        CallPrivate(main, "tsmiProgramStartList_Click", main, EventArgs.Empty)
        Assert.Single(ModalTitles)
        main.Close()
    End Sub

    <Fact>
    Public Sub View1_RelayAddedToLaneKeepsItsRecord()
        ' さくらSC の女子リレー（12歳以下、競技ID 39）をプログラム作成のあとで申し込む
        Dim main As Swimmy.frmMain = OpenMain()
        CreateProgram(main)
        ' The entry is inserted after the program exists, so it has no program, heat or lane yet.
        Assert.True(UpdateDatabase("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー) VALUES (1, 39, 200, 250.5)"))
        ' MAX(記録ID) picks the row just inserted.
        Dim recordID As Integer = CInt(Value("SELECT MAX(記録ID) FROM 記録DB"))
        ' This is the first empty lane of program 9, whose 選手ID is DBNull.
        Dim free As DataGridViewRow = main.dgvProgramRace.Rows.Cast(Of DataGridViewRow).First(
            Function(r) r.Cells("プログラムNO").Value = 9 AndAlso r.Cells("選手ID").Value Is DBNull.Value)
        main.dgvProgramRace.CurrentCell = free.Cells("氏名")
        OnModal(Later(Sub(f)
                          Dim dlg = CType(f, Swimmy.dlgAddMember1)
                          ' Club 1 is chosen. On OK the pending relay entry is placed into the
                          ' empty lane.
                          dlg.cmbGroup.SelectedValue = 1
                          dlg.btnOK.PerformClick()
                      End Sub))
        main.btnAddMember.PerformClick()
        Assert.Equal(recordID, CInt(free.Cells("記録ID").Value))
        ' The database row takes the lane shown in the grid row.
        Assert.Equal(free.Cells("レーン").Value, Value("SELECT レーン FROM 記録DB WHERE 記録ID = " & recordID))
        main.Close()
    End Sub

    <Fact>
    Public Sub View1_HeatInsertedBeforeTheFirstHeatOfTheProgramChosenInTheDialog()
        ' プログラム1 の2組から組の挿入を開き、プログラムを2に替えて OK：プログラム2 の1組の前に空の組
        Dim main As Swimmy.frmMain = OpenMain()
        CreateProgram(main)
        ' Program 2's heat count is taken before the insert.
        Dim heats As Integer = CInt(Value("SELECT MAX(組) FROM 記録DB WHERE プログラムNO = 2"))
        ' The dialog opens from program 1 heat 2 and is then switched to program 2.
        main.dgvProgramRace.CurrentCell = Lane(main, 1, 2, 1).Cells("氏名")
        OnModal(Later(Sub(f)
                          Dim dlg = CType(f, Swimmy.dlgAddSet)
                          dlg.cmbNO.SelectedValue = 2
                          dlg.btnOK.PerformClick()
                      End Sub))
        main.btnInsertSet.PerformClick()
        ' The new empty heat becomes heat 1 of program 2 and the existing heats shift up, so the
        ' maximum grows by exactly one.
        Assert.Equal(-100, CInt(Value("SELECT 選手ID FROM 記録DB WHERE プログラムNO = 2 AND 組 = 1")))
        Assert.Equal(heats + 1, CInt(Value("SELECT MAX(組) FROM 記録DB WHERE プログラムNO = 2")))
        main.Close()
    End Sub

    <Fact>
    Public Sub View1_SwimmerAddedToLaneWithTheDialogsFirstChoice()
        ' 佐藤 美咲（さくらSC の一覧の先頭）の背泳ぎ50m をプログラム作成のあとで申し込み、選手はそのままで OK
        Dim main As Swimmy.frmMain = OpenMain()
        CreateProgram(main)
        ' Swimmer 2 is entered for 競技 12 with entry time 40, after the programs were made.
        Assert.True(UpdateDatabase("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー) VALUES (2, 12, 50, 40)"))
        main.dgvProgramRace.CurrentCell = Lane(main, 1, 1, 1).Cells("氏名")
        ModalTitles.Clear()
        OnModal(Later(Sub(f)
                          CType(f, Swimmy.dlgAddMember1).btnOK.PerformClick()
                          ' The dialog is closed if OK did not close it, so ShowDialog returns and
                          ' the assertions run.
                          If f.Visible Then f.Close()
                      End Sub))
        main.btnAddMember.PerformClick()
        Assert.DoesNotContain("エラー", ModalTitles)
        ' Exactly one row must put swimmer 2 in program 1, heat 1, lane 1.
        Assert.Equal(1, CInt(Value("SELECT COUNT(*) FROM 記録DB WHERE 選手ID = 2 AND プログラムNO = 1 AND 組 = 1 AND レーン = 1")))
        main.Close()
    End Sub

    <Fact>
    Public Sub View1_SwimmerMovedToTheDialogsFirstHeatAndLane()
        ' 山田 花子（プログラム1 の1組4レーン）を移動、プログラムはそのままで OK：1組の空いた最初のレーンへ
        Dim main As Swimmy.frmMain = OpenMain()
        CreateProgram(main)
        ' The swimmer in heat 1 lane 4 of program 1 is the one with 選手ID 1, as the final query
        ' assumes.
        main.dgvProgramRace.CurrentCell = Lane(main, 1, 1, 4).Cells("氏名")
        ModalTitles.Clear()
        OnModal(Later(Sub(f)
                          CType(f, Swimmy.dlgMoveMember).btnOK.PerformClick()
                          If f.Visible Then f.Close()
                      End Sub))
        main.btnMoveMember.PerformClick()
        Assert.DoesNotContain("エラー", ModalTitles)
        ' The swimmer must end in heat 1, lane 1, the first free lane once the swimmer has moved.
        Assert.Equal({1, 1}, {CInt(Value("SELECT 組 FROM 記録DB WHERE プログラムNO = 1 AND 選手ID = 1")), CInt(Value("SELECT レーン FROM 記録DB WHERE プログラムNO = 1 AND 選手ID = 1"))})
        main.Close()
    End Sub

    <Fact>
    Public Sub View1_SwimmerMovedToAnEventHeldOnlyAsMixedGetsTheMixedRace()
        ' 背泳ぎ50m の 11-12歳（競技ID 12、プログラム3）は男女混合だけ
        Dim main As Swimmy.frmMain = OpenMain("UPDATE 競技DB SET 性別ID = 3 WHERE 競技ID = 12")
        CreateProgram(main)
        ' 佐藤 美咲（11歳女子）の自由形50m（記録ID 3）をプログラム3 へ移動し、種目は背泳ぎ50m を選ぶ
        main.dgvProgramRace.CurrentCell = Entrants(main, 1).First(Function(r) r.Cells("記録ID").Value = 3).Cells("氏名")
        ' Two actions are queued in order: the move dialog, then the style chooser it opens. Later
        ' lets the second dialog be caught on a later tick.
        OnModal(Later(Sub(f)
                          Dim dlg = CType(f, Swimmy.dlgMoveMember)
                          dlg.cmbNO.SelectedValue = 3
                          dlg.btnOK.PerformClick()
                      End Sub),
                Later(Sub(f)
                          Dim dlg = CType(f, Swimmy.dlgSelectStyle)
                          dlg.cmbStyle.SelectedValue = 9
                          dlg.btnOK.PerformClick()
                      End Sub))
        main.btnMoveMember.PerformClick()
        ' Record 3 must now carry 競技ID 12 and program 3.
        Assert.Equal({12, 3}, {CInt(Value("SELECT 競技ID FROM 記録DB WHERE 記録ID = 3")), CInt(Value("SELECT プログラムNO FROM 記録DB WHERE 記録ID = 3"))})
        main.Close()
    End Sub

    <Fact>
    Public Sub View1_DraggingOverTheTopRowAtTheTopOfTheListKeepsItThere()
        Dim main As Swimmy.frmMain = OpenMain()
        CreateProgram(main)
        Dim race As DataGridView = main.dgvProgramRace
        ' The grid scrolls to the top so row 0 is displayed and has a non-empty display rectangle.
        race.FirstDisplayedScrollingRowIndex = 0
        ' 山田 花子（プログラム1 の1組4レーン）の氏名をつかんで、一番上の行（1レーン）の氏名の上へ
        ' マウスダウンはドラッグ（DoDragDrop）が終わるまで戻らないので、つかんだセル（CellFrom）は直に置く
        GetType(Swimmy.frmMain).GetField("CellFrom", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(main, Lane(main, 1, 1, 4).Cells("氏名"))
        Dim cell As Drawing.Rectangle = race.GetCellDisplayRectangle(race.Columns("氏名").Index, 0, False)
        ' DragEventArgs carries screen coordinates, so a point 5 px inside the cell is converted.
        Dim screen As Drawing.Point = race.PointToScreen(New Drawing.Point(cell.X + 5, cell.Y + 5))
        CallPrivate(main, "dgvProgramRace_DragOver", race, New DragEventArgs(New DataObject(race), 1, screen.X, screen.Y, DragDropEffects.Move, DragDropEffects.None))
        ' A drag over the top row while the grid is already at the top must not scroll.
        Assert.Equal(0, race.FirstDisplayedScrollingRowIndex)
        main.Close()
    End Sub

    <Fact>
    Public Sub View1_DeletingLastSwimmerOfEventDropsTheEmptiedHeat()
        Dim main As Swimmy.frmMain = OpenMain()
        CreateProgram(main)
        ' 背泳ぎ50m 女子（プログラム3）の選手を全員削除する
        For Each entrant As DataGridViewRow In Entrants(main, 3)
            main.dgvProgramRace.CurrentCell = entrant.Cells("氏名")
            ' Each deletion raises one box, answered OK.
            OnModal(AddressOf PressOK)
            main.btnDeleteMember.PerformClick()
        Next
        ' 一覧の組と組数は、データベースに残る組（空の組）と同じ
        Dim heats As Integer = CInt(Value("SELECT COUNT(*) FROM (SELECT DISTINCT 組 FROM 記録DB WHERE プログラムNO = 3 AND 組 <> 0)"))
        ' The heat grid is bound through a BindingSource to a DataTable, and the casts fail if
        ' that binding changes.
        Dim sets As DataTable = CType(CType(main.dgvProgramSet.DataSource, BindingSource).DataSource, DataTable)
        ' The heat list and the event's 組数 must both match the distinct nonzero heats left in the
        ' database, and none of those heats may show 出場 > 0.
        Assert.Equal(heats, sets.Select("プログラムNO = 3").Length)
        Assert.Empty(sets.Select("プログラムNO = 3 AND 出場 > 0"))
        Assert.Equal(heats, CInt(CType(main.dgvProgramEvent.DataSource, DataTable).Select("プログラムNO = 3")(0)("組数")))
        main.Close()
    End Sub

    <Fact>
    Public Sub View1_RelayFinalTimeEndedWithEnterIsSaved()
        ' みなとスイミングの女子リレー200m（プログラム9）：途中記録の最後の行（200m）に入れた記録は、Enter で次の選手へ移っても記録DBへ
        Dim main As Swimmy.frmMain = OpenMain()
        CreateProgram(main)
        Dim relay As DataGridViewRow = Entrants(main, 9)(0)
        Dim recordID As Integer = relay.Cells("記録ID").Value
        ' Selecting the relay fills the lap grid with its splits.
        main.dgvProgramRace.CurrentCell = relay.Cells("記録")
        Dim lap As DataGridView = main.dgvProgramLap
        lap.Focus()
        ' The last lap row is the 200 m split.
        lap.CurrentCell = lap.Rows(lap.Rows.Count - 1).Cells("記録")
        lap.BeginEdit(True)
        lap.EditingControl.Text = "2:08.00"
        PressEnter(lap)
        ' 2:08.00 is expected as 208.0, just as 2:40.00 was stored as 240.0, and 親記録ID equals the
        ' record's own ID.
        Assert.Equal({208.0, recordID}, {CDbl(Value("SELECT 記録 FROM 記録DB WHERE 記録ID = " & recordID)), CDbl(Value("SELECT 親記録ID FROM 記録DB WHERE 記録ID = " & recordID))})
        main.Close()
    End Sub

    <Fact>
    Public Sub LongCourse_SplitsAreEvery50m()
        ' 水路ID 2 changes the meet's course, and the test then expects splits at every 50 m.
        Dim main As Swimmy.frmMain = OpenMain("UPDATE 大会マスタ SET 水路ID = 2")
        CreateProgram(main)
        ' 自由形100m 女子 決勝（プログラム13）
        Dim entrant As DataGridViewRow = Entrants(main, 13)(0)
        main.dgvProgramRace.CurrentCell = entrant.Cells("氏名")
        ' A 100 m race has split points at 50 and 100.
        Assert.Equal({50.0, 100.0}, main.dgvProgramLap.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDbl(r.Cells("距離").Value)).ToArray())
        ' 所属別結果一覧の途中記録も同じ
        Dim swimmerID As Integer = entrant.Cells("選手ID").Value
        ' Index 3 of the view selector is the by-club results view.
        main.tscbSelectView.SelectedIndex = 3
        Dim groups As DataGridView = main.dgvResultGroup
        ' The entrant's club is selected so its swimmers are listed.
        groups.CurrentCell = groups.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("所属ID").Value = entrant.Cells("所属ID").Value).Cells("所属")
        Dim results As DataGridView = main.dgvResultIndividual
        ' The column named 3 holds this swimmer's result, and selecting it fills the result lap
        ' grid.
        results.CurrentCell = results.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("選手ID").Value = swimmerID).Cells("3")
        Assert.Equal({50.0, 100.0}, main.dgvResultLap.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDbl(r.Cells("距離").Value)).ToArray())
        main.Close()
    End Sub

    <Fact>
    Public Sub StartList_OpensForHeatWithoutSwimmers()
        Dim main As Swimmy.frmMain = OpenMain()
        CreateProgram(main)
        ' 予選（プログラム7）に泳いだ選手がいて、決勝（プログラム13）の組2はまだ空
        Assert.True(UpdateDatabase(New List(Of String) From {
            "UPDATE 記録DB SET プログラムNO = 7, 組 = 1, レーン = 4, 競技ID = 31 WHERE 記録ID = 10",
            "UPDATE 記録DB SET プログラムNO = 7, 組 = 1, レーン = 5, 競技ID = 32 WHERE 記録ID = 22",
            "DELETE FROM 記録DB WHERE プログラムNO = 13 AND 組 = 2",
            "INSERT INTO 記録DB (選手ID, 競技ID, 距離, プログラムNO, 組, レーン) VALUES (-100, -100, 0, 13, 2, 1)"}))
        ' ResetView1 rebuilds the program view after the direct edits, and switching the selector
        ' away and back refreshes the displayed grids.
        CallPrivate(main, "ResetView1")
        main.tscbSelectView.SelectedIndex = 0
        main.tscbSelectView.SelectedIndex = 1
        ' Heat 2 of program 13 now holds only the placeholder inserted above.
        main.dgvProgramRace.CurrentCell = Lane(main, 13, 2, 1).Cells("プログラムNO")
        Dim errors As New List(Of Exception)
        Dim handler As Threading.ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        ' Exceptions caught by the UI loop go to this list instead of the default error dialog, so
        ' the test can assert that none occurred.
        AddHandler Application.ThreadException, handler
        ' The start list form is closed on the tick.
        OnModal(Sub(f) f.Close())
        Try
            CallPrivate(main, "tsmiProgramStartList_Click", main, EventArgs.Empty)
            ' 組の追加（組3）のすぐあとの組の提示：1レーンの行は記録IDだけで選手IDがない
            OnModal(Later(Sub(f) CType(f, Swimmy.dlgAddSet).btnOK.PerformClick()), Sub(f) f.Close())
            ' Heat 3 is added with the dialog's defaults. The second queued action then closes the
            ' start list opened for it.
            main.btnAddSet.PerformClick()
            main.dgvProgramRace.CurrentCell = Lane(main, 13, 3, 1).Cells("プログラムNO")
            CallPrivate(main, "tsmiProgramStartList_Click", main, EventArgs.Empty)
        Finally
            ' The handler is removed in Finally so later tests do not collect into this list.
            RemoveHandler Application.ThreadException, handler
        End Try
        Assert.Empty(errors)
        main.Close()
    End Sub

    <Fact>
    Public Sub View2_PointsAndRemarksAreSaved()
        Dim main As Swimmy.frmMain = OpenMain()
        RankProgram1(main)
        Dim ranking As DataGridView = main.dgvRankingView
        ' Row 0 is the top-ranked entrant of program 1.
        Dim first As DataGridViewRow = ranking.Rows(0)
        Dim recordID As Integer = first.Cells("記録ID").Value
        ranking.Focus()
        Type(ranking, first, "得点", "5", "備考")
        Type(ranking, first, "備考", "同着", "得点")
        ' Moving to row 1 leaves the first row, which saves both the 得点 and the 備考 typed into it.
        ranking.CurrentCell = ranking.Rows(1).Cells("得点")
        Assert.Equal(5.0, CDbl(Value("SELECT 得点 FROM 記録DB WHERE 記録ID = " & recordID)))
        Assert.Equal("同着", Value("SELECT 備考 FROM 記録DB WHERE 記録ID = " & recordID))
        main.Close()
    End Sub

    <Fact>
    Public Sub View2_RemarkEndedWithEnterIsSaved()
        Dim main As Swimmy.frmMain = OpenMain()
        RankProgram1(main)
        ' 備考（右端の列）に入れて Enter：次の行の先頭へ移り、行を離れる
        Dim ranking As DataGridView = main.dgvRankingView
        Dim first As DataGridViewRow = ranking.Rows(0)
        Dim recordID As Integer = first.Cells("記録ID").Value
        ranking.Focus()
        ' 備考 is the rightmost column, so Enter moves to the next row's first cell. That leaves the
        ' row and saves the remark.
        ranking.CurrentCell = first.Cells("備考")
        ranking.BeginEdit(True)
        ranking.EditingControl.Text = "同着"
        PressEnter(ranking)
        Assert.Equal("同着", Value("SELECT 備考 FROM 記録DB WHERE 記録ID = " & recordID))
        main.Close()
    End Sub

    <Fact>
    Public Sub View3_ClubResultsWithFilterAndRaceDrillDown()
        Dim main As Swimmy.frmMain = OpenMain()
        CreateProgram(main)
        ' 山田 花子（さくらSC）の自由形50m の結果
        Assert.True(UpdateDatabase("UPDATE 記録DB SET 記録 = 31.25 WHERE 選手ID = 1 AND 競技ID IN (SELECT 競技ID FROM 競技DB WHERE 種目ID = 2)"))
        main.tscbSelectView.SelectedIndex = 3
        Dim results As DataGridView = main.dgvResultIndividual
        main.dgvResultGroup.CurrentCell = main.dgvResultGroup.Rows(0).Cells("所属")
        ' The 花子 filter must leave only 山田 花子 in the results.
        main.txtResultFilterName.Text = "花子"
        Assert.Equal({"山田 花子"}, results.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("氏名").Value)).ToArray())
        ' 31.25 seconds is formatted as 0:31.25 in the column named 2.
        Assert.Equal("0:31.25", results.Rows(0).Cells("2").FormattedValue)
        results.CurrentCell = results.Rows(0).Cells("2")
        ' Selecting that result lists its race in dgvResultRace as a single row.
        Assert.Equal(1, main.dgvResultRace.Rows.Count)
        ' みなとスイミングのリレー
        main.txtResultFilterName.Text = ""
        main.dgvResultGroup.CurrentCell = main.dgvResultGroup.Rows(1).Cells("所属")
        Assert.Equal(1, main.dgvResultTeam.Rows.Count)
        main.Close()
    End Sub

    <Fact>
    Public Sub View3_RelayWithoutTimeUnderStandardIsListed()
        ' 北高校水泳部の男子リレー（13歳以上）に標準記録があり、まだ記録がない
        Dim main As Swimmy.frmMain = OpenMain("INSERT INTO 標準記録DB VALUES (24, 2, 7, 250), (28, 2, 7, 250)")
        main.tscbSelectView.SelectedIndex = 3
        ' Club row 2 has the boys' relay. Two team rows are expected, and the first, still without
        ' a time, carries no error mark.
        main.dgvResultGroup.CurrentCell = main.dgvResultGroup.Rows(2).Cells("所属")
        Assert.Equal(2, main.dgvResultTeam.Rows.Count)
        Assert.Equal("", main.dgvResultTeam.Rows(0).Cells("記録").ErrorText)
        main.Close()
    End Sub

End Class
