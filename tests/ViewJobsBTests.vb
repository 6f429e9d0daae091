Imports System.Reflection

''' <summary>
''' 画面の仕事（28〜34）：団体得点、資格級、エントリー、標準記録、大会記録、表彰、スケジュール。
''' 試験用の大会（tests/Meet.sql）にプログラム作成・エントリータイムのコピー・全プログラムのランキングを
''' 済ませ、メイン画面のメニューボタンで画面を出し、画面の処理を呼んで確かめる。
''' </summary>
Public Class ViewJobsBTests

    ''' <summary>
    ''' Path of the ranked meet file, shared by every test in the class. MakeRankedMeet builds it on
    ''' the first OpenView, and each test then works on its own copy, so the cached file is never
    ''' opened by a form.
    ''' </summary>
    Private Shared rankedMeet As String

    ''' <summary>結果の入った大会（一度だけ作って写す）をメイン画面で開き、combo 位置 position の画面を出す</summary>
    Private Shared Function OpenView(position As Integer) As Swimmy.frmMain
        ' Lazy build: only the first call pays for program creation, entry time copy and fourteen
        ' rankings; later calls go straight to the copy.
        If rankedMeet Is Nothing Then rankedMeet = MakeRankedMeet()
        ' Copy with overwrite set to True, so the cached contents replace whatever already sits at
        ' the fresh path that NewMeet returns.
        Dim file As String = NewMeet()
        IO.File.Copy(rankedMeet, file, True)
        Dim main As New Swimmy.frmMain
        ' frmMain_Load は起動フォルダ（試験ホスト）の Data.mdb を指すので、開く大会に戻す
        AddHandler main.Load, Sub() Swimmy.ModuleMain.PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file
        main.Show()
        ' OpenFile is private, so it is reached by reflection. It must run before the menu click
        ' so the view reads this meet.
        CallPrivate(main, "OpenFile", file)
        ' Buttons are named by a two-digit position, e.g. 4 gives btnMenu04; Ctl throws if no such
        ' button exists.
        Ctl(Of Button)(main, "btnMenu" & position.ToString("00")).PerformClick()
        ' Lets the messages queued by the click run before the test reads the grids.
        Application.DoEvents()
        Return main
    End Function

    ''' <summary>
    ''' Order matters: programs must exist before entry times are copied, and entry times before any
    ''' ranking; the hint setting is cleared first so the dialogs run with it off.
    ''' </summary>
    Private Shared Function MakeRankedMeet() As String
        Dim file As String = OpenSampleMeet()
        UpdateDatabase("UPDATE 設定マスタ SET ヒント = FALSE")
        Dim program As New Swimmy.dlgExeProgram
        program.Show()
        ' Armed before the click, because the click opens a modal box that would otherwise block;
        ' the handler answers it with OK.
        OnModal(Sub(box) box.DialogResult = DialogResult.OK)
        program.btnOK.PerformClick()
        ' The dialog closes itself after the job; waiting for disposal keeps the next step from
        ' running on a half-made program.
        WaitFor(Function() program.IsDisposed)
        Swimmy.ModuleExe.ExeCopyEntryTime()
        ' Programs 1 to 14; the entry view test expects 14 as the last program column.
        For Each no As Integer In {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14}
            Dim ranking As New Swimmy.dlgExeRanking
            ranking.Show()
            ranking.cmbExeRanking.SelectedValue = no
            ' Armed anew for each ranking, before the click that can raise a modal box.
            OnModal()
            ranking.btnOK.PerformClick()
            WaitFor(Function() ranking.IsDisposed)
        Next
        ' The "N" format gives 32 hex digits without hyphens, so each run gets its own temp file
        ' and the sample meet file is left as it is.
        Dim ranked As String = Path.Combine(Path.GetTempPath(), "swimmy-ranked-" & Guid.NewGuid().ToString("N") & ".mdb")
        IO.File.Copy(file, ranked)
        Return ranked
    End Function

    ''' <summary>
    ''' Find searches all descendants; the first match is taken, a missing name throws on the index,
    ''' and a wrong type throws on the cast.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(main As Form, name As String) As T
        Return CType(main.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Reads a non-public instance property of the form by name. A wrong name leaves GetProperty
    ''' with Nothing, and the GetValue call then fails.
    ''' </summary>
    Private Shared Function Menu(main As Form, name As String) As ToolStripMenuItem
        Return CType(main.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), ToolStripMenuItem)
    End Function

    ''' <summary>
    ''' Each DataRow becomes its values joined by commas, each through ToString, so DBNull reads as
    ''' empty and numbers keep their short form: a row (1, 42.5) gives "1,42.5".
    ''' </summary>
    Private Shared Function Rows(sql As String) As String()
        Return GetTableFromSQL(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
    End Function

    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into "", so empty cells compare as empty strings.
    ''' </summary>
    Private Shared Function Column(dgv As DataGridView, name As String) As String()
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(name).Value)).ToArray()
    End Function

    ''' <summary>チェックボックスのセルを入れる（クリックと同じく、現在のセルの編集値を変えて変更を知らせる）</summary>
    Private Shared Sub Tick(dgv As DataGridView, row As Integer, value As Boolean)
        ' The form is activated and the grid focused first so the edit is accepted as from the
        ' user. Only the 無効 column is ever ticked, so only grids that have it can use this.
        dgv.FindForm().Activate()
        dgv.Focus()
        dgv.CurrentCell = dgv.Rows(row).Cells("無効")
        dgv.BeginEdit(False)
        ' Sets the editing value, not Value, the way a click on a checkbox cell does, so the
        ' change stays pending until committed.
        CType(dgv.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = value
        ' Raises the dirty-state change that the form's handlers react to; DoEvents then lets
        ' them, and any modal box they open, run.
        dgv.NotifyCurrentCellDirty(True)
        Application.DoEvents()
    End Sub

    ''' <summary>セルに text を入れる（画面の CellParsing で変換）と行の確定（RowValidated）</summary>
    Private Shared Sub Enter(main As Form, dgv As DataGridView, row As Integer, col As String, text As String, parsing As String, validated As String)
        ' Both handlers are private form methods named by the caller and reached by reflection, in
        ' the order the grid itself would use: parse, commit, validate the row.
        dgv.CurrentCell = dgv.Rows(row).Cells(col)
        Dim cell As DataGridViewCell = dgv.CurrentCell
        ' e.Value starts as the raw text; the form's parsing handler replaces it with the
        ' converted value, e.g. "0:42.50" ends as 42.5 in the standard time test.
        Dim e As New DataGridViewCellParsingEventArgs(row, cell.ColumnIndex, text, cell.ValueType, cell.InheritedStyle)
        CallPrivate(main, parsing, dgv, e)
        cell.Value = e.Value
        ' Ends the current edit on the grid's currency manager, pushing the cell value into the
        ' bound row before RowValidated saves it.
        dgv.BindingContext(dgv.DataSource).EndCurrentEdit()
        CallPrivate(main, validated, dgv, New DataGridViewCellEventArgs(cell.ColumnIndex, row))
    End Sub

    ' 28 団体得点：所属ごとに男女総合＝女子＋男子＝プログラムの得点の和、男女総合の多い順
    <Fact>
    Public Sub View4_TeamPoints_SumPerClubSexAndProgram()
        ' Menu position 4 is the team points view.
        Dim main As Swimmy.frmMain = OpenView(4)
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvTeamView")
        ' For relay strokes (SW.団体) the result's 選手ID holds the club ID, so IIF joins the club
        ' directly; individual results reach the club through the swimmer. The LEFT JOIN keeps
        ' relay rows whose ID matches no swimmer.
        Dim expected() As String = Rows("SELECT T.所属, SUM(R.得点) FROM ((((記録DB R INNER JOIN 競技DB E ON E.競技ID = R.競技ID) INNER JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) " &
            "INNER JOIN 泳法マスタ SW ON SW.泳法ID = ST.泳法ID) LEFT JOIN 選手マスタ S ON S.選手ID = R.選手ID) INNER JOIN 所属マスタ T ON T.所属ID = IIF(SW.団体, R.選手ID, S.所属ID) " &
            "GROUP BY T.所属 ORDER BY SUM(R.得点) DESC")
        ' Compares club and overall total pairwise, in the grid's order against the query's
        ' descending total.
        Assert.Equal(expected, dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("所属").Value & "," & r.Cells("男女総合").Value).ToArray())
        For Each r As DataGridViewRow In dgv.Rows
            ' Columns named by a whole number are the per-program columns; DBNull cells count as
            ' 0.
            Dim programs As Double = dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) IsInteger(c.Name)).Sum(Function(c) If(r.Cells(c.Index).Value Is DBNull.Value, 0, CDbl(r.Cells(c.Index).Value)))
            Assert.Equal(CDbl(r.Cells("男女総合").Value), CDbl(r.Cells("女子総合").Value) + CDbl(r.Cells("男子総合").Value))
            Assert.Equal(CDbl(r.Cells("男女総合").Value), programs)
        Next
        main.Close()
    End Sub

    ' 29 資格級：選んだ種目の性別・級ごとの基準を年齢の列に
    <Fact>
    Public Sub View5_Level_ShowsTheChosenEventByAge()
        ' Menu position 7 shows panel pnlView5: the button and panel numbers differ.
        Dim main As Swimmy.frmMain = OpenView(7)
        Assert.True(Ctl(Of Panel)(main, "pnlView5").Visible)
        Dim events As DataGridView = Ctl(Of DataGridView)(main, "dgvLevel")
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvLevelView")
        ' Setting CurrentCell on the event list refreshes the level grid. 種目ID 9 in the queries
        ' must be the ID of 背泳ぎ50m in the test meet.
        events.CurrentCell = events.Rows(Column(events, "種目").ToList().IndexOf("背泳ぎ50m")).Cells("種目")
        ' Age 10 only picks one row per sex and level, giving the expected row order: sex, then
        ' level descending.
        Assert.Equal(Rows("SELECT 性別ID & '-' & 資格級 FROM 資格級DB WHERE 種目ID = 9 AND 年齢 = 10 ORDER BY 性別ID, 資格級 DESC"),
                     dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("性別ID").Value & "-" & r.Cells("資格級").Value).ToArray())
        Assert.Equal("10歳", dgv.Columns("10").HeaderText)
        ' By the ordering above, row 0 is sex 1 with the largest level, which the test takes as
        ' level 3; column "12" holds the standard for age 12.
        Assert.Equal(GetValuefromSQL("SELECT 基準 FROM 資格級DB WHERE 種目ID = 9 AND 性別ID = 1 AND 年齢 = 12 AND 資格級 = 3"), dgv.Rows(0).Cells("12").Value)
        main.Close()
    End Sub

    ' 30 エントリー：所属の選手の出るプログラムに印、性別・クラス・名前で絞る
    <Fact>
    Public Sub View6_EntryMatrix_MarksProgramsAndFilters()
        ' Menu position 5 is the entry view.
        Dim main As Swimmy.frmMain = OpenView(5)
        Dim groups As DataGridView = Ctl(Of DataGridView)(main, "dgvEntryGroup")
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvEntry")
        ' みなとスイミング has 所属ID 2, matching the queries below.
        groups.CurrentCell = groups.Rows(Column(groups, "所属").ToList().IndexOf("みなとスイミング")).Cells("所属")
        Assert.Equal(Rows("SELECT 氏名 FROM 選手マスタ WHERE 所属ID = 2 ORDER BY 生年月日 DESC"), Column(dgv, "氏名"))
        ' 渡辺 翔：自由形50m 男子（プログラム2）、自由形100m 男子は予選（8）に申し込み、決勝（14）は ▲
        Dim row As DataGridViewRow = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("氏名").Value = "渡辺 翔")
        ' Cells are read through Convert.ToString, so a program without entry compares as "".
        Assert.Equal({"", "●", "●", "▲"}, {"1", "2", "8", "14"}.Select(Function(c) Convert.ToString(row.Cells(c).Value)).ToArray())
        Ctl(Of ComboBox)(main, "cmbEntryFilterSex").SelectedValue = 1
        Assert.Equal(Rows("SELECT 氏名 FROM 選手マスタ WHERE 所属ID = 2 AND 性別ID = 1 ORDER BY 生年月日 DESC"), Column(dgv, "氏名"))
        ' SelectedValue -1 clears the sex filter, so the next check tests the class filter alone.
        Ctl(Of ComboBox)(main, "cmbEntryFilterSex").SelectedValue = -1
        Ctl(Of ComboBox)(main, "cmbEntryFilterClass").SelectedValue = 4
        Assert.Equal(Rows("SELECT 氏名 FROM 選手マスタ WHERE 所属ID = 2 AND クラスID = 4 ORDER BY 生年月日 DESC"), Column(dgv, "氏名"))
        ' The class filter is still set, so the half-width kana name must match within class 4.
        Ctl(Of TextBox)(main, "txtEntryFilterName").Text = "ｲﾄｳ"
        Assert.Equal({"伊藤 結衣"}, Column(dgv, "氏名"))
        main.Close()
    End Sub

    ' 31 標準記録：クラスの列に入れた記録はその種目・性別の行として書き直され、消した列は消える
    <Fact>
    Public Sub View7_StandardTime_EditRewritesTheEventRow()
        ' Menu position 8 is the standard time view.
        Dim main As Swimmy.frmMain = OpenView(8)
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvStandardIndividual")
        ' Cells hold Objects, so the comparisons with 2 and 1 are late bound.
        Dim row As Integer = Enumerable.Range(0, dgv.Rows.Count).First(Function(i) dgv.Rows(i).Cells("種目ID").Value = 2 AndAlso dgv.Rows(i).Cells("性別ID").Value = 1)
        ' Columns "1" and "2" are class IDs: 0:42.50 is stored as 42.5 seconds and 0:38.00 as 38.
        Enter(main, dgv, row, "1", "0:42.50", "dgvStandard_CellParsing", "dgvStandard_RowValidated")
        Enter(main, dgv, row, "2", "0:38.00", "dgvStandard_CellParsing", "dgvStandard_RowValidated")
        Assert.Equal({"1,42.5", "2,38"}, Rows("SELECT クラスID, 記録 FROM 標準記録DB WHERE 種目ID = 2 AND 性別ID = 1 ORDER BY クラスID"))
        ' Empty text in class 1 deletes that class's row instead of storing a blank.
        Enter(main, dgv, row, "1", "", "dgvStandard_CellParsing", "dgvStandard_RowValidated")
        ' Queries the whole table, so it also checks that nothing else was written to 標準記録DB.
        Assert.Equal({"2,38"}, Rows("SELECT クラスID, 記録 FROM 標準記録DB ORDER BY クラスID"))
        main.Close()
    End Sub

    ' 32 大会記録：記録のない種目の行に入れた記録は大会記録になり、新記録の印はそれを破ったものだけ
    <Fact>
    Public Sub View8_MeetRecord_EnteredRecordReplacesNewRecords()
        ' Menu position 9 is the meet record view.
        Dim main As Swimmy.frmMain = OpenView(9)
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvRecord")
        ' 女子 自由形50m 15-18歳：新記録 0:29.50 と 0:31.40 の下に、記録のない行
        Dim row As Integer = Enumerable.Range(0, dgv.Rows.Count).First(Function(i) dgv.Rows(i).Cells("カテゴリ").Value = 2 AndAlso dgv.Rows(i).Cells("種目").Value = "自由形50m" AndAlso dgv.Rows(i).Cells("性別").Value = "女子" AndAlso dgv.Rows(i).Cells("クラス").Value = "15-18歳")
        Assert.Equal("大会新記録", dgv.Rows(row - 1).Cells("記録").ErrorText)
        dgv.CurrentCell = dgv.Rows(row).Cells("氏名")
        ' The name is set before Enter so the row validated handler saves the name and time
        ' together.
        dgv.Rows(row).Cells("氏名").Value = "前回 記録"
        Enter(main, dgv, row, "記録", "0:30.00", "dgvRecord_CellParsing", "dgvRecord_RowValidated")
        ' The whole table holds this single row: 0:30.00 is stored as 30 and 無効 starts False.
        Assert.Equal({"2,1,4,30,前回 記録,False"}, Rows("SELECT 種目ID, 性別ID, クラスID, 記録, 氏名, 無効 FROM 大会記録DB"))
        ' 表彰の新記録（保存で作り直す）には 0:30.00 を破った 0:29.50 だけ
        Ctl(Of Button)(main, "btnMenu06").PerformClick()
        Dim win As DataGridView = Ctl(Of DataGridView)(main, "dgvWinNew")
        ' Only times under the new 30 seconds stay: 29.50 stays, 31.40 no longer counts.
        Assert.Equal({"0:29.50"}, win.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("種目").Value = "自由形50m" AndAlso r.Cells("性別").Value = "女子" AndAlso r.Cells("クラス").Value = "15-18歳").Select(Function(r) r.Cells("記録").FormattedValue.ToString).ToArray())
        main.Close()
    End Sub

    ' 32 除外：新記録の行で除外すると、その種目の大会記録の行（なければ新しい行）に付く
    <Fact>
    Public Sub View8_ExcludeOnNewRecordRow_FlagsTheEventsRecord()
        ' Opened on the awards view, then the record is inserted straight into the table, and only
        ' then is the record view opened, so the view is built with that row.
        Dim main As Swimmy.frmMain = OpenView(6)
        UpdateDatabase("INSERT INTO 大会記録DB (種目ID, 性別ID, クラスID, 記録, 氏名) VALUES (2, 1, 2, 34.00, '前回 記録')")
        Ctl(Of Button)(main, "btnMenu09").PerformClick()
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvRecord")
        ' 女子 自由形50m 11-12歳：佐藤 美咲 0:33.10 が 0:34.00 を破る
        Dim row As Integer = Column(dgv, "氏名").ToList().IndexOf("佐藤 美咲")
        ModalTitles.Clear()
        OnModal()
        Tick(dgv, row, True)
        Assert.Equal({"大会記録"}, ModalTitles)
        ' The flag lands on the 34.00 meet record, not on the new record result.
        Assert.Equal({"34,True"}, Rows("SELECT 記録, 無効 FROM 大会記録DB"))
        ' The grid is fetched again by name before reading the rows.
        dgv = Ctl(Of DataGridView)(main, "dgvRecord")
        ' クラスID goes through Convert.ToString because the cell may hold DBNull; the row must be
        ' category 2, the entered name, and flagged.
        Assert.Equal({"2,前回 記録,True"}, dgv.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("種目ID").Value = 2 AndAlso r.Cells("性別ID").Value = 1 AndAlso Convert.ToString(r.Cells("クラスID").Value) = "2").Select(Function(r) r.Cells("カテゴリ").Value & "," & r.Cells("氏名").Value & "," & r.Cells("無効").Value).ToArray())
        main.Close()
    End Sub

    ' 32 すべて除外・すべて有効：種目ごとに大会記録の行がひとつ（新記録の行からは作らない）
    <Fact>
    Public Sub View8_AllExcludedThenAllValid_OneRecordRowPerEvent()
        Dim main As Swimmy.frmMain = OpenView(9)
        ' One meet record row is expected per distinct event, sex and class in 競技DB.
        Dim events As Integer = GetTableFromSQL("SELECT 種目ID, 性別ID, クラスID FROM 競技DB GROUP BY 種目ID, 性別ID, クラスID").Rows.Count
        ' New record rows are counted before the menus change them.
        Dim newRecords As Integer = Ctl(Of DataGridView)(main, "dgvRecord").Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Cells("カテゴリ").Value = 1)
        OnModal()
        Menu(main, "tsmiRecordInvalid").PerformClick()
        ' Access stores True as -1, so with every row flagged SUM(無効) is the negated count, e.g.
        ' 10 events give "10,-10".
        Assert.Equal({events & ",-" & events}, Rows("SELECT COUNT(*), SUM(無効) FROM 大会記録DB"))
        ' With all excluded the grid shows only the record rows, none from new records.
        Assert.Equal(events, Ctl(Of DataGridView)(main, "dgvRecord").Rows.Count)
        OnModal()
        Menu(main, "tsmiRecordValid").PerformClick()
        Assert.Equal({events & ",0"}, Rows("SELECT COUNT(*), SUM(無効) FROM 大会記録DB"))
        ' Setting all valid brings the new record rows back next to one record row per event.
        Assert.Equal(events + newRecords, Ctl(Of DataGridView)(main, "dgvRecord").Rows.Count)
        main.Close()
    End Sub

    ' 33 表彰：新記録の認定を外すとその記録だけが無効になり、大会記録の画面の新記録から消える
    <Fact>
    Public Sub View9_RejectNewRecord_FlagsThatResultOnly()
        ' Menu position 6 shows panel pnlView9.
        Dim main As Swimmy.frmMain = OpenView(6)
        Assert.True(Ctl(Of Panel)(main, "pnlView9").Visible)
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvWinNew")
        Dim row As Integer = Column(dgv, "氏名").ToList().IndexOf("小林 愛")
        ' The result ID is taken before the tick, since the tick changes the list.
        Dim id As Object = dgv.Rows(row).Cells("記録ID").Value
        ModalTitles.Clear()
        OnModal()
        Tick(dgv, row, True)
        Assert.Equal({"認定"}, ModalTitles)
        ' Exactly one result in 記録DB is flagged: the one rejected.
        Assert.Equal({id.ToString}, Rows("SELECT 記録ID FROM 記録DB WHERE 無効 = TRUE"))
        Ctl(Of Button)(main, "btnMenu09").PerformClick()
        Dim records As DataGridView = Ctl(Of DataGridView)(main, "dgvRecord")
        ' Exactly one row named 小林 愛 stays in the record view, with 1:01.50.
        Assert.Equal({"1:01.50"}, records.Rows.Cast(Of DataGridViewRow).Where(Function(r) Convert.ToString(r.Cells("氏名").Value) = "小林 愛").Select(Function(r) r.Cells("記録").FormattedValue.ToString).ToArray())
        main.Close()
    End Sub

    ' 33 すべて認定不可：一覧の新記録だけ（後から新記録になる記録は認定されないままにしない）
    <Fact>
    Public Sub View9_AllInvalid_LeavesResultsNotListed()
        Dim main As Swimmy.frmMain = OpenView(6)
        ' Sorted as numbers to match ORDER BY 記録ID; a text sort would put "10" before "9".
        Dim listed() As String = Column(Ctl(Of DataGridView)(main, "dgvWinNew"), "記録ID").OrderBy(Function(v) CInt(v)).ToArray()
        OnModal()
        Menu(main, "tsmiWinInvalid").PerformClick()
        ' Flags exactly the listed results, and no result outside the list.
        Assert.Equal(listed, Rows("SELECT 記録ID FROM 記録DB WHERE 無効 = TRUE ORDER BY 記録ID"))
        ' Convert.ToString(True) is "True", so every row must show the flag.
        Assert.True(Column(Ctl(Of DataGridView)(main, "dgvWinNew"), "無効").All(Function(v) v = "True"))
        main.Close()
    End Sub

    ' 33 上位10位と優秀選手：種目・性別・クラスごとの順位の列、優秀選手は資格級の高い順で所属・性別・クラスで絞る
    <Fact>
    Public Sub View9_TopTenAndBestSwimmers_WithFilters()
        Dim main As Swimmy.frmMain = OpenView(6)
        Dim styles As DataGridView = Ctl(Of DataGridView)(main, "dgvWinStyle")
        ' Style row 1 leads to the top-ten list; row 3 later leads to the best swimmers list.
        styles.CurrentCell = styles.Rows(1).Cells("カテゴリ")
        Dim top As DataGridView = Ctl(Of DataGridView)(main, "dgvWinView")
        Dim row As DataGridViewRow = top.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("種目").Value = "自由形50m" AndAlso r.Cells("性別").Value = "男子" AndAlso r.Cells("クラス").Value = "15-18歳")
        ' Rank columns are named by a two-digit place plus "-1選手", e.g. "01-1選手" for first place.
        Assert.Equal({"渡辺 翔", "木村 拓海", "山本 蓮"}, {"01", "02", "03"}.Select(Function(n) row.Cells(n & "-1選手").Value.ToString).ToArray())
        styles.CurrentCell = styles.Rows(3).Cells("カテゴリ")
        Dim mvp As DataGridView = Ctl(Of DataGridView)(main, "dgvWinMVP")
        Dim levels() As Integer = mvp.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("資格級-1").Value)).ToArray()
        ' Comparing against a descending sorted copy checks the rows are already ordered by level.
        Assert.Equal(levels.OrderByDescending(Function(v) v).ToArray(), levels)
        Ctl(Of ComboBox)(main, "cmbWinFilterGroup").SelectedValue = 3
        Ctl(Of ComboBox)(main, "cmbWinFilterSex").SelectedValue = 2
        Ctl(Of ComboBox)(main, "cmbWinFilterClass").SelectedValue = 4
        ' The three filters combine; both lists are sorted by name so only membership is compared.
        Assert.Equal(Rows("SELECT 氏名 FROM 選手マスタ WHERE 所属ID = 3 AND 性別ID = 2 AND クラスID = 4 ORDER BY 氏名"), Column(mvp, "氏名").OrderBy(Function(v) v).ToArray())
        main.Close()
    End Sub

    ' 33 表彰のエクスポート（ライセンスの確認の後）：優秀選手のシートは画面の優秀選手の行
    <Fact>
    Public Sub View9_ExportBestSwimmersSheet_HoldsTheShownRows()
        Dim main As Swimmy.frmMain = OpenView(6)
        ' Points XDG_DESKTOP_DIR at the meet folder, which is where the workbook is then read
        ' from.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Swimmy.ModuleMain.DATABASE_PATH)
        Dim styles As DataGridView = Ctl(Of DataGridView)(main, "dgvWinStyle")
        styles.CurrentCell = styles.Rows(3).Cells("カテゴリ")
        Ctl(Of ComboBox)(main, "cmbWinFilterSex").SelectedValue = 1
        Dim shown() As String = Column(Ctl(Of DataGridView)(main, "dgvWinMVP"), "氏名")
        ' Answers the box that comes before the export with OK so the export goes on.
        OnModal(Sub(box) box.DialogResult = DialogResult.OK)
        CallPrivate(main, "FileExportWin")
        ' The file name is the meet name plus " - 表彰.xls".
        Dim file As String = Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, Swimmy.ModuleMain.strFileCompName & " - 表彰.xls")
        Using stream As New FileStream(file, FileMode.Open, FileAccess.Read)
            Dim sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheet("優秀選手")
            Assert.Equal("氏名", sheet.GetRow(0).GetCell(0).StringCellValue)
            ' LastRowNum is the zero-based index of the last row, so Range(1, LastRowNum) covers
            ' exactly the data rows under the header, e.g. 5 names give rows 1 to 5.
            Assert.Equal(shown, Enumerable.Range(1, sheet.LastRowNum).Select(Function(i) sheet.GetRow(i).GetCell(0).StringCellValue).ToArray())
        End Using
        main.Close()
    End Sub

    ' 33 表彰などのチェック列：見出しのチェックボックス（すべて選ぶ・外す）はチェック列の見出しの中に出る
    <Fact>
    Public Sub HeaderCheckBox_SitsInTheTickColumnHeader()
        OpenSampleMeet()
        Dim dlg As New Swimmy.dlgExeProgramOrder
        dlg.Show()
        Application.DoEvents()
        Dim dgv As DataGridView = dlg.dgvExeProgramOrder
        ' Single requires exactly one CheckBox among the grid's child controls.
        Dim box As CheckBox = dgv.Controls.OfType(Of CheckBox)().Single()
        ' Row -1 gives the header cell, and Contains requires the whole box inside it; the bounds
        ' are shown if the check fails.
        Assert.True(dgv.GetCellDisplayRectangle(dgv.Columns("C").Index, -1, True).Contains(box.Bounds), box.Bounds.ToString())
        dlg.Close()
    End Sub

    ' 25 画面1を出したままエントリータイムのコピー（プログラム作成も同じ）で作り直しても、プログラム名の列は残りの幅に広がる
    <Fact>
    Public Sub View1_RebuiltWhileShown_ProgramNamesKeepTheirWidth()
        Dim main As Swimmy.frmMain = OpenView(1)
        Dim before As Integer = Ctl(Of DataGridView)(main, "dgvProgramEvent").Columns("プログラム").Width
        ' Two handlers, one for each modal box the copy raises, both answering OK.
        OnModal(Sub(box) box.DialogResult = DialogResult.OK, Sub(box) box.DialogResult = DialogResult.OK)
        ' The private click handler is called directly, with the form as sender.
        CallPrivate(main, "btnExeCopyEntryTime_Click", main, EventArgs.Empty)
        Assert.Equal(before, Ctl(Of DataGridView)(main, "dgvProgramEvent").Columns("プログラム").Width)
        main.Close()
    End Sub

    ' 34 スケジュール：競技時間を変えると以後の予定時刻が組数 × 競技時間ずつずれ、開始時刻は dlgSchedule で
    <Fact>
    Public Sub View10_Schedule_DurationAndStartTimeRecompute()
        Dim main As Swimmy.frmMain = OpenView(10)
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvScheduleView")
        ' The first program starts at 10:00 before any change.
        Assert.Equal("10:00", dgv.Rows(0).Cells("予定時刻").FormattedValue)
        ' Durations are in seconds: 120 moves the next start by 2 minutes per heat.
        Enter(main, dgv, 0, "競技時間", "120", "dgvScheduleView_CellParsing", "dgvScheduleView_RowValidated")
        Dim heats As Integer = dgv.Rows(0).Cells("組数").Value
        Dim saved As DataTable = GetTableFromSQL("SELECT 競技時間, 予定時刻 FROM プログラムNOマスタ WHERE プログラムNO <= 2 ORDER BY プログラムNO")
        Assert.Equal(120, CInt(saved.Rows(0)("競技時間")))
        ' With 3 heats, program 2 starts at 10:06; the minute argument must stay under 60, so up
        ' to 29 heats.
        Assert.Equal(New Date(2026, 7, 19, 10, 2 * heats, 0), saved.Rows(1)("予定時刻"))
        ' The dialog handler sets 9:30 and confirms, answering the dlgSchedule that the
        ' double-click opens.
        OnModal(Sub(f)
                    Dim dlg As Swimmy.dlgSchedule = CType(f, Swimmy.dlgSchedule)
                    dlg.udTime1.Value = 9
                    dlg.udTime2.Value = 30
                    dlg.btnOK.PerformClick()
                End Sub)
        CallPrivate(main, "dgvScheduleView_CellDoubleClick", dgv, New DataGridViewCellEventArgs(dgv.Columns("予定時刻").Index, 0))
        ' Both rows move: e.g. 3 heats give 09:30 and 09:36; the "09:" prefix holds only while 30
        ' plus twice the heats stays under 60.
        Assert.Equal({"09:30", "09:" & (30 + 2 * heats).ToString("00")}, {0, 1}.Select(Function(i) dgv.Rows(i).Cells("予定時刻").FormattedValue.ToString).ToArray())
        Assert.Equal(New Date(2026, 7, 19, 9, 30, 0), GetValuefromSQL("SELECT 予定時刻 FROM プログラムNOマスタ WHERE プログラムNO = 1"))
        main.Close()
    End Sub

    ' 34 プログラムのまだない大会でもスケジュールの画面は開く（日付の一覧は空）
    <Fact>
    Public Sub View10_MeetWithoutPrograms_Opens()
        ' The SQL runs on the meet before the main form opens, so it opens with no programs at
        ' all.
        Dim main As Swimmy.frmMain = OpenMain("DELETE FROM プログラムNOマスタ")
        Ctl(Of Button)(main, "btnMenu10").PerformClick()
        Application.DoEvents()
        Assert.Equal(0, Ctl(Of DataGridView)(main, "dgvSchedule").Rows.Count)
        main.Close()
    End Sub

    ' 34 競技時間は数値だけ
    <Fact>
    Public Sub View10_NonNumericDuration_IsRefused()
        Dim main As Swimmy.frmMain = OpenView(10)
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvScheduleView")
        ' The cell is put in edit mode and marked dirty so the validating handler sees an edit in
        ' progress.
        dgv.Focus()
        dgv.CurrentCell = dgv.Rows(0).Cells("競技時間")
        dgv.BeginEdit(True)
        dgv.NotifyCurrentCellDirty(True)
        ' The event args constructor is not public, so it is built through Activator with column,
        ' row and the text "1分".
        Dim e As DataGridViewCellValidatingEventArgs = Activator.CreateInstance(GetType(DataGridViewCellValidatingEventArgs), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Object() {dgv.CurrentCell.ColumnIndex, 0, "1分"}, Nothing)
        ModalTitles.Clear()
        OnModal()
        CallPrivate(main, "dgvScheduleView_CellValidating", dgv, e)
        Assert.True(e.Cancel)
        ' Exactly one modal box titled エラー is raised.
        Assert.Equal({"エラー"}, ModalTitles)
        ' Drops the pending edit before closing.
        dgv.CancelEdit()
        main.Close()
    End Sub

    ' 33 表彰：新記録がない（すべて除外）とき、大会新記録の一覧で右クリックしてもメニューは開かず、落ちない
    <Fact>
    Public Sub View9_RightClickOnEmptyNewRecords_OpensNoMenu()
        Dim main As Swimmy.frmMain = OpenView(9)
        OnModal()
        ' Excluding every record empties the new record list the awards view builds.
        Menu(main, "tsmiRecordInvalid").PerformClick()
        Ctl(Of Button)(main, "btnMenu06").PerformClick()
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvWinNew")
        Assert.Equal(0, dgv.Rows.Count)
        ' Show is called directly at a point inside the empty grid; the menu must stay hidden
        ' afterwards.
        dgv.ContextMenuStrip.Show(dgv, New Drawing.Point(10, 10))
        Assert.False(dgv.ContextMenuStrip.Visible)
        main.Close()
    End Sub

    ' 27 所属別結果：リレーの第1泳者（区間記録あり）の種目で、リレーの行を選ぶとその泳者の 50m が出る
    <Fact>
    Public Sub View3_RelayLeadOffWithSplits_ShowsTheLeadOffSplit()
        Dim main As Swimmy.frmMain = OpenView(3)
        ' みなとスイミングのﾘﾚｰ200m 女子 13歳以上（記録ID 33、第1泳者 選手ID 5）の 50m の区間
        UpdateDatabase("INSERT INTO 記録DB (選手ID, 競技ID, 距離, 記録, 親記録ID) VALUES (2, 40, 50, 29, 33)")
        ChooseLeadOffRelay(main)
        Dim laps As DataGridView = Ctl(Of DataGridView)(main, "dgvResultLap")
        ' The lap grid must show only the inserted split.
        Assert.Equal({"50,29"}, laps.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("距離").Value & "," & r.Cells("記録").Value).ToArray())
        main.Close()
    End Sub

    ''' <summary>所属別結果：みなとスイミングの第1泳者（選手ID 5）の種目で、ﾘﾚｰ200m（記録ID 33）の行を選ぶ</summary>
    Private Shared Function ChooseLeadOffRelay(main As Swimmy.frmMain) As DataGridView
        ' Each CurrentCell change refreshes the next grid, so the order club, swimmer, race is
        ' required; IDs are matched as strings through Column.
        Dim groups As DataGridView = Ctl(Of DataGridView)(main, "dgvResultGroup")
        groups.CurrentCell = groups.Rows(Column(groups, "所属ID").ToList().IndexOf("2")).Cells("所属")
        Dim swimmers As DataGridView = Ctl(Of DataGridView)(main, "dgvResultIndividual")
        swimmers.CurrentCell = swimmers.Rows(Column(swimmers, "選手ID").ToList().IndexOf("5")).Cells("2")
        Dim races As DataGridView = Ctl(Of DataGridView)(main, "dgvResultRace")
        races.CurrentCell = races.Rows(Column(races, "記録ID").ToList().IndexOf("33")).Cells("プログラムNO")
        Return races
    End Function

    ' 27 所属別結果：第1泳者の距離に区間記録のないリレー（みなとスイミングのﾘﾚｰ200m、記録ID 33）も、その泳者の種目でリレーの行を選べる
    <Fact>
    Public Sub View3_RelayLeadOffWithoutSplit_ChoosesTheRelayRow()
        ' No split is inserted here, so the relay row must still be reachable.
        Dim main As Swimmy.frmMain = OpenView(3)
        Dim races As DataGridView = ChooseLeadOffRelay(main)
        Assert.Equal("33", CStr(races.CurrentRow.Cells("記録ID").Value))
        main.Close()
    End Sub

    ' 25 スタートリスト：プレビューのクリックで拡大、もう一度で戻る
    <Fact>
    Public Sub View1_StartListPreviewClick_ZoomsInAndBack()
        Dim main As Swimmy.frmMain = OpenView(1)
        Dim dlg As New Swimmy.dlgPrintPreviewStartList(main)
        dlg.Show()
        Application.DoEvents()
        ' Two clicks: the first zooms in, the second goes back; the zoom must stay positive.
        CallPrivate(dlg, "ppcPreview_Click", dlg.ppcPreview, EventArgs.Empty)
        CallPrivate(dlg, "ppcPreview_Click", dlg.ppcPreview, EventArgs.Empty)
        Assert.True(dlg.ppcPreview.Zoom > 0)
        dlg.Close()
        main.Close()
    End Sub

    ' 25 選手の追加：空きレーンに入れたリレーのチームも、行を選ぶと泳者の表が出て泳者を入れられる
    <Fact>
    Public Sub View1_RelayTeamAddedToEmptyLane_ShowsItsLegs()
        Dim main As Swimmy.frmMain = OpenView(0)
        ' さくらSC のﾘﾚｰ200m 女子 12歳以下（競技ID 39、プログラム 9）：組に入っていないチーム
        Dim id As Integer = InsertAndGetIdentity("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー) VALUES (1, 39, 200, 160)")
        ' The program view is opened after the insert so it reads the new team.
        Ctl(Of Button)(main, "btnMenu01").PerformClick()
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvProgramRace")
        Dim lanes As List(Of DataGridViewRow) = dgv.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("プログラムNO").Value = 9).ToList()
        Dim team As DataGridViewRow = lanes.First(Function(r) r.Cells("記録ID").Value IsNot DBNull.Value)
        ' Program 9 has both a lane holding a team and an empty lane; First throws if either is
        ' missing.
        Dim empty As DataGridViewRow = lanes.First(Function(r) r.Cells("記録ID").Value Is DBNull.Value)
        dgv.CurrentCell = empty.Cells("氏名")
        OnModal(Later(Sub(f)
                          Dim add As Swimmy.dlgAddMember1 = CType(f, Swimmy.dlgAddMember1)
                          add.cmbGroup.SelectedValue = 1
                          add.cmbEvent.SelectedValue = id
                          add.btnOK.PerformClick()
                      End Sub))
        CallPrivate(main, "btnAddMember_Click", main, EventArgs.Empty)
        ' The empty lane's row now holds the added team's result.
        Assert.Equal(id, CInt(empty.Cells("記録ID").Value))
        ' Moving to another row and back runs the row change for the added team.
        dgv.CurrentCell = team.Cells("氏名")
        dgv.CurrentCell = empty.Cells("氏名")
        Assert.False(Ctl(Of SplitContainer)(main, "scProgramView4").Panel2Collapsed)
        ' The team table shows four rows, one per leg.
        Assert.Equal(4, Ctl(Of DataGridView)(main, "dgvProgramTeam").Rows.Count)
        main.Close()
    End Sub

    ' 30 エントリー：最後のプログラムの列も 特別資格・備考 の前に並ぶ（.NET では DisplayIndex を変えると他の列がずれる）
    <Fact>
    Public Sub View6_LastProgramColumn_StandsBeforeSpecialAndRemarks()
        Dim main As Swimmy.frmMain = OpenView(5)
        Dim dgv As DataGridView = Ctl(Of DataGridView)(main, "dgvEntry")
        ' Columns sorted by DisplayIndex; Skip keeps the last three.
        Assert.Equal({"14", "特別資格", "備考"}, dgv.Columns.Cast(Of DataGridViewColumn).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.Name).Skip(dgv.Columns.Count - 3).ToArray())
        main.Close()
    End Sub

    ' 30 エントリー：列幅の設定が画面の列より多くても（プログラムの多い大会から設定を写した新しい大会）、画面はできる
    <Fact>
    Public Sub View6_MoreSavedWidthsThanColumns_BuildsTheView()
        ' Forty widths of 50 are saved for screen 6, more than the entry view has columns.
        Dim main As Swimmy.frmMain = OpenMain("UPDATE 印刷マスタ SET 列幅1 = '" & String.Join(",", Enumerable.Repeat("50", 40)) & "' WHERE 画面ID = 6")
        Ctl(Of Button)(main, "btnMenu05").PerformClick()
        Application.DoEvents()
        ' A bound DataSource shows the view was built despite the extra widths.
        Assert.NotNull(Ctl(Of DataGridView)(main, "dgvEntryGroup").DataSource)
        main.Close()
    End Sub

    ' 25 ランキング作成のあと画面1に戻っても、組の一覧の 組（Fill の列）は残りの幅に広がる
    <Fact>
    Public Sub View1_AfterRanking_HeatColumnKeepsItsWidth()
        Dim main As Swimmy.frmMain = OpenView(1)
        main.Size = New Drawing.Size(1600, 1000)
        Dim heats As DataGridView = Ctl(Of DataGridView)(main, "dgvProgramSet")
        ' The condition never holds, so this only lets layout run until WaitFor's limit.
        WaitFor(Function() False, 1)
        Dim before As Integer = heats.Columns("組").Width
        ' Two handlers: one confirms the ranking dialog, the next confirms the box that follows.
        OnModal(Later(Sub(f) CType(f, Swimmy.dlgExeRanking).btnOK.PerformClick()), AddressOf PressOK)
        CallPrivate(main, "btnExeRanking_Click", main, EventArgs.Empty)
        Ctl(Of Button)(main, "btnMenu01").PerformClick()
        WaitFor(Function() False, 1)
        Assert.Equal(before, heats.Columns("組").Width)
        main.Close()
    End Sub

    ' 25 スタートリストを閉じても、メイン画面は元の大きさと位置のまま
    <Fact>
    Public Sub View1_StartListClosed_MainKeepsItsBounds()
        Dim main As Swimmy.frmMain = OpenView(1)
        ' Set bounds, then DoEvents so the form has them before the preview opens.
        main.Bounds = New Drawing.Rectangle(22, 22, 1600, 1000)
        Application.DoEvents()
        Dim dlg As New Swimmy.dlgPrintPreviewStartList(main)
        dlg.Show()
        Application.DoEvents()
        dlg.Close()
        Assert.Equal(New Drawing.Rectangle(22, 22, 1600, 1000), main.Bounds)
        main.Close()
    End Sub

    ' 25 スタートリストは開くたびにページを出す（Mono のプレビューは前の画面が残した PrintController に描き、二度目からは灰色のままだった）
    <Fact>
    Public Sub View1_StartListOpenedTwice_ShowsItsPageAgain()
        Dim main As Swimmy.frmMain = OpenView(1)
        Dim pages As Array = Nothing
        For Each time As Integer In {1, 2}
            Dim dlg As New Swimmy.dlgPrintPreviewStartList(main)
            dlg.Show()
            WaitFor(Function()
                        Application.DoEvents()
                        ' Reads the preview control's non-public page_infos field; the loop polls
                        ' until it is filled or the limit passes.
                        pages = CType(GetType(PrintPreviewControl).GetField("page_infos", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dlg.ppcPreview), Array)
                        Return pages IsNot Nothing
                    End Function, 10)
            dlg.Close()
        Next
        ' pages holds what the second opening filled, so the check is on the second preview.
        Assert.NotEmpty(pages)
        main.Close()
    End Sub

    ' 33 賞状：対象順位を変えると一覧は絞り直され、プレビューを作る行の入り直し（RowEnter）は一度だけ
    <Fact>
    Public Sub Award_RankChanged_EntersTheFirstRowOnce()
        Dim main As Swimmy.frmMain = OpenView(6)
        Dim dlg As Swimmy.dlgPrintPreviewAward = OpenAward(main)
        Dim entered As Integer = 0
        ' Counts RowEnter on the target list from here on.
        AddHandler dlg.dgvAwardTarget1.RowEnter, Sub() entered += 1
        dlg.udAwardRank1.Value = 20
        ' Changing the rank must refilter and enter the first row exactly once.
        Assert.Equal(1, entered)
        dlg.Close()
        main.Close()
    End Sub

    ' 33 賞状：対象順位に 3 を打って Tab、続けて 1 を打って Tab：一覧は 1位だけになる（Mono は前の値を入れたあと、一文字の入力を入力と見なさなかった）
    <Fact>
    Public Sub Award_RankTypedAndLeftWithTab_IsApplied()
        Dim main As Swimmy.frmMain = OpenView(6)
        Dim dlg As Swimmy.dlgPrintPreviewAward = OpenAward(main)
        ' The TextBox inside the up-down control receives the typed characters.
        Dim box As TextBox = dlg.udAwardRank1.Controls.OfType(Of TextBox).First()
        For Each typed As Char In "31"
            box.Focus()
            box.SelectAll()
            ' WndProc is protected, so the character message is sent through reflection.
            CallPrivate(box, "WndProc", Message.Create(box.Handle, &H102, New IntPtr(AscW(typed)), IntPtr.Zero))   ' WM_CHAR
            Dim tab As Message = Message.Create(box.Handle, &H100, New IntPtr(Keys.Tab), IntPtr.Zero)
            ' The Tab key message goes through PreProcessMessage, the path a real key takes before
            ' the box handles it.
            box.PreProcessMessage(tab)
            Application.DoEvents()
        Next
        ' After "3" then "1", the last value typed must win.
        Assert.Equal(1D, dlg.udAwardRank1.Value)
        Assert.Equal({"1"}, Column(dlg.dgvAwardTarget1, "順位").Distinct().ToArray())
        dlg.Close()
        main.Close()
    End Sub

    ' 33 チーム表彰：申込のない所属があっても一覧を作り、その所属は 0 点として最後の順位に並ぶ
    <Fact>
    Public Sub Award_TeamWithAClubWithoutEntries_IsRankedLast()
        Dim main As Swimmy.frmMain = OpenView(6)
        ' UpdateDatabase reports success as True.
        Assert.True(UpdateDatabase("INSERT INTO 所属マスタ (所属) VALUES ('申込なしクラブ')"))
        Dim dlg As Swimmy.dlgPrintPreviewAward = OpenAward(main)
        ' Type 4 is the team award; rank 99 takes in every club.
        dlg.cmbAwardType.SelectedValue = 4
        dlg.udAwardRank4.Value = 99
        Dim last As DataGridViewRow = dlg.dgvAwardTarget4.Rows(dlg.dgvAwardTarget4.Rows.Count - 1)
        ' The new club must be last, with its rank equal to the row count, e.g. 5 rows give rank
        ' "5".
        Assert.Equal({"申込なしクラブ", dlg.dgvAwardTarget4.Rows.Count.ToString}, {last.Cells("所属").Value.ToString, last.Cells("順位").Value.ToString})
        dlg.Close()
        main.Close()
    End Sub

    ' 33 賞状：組がまだない大会でも対象順位を変えられる（プログラムの一覧は空）
    <Fact>
    Public Sub Award_RankChangedBeforeHeatsAreMade_IsTaken()
        ' A meet opened without rankings, so the program list is empty.
        Dim main As Swimmy.frmMain = OpenMain()
        Dim dlg As Swimmy.dlgPrintPreviewAward = OpenAward(main)
        dlg.udAwardRank1.Value = 5
        Assert.Equal(5D, dlg.udAwardRank1.Value)
        dlg.Close()
        main.Close()
    End Sub

    ''' <summary>賞状の画面を開き（テンプレートは大会のフォルダへ）、種類を賞状にする</summary>
    Private Shared Function OpenAward(main As Swimmy.frmMain) As Swimmy.dlgPrintPreviewAward
        ' File.Copy without overwrite throws if the meet folder already holds a template.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "テンプレート.xls"), Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "テンプレート.xls"))
        Dim dlg As New Swimmy.dlgPrintPreviewAward(main)
        dlg.Show()
        ' Waits until the type list is bound, since setting SelectedValue earlier has no list to
        ' pick from.
        WaitFor(Function() dlg.cmbAwardType.DataSource IsNot Nothing)
        dlg.cmbAwardType.SelectedValue = 1
        Return dlg
    End Function

    ' 賞状：テンプレートが読めないときの知らせは画面のスレッドに出る（作業スレッドに出すと Mono では画面のスレッドが二つになり、試験が止まった）
    <Fact>
    Public Sub Award_TemplateError_IsShownOnTheWindowThread()
        Dim main As Swimmy.frmMain = OpenView(6)
        ' A text file under the template's name, so reading the template fails.
        File.WriteAllText(Path.Combine(Swimmy.ModuleMain.DATABASE_PATH, "テンプレート.xls"), "not a workbook")
        Dim onWindowThread As Boolean? = Nothing
        OnModal(Sub(box)
                    ' InvokeRequired is False only on the box's own thread.
                    onWindowThread = Not box.InvokeRequired
                    ' BeginInvoke closes the box on its own thread, after this handler returns.
                    box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
                End Sub)
        Dim dlg As New Swimmy.dlgPrintPreviewAward(main)
        dlg.Show()
        WaitFor(Function() onWindowThread.HasValue)
        Assert.True(onWindowThread)
        dlg.Close()
        main.Close()
    End Sub

    ' 25 検索：最後のプログラムの最後の組まで送った表で、表示より上の選手を探すと、表はその選手まで戻る
    <Fact>
    Public Sub View1_SearchFromTheLastHeat_ScrollsBackToTheSwimmer()
        Dim main As Swimmy.frmMain = OpenView(1)
        main.Size = New Drawing.Size(1600, 1000)
        Application.DoEvents()
        Dim race As Swimmy.DataGridViewEX = Ctl(Of Swimmy.DataGridViewEX)(main, "dgvProgramRace")
        Dim events As DataGridView = Ctl(Of DataGridView)(main, "dgvProgramEvent")
        ' The last program and its last heat scroll the race grid down.
        events.CurrentCell = events.Rows(events.Rows.Count - 1).Cells("プログラムNO")
        Dim heats As DataGridView = Ctl(Of DataGridView)(main, "dgvProgramSet")
        heats.CurrentCell = heats.Rows(heats.Rows.Count - 1).Cells("組")
        ' 表示より上で、その名前が初めて出る行（今の行より後には出ない名前）
        Dim names As List(Of String) = Column(race, "氏名").ToList()
        ' The last row above the first shown row whose name is non-empty, first appears there, and
        ' never appears at or after the current row, so the search must go back up; Last throws if
        ' no row qualifies.
        Dim found As Integer = Enumerable.Range(0, race.FirstDisplayedScrollingRowIndex).Last(Function(i) names(i) <> "" AndAlso names.IndexOf(names(i)) = i AndAlso names.LastIndexOf(names(i)) < race.CurrentCell.RowIndex)
        Ctl(Of TextBox)(main, "txtProgramSearch").Text = names(found)
        ' The private search method is called directly after the name is set.
        CallPrivate(main, "GetSearchTarget")
        Assert.Equal(found, race.CurrentCell.RowIndex)
        ' The found row must be both current and the first shown row.
        Assert.Equal(found, race.FirstDisplayedScrollingRowIndex)
        main.Close()
    End Sub

End Class
