''' <summary>
''' データベース（Jet の代わり：stubs/OleDb*.vb）：初版の SQL（ModuleSQL と各画面の SQL 文）を Data.mdb から作った大会で実行する
''' </summary>
Public Class DatabaseTests

    ''' <summary>
    ''' 試験用の大会：2所属・4選手、自由形50m（女子10歳以下・男子11-12歳）とﾘﾚｰ200m（男子 小学）、区間記録・得点・大会記録つき
    ''' </summary>
    Friend Shared Sub SeedMeet()
        ' SeedMeet builds every test meet from an empty one and sends all INSERTs as one
        ' UpdateDatabase batch, so the Assert.True fails the test if any statement fails. Records
        ' whose 親記録ID equals their own 記録ID (1, 3, 4) are the result rows; 2 and 5 are split times
        ' that point at parents 1 and 4. The relay record 4 stores 2 in 選手ID, which the later
        ' tests read as 所属ID 2 (Bクラブ). クラスDB maps クラス基準ID up to 10 to class 1, 11-12 to class 2
        ' and 301-306 to class 3.
        NewMeet()
        Assert.True(UpdateDatabase(New List(Of String) From {
            "INSERT INTO 大会マスタ (大会, 日付1, 日付2, 基準日, 会場, 水路ID) VALUES ('試験大会', #2024/06/09#, #2024/06/10#, #2024/04/01#, '市民プール', 1)",
            "INSERT INTO クラスマスタ (クラスID, クラス, 団体) VALUES (1, '10歳以下', FALSE), (2, '11-12歳', FALSE), (3, '小学', TRUE)",
            "INSERT INTO クラスDB SELECT クラス基準ID, IIF(クラス基準ID <= 10, 1, IIF(クラス基準ID <= 12, 2, 3)) FROM クラス基準DB WHERE クラス基準ID <= 12 OR クラス基準ID BETWEEN 301 AND 306",
            "INSERT INTO 所属マスタ (所属ID, 所属) VALUES (1, 'Aクラブ'), (2, 'Bクラブ')",
            "INSERT INTO 選手マスタ (選手ID, 氏名, ﾌﾘｶﾞﾅ, 生年月日, 性別ID, 所属ID, 年齢, 学年ID, クラスID) VALUES " &
                "(1, '山田 花子', 'ﾔﾏﾀﾞ ﾊﾅｺ', #2013/05/10#, 1, 1, 10, 5, 1), (2, '佐藤 太郎', 'ｻﾄｳ ﾀﾛｳ', #2012/08/01#, 2, 2, 11, 6, 2), " &
                "(3, '鈴木 一郎', 'ｽｽﾞｷ ｲﾁﾛｳ', #2012/09/01#, 2, 2, 11, 6, 2), (4, '高橋 次郎', 'ﾀｶﾊｼ ｼﾞﾛｳ', #2013/01/01#, 2, 2, 11, 6, 2)",
            "INSERT INTO プログラムNOマスタ (プログラムNO, プログラム, 日付, プログラムオーダーID, 表彰オーダーID, 競技時間) VALUES " &
                "(1, '自由形50m', #2024/06/09#, 1, 1, 60), (2, 'ﾘﾚｰ200m', #2024/06/09#, 1, 1, 180)",
            "INSERT INTO 競技DB (競技ID, プログラムNO, 競技順序1, 競技順序2, 種目ID, 性別ID, クラスID, レースID) VALUES " &
                "(1, 1, 1, 1, 2, 1, 1, 1), (2, 1, 1, 2, 2, 2, 2, 1), (3, 2, 2, 1, 24, 2, 3, 1)",
            "INSERT INTO 記録DB (記録ID, 選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン, 順位, 順位2, 得点, 親記録ID) VALUES " &
                "(1, 1, 1, 50, 40.5, 39.12, 1, 1, 4, 1, 1, 7, 1), (2, 1, 1, 25, NULL, 18.5, 1, 1, 4, NULL, NULL, NULL, 1), " &
                "(3, 2, 2, 50, 35, 34.5, 1, 1, 5, 1, 1, 7, 3), (4, 2, 3, 200, 230, 225.3, 2, 1, 4, 1, 1, 10, 4), " &
                "(5, 2, 3, 50, NULL, 33.8, 2, 1, 4, NULL, NULL, NULL, 4)",
            "INSERT INTO 団体オーダーDB VALUES (4, 1, 2), (4, 2, 3), (4, 3, 4)",
            "INSERT INTO 大会記録DB (種目ID, 性別ID, クラスID, 記録, 氏名, 所属, 大会, 日付) VALUES (2, 1, 1, 40, '前の人', 'Cクラブ', '前回', #2023/06/10#)",
            "INSERT INTO 得点DB VALUES (1, 1, 7), (2, 1, 10)"}))
    End Sub

    ''' <summary>
    ''' Returns one column from every row, in row order, as boxed Objects, so the asserts compare
    ''' Integer, Double and DBNull.Value cell by cell, e.g. Values(tbl, "選手ID") gives {1, 2, 3, 4}.
    ''' </summary>
    Private Shared Function Values(table As DataTable, column As String) As Object()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) r(column)).ToArray()
    End Function

    <Fact>
    Public Sub Crosstab_InList_GivesEachValueAColumnInOrder()
        SeedMeet()
        ' 個人オーダー：申込のない選手も行になり（RIGHT JOIN）、種目の列にエントリー（FIRST）
        Dim tblOrder As DataTable = GetTableFromSQL(GetSQL_OrderIndividual())
        ' Swimmers 3 and 4 have no individual entry but still get a row, and rows come out by
        ' 選手ID.
        Assert.Equal(New Object() {1, 2, 3, 4}, Values(tblOrder, "選手ID"))
        ' Column "2" is 種目ID 2: swimmer 1 takes 40.5 from record 1 and swimmer 2 takes 35 from
        ' record 3; swimmer 2's relay entry is in 種目 24, so it is not in this column.
        Assert.Equal(New Object() {40.5, 35.0, DBNull.Value, DBNull.Value}, Values(tblOrder, "2"))
        ' 団体オーダー：IN (1, 2, 3, 4) の順に列ができ、泳者のいない第4泳者も列になる
        Dim tblTeam As DataTable = GetTableFromSQL(GetSQL_OrderTeam())
        ' The four order columns are the last four, after however many row-heading columns the
        ' query has.
        Assert.Equal({"1", "2", "3", "4"}, tblTeam.Columns.Cast(Of DataColumn).Skip(tblTeam.Columns.Count - 4).Select(Function(c) c.ColumnName))
        ' Relay record 4 has swimmers 2, 3 and 4 at 順序 1 to 3; 順序 4 has no row, so its cell is
        ' DBNull.
        Assert.Equal(New Object() {2, 3, 4, DBNull.Value}, {"1", "2", "3", "4"}.Select(Function(c) tblTeam.Rows(0)(c)).ToArray())
    End Sub

    <Fact>
    Public Sub Crosstab_WithoutInList_TakesColumnsFromValuesSorted()
        SeedMeet()
        ' 表彰：列名は FORMAT(順位, '00') & '-' & カテゴリ
        Dim tbl As DataTable = GetTableFromSQL(GetSQL_WinView())
        ' Skip(8) assumes eight row-heading columns. Every result row has 順位 1, so only the 01-
        ' columns exist, sorted by category text.
        Assert.Equal({"01-1選手", "01-2記録", "01-3人数"}, tbl.Columns.Cast(Of DataColumn).Skip(8).Select(Function(c) c.ColumnName))
        ' The relay row shows the club, because its 選手ID 2 is read as 所属ID 2.
        Assert.Equal(New Object() {"山田 花子", "佐藤 太郎", "Bクラブ"}, Values(tbl, "01-1選手"))
        ' Records are written as plain text (225.3, not minutes and seconds).
        Assert.Equal(New Object() {"39.12", "34.5", "225.3"}, Values(tbl, "01-2記録"))
        ' The two individual events share カテゴリID 1 and the relay has 2.
        Assert.Equal(New Object() {1, 1, 2}, Values(tbl, "カテゴリID"))
    End Sub

    <Fact>
    Public Sub Crosstab_OnEmptyMeet_HasOnlyRowHeadings()
        ' Only NewMeet runs, so the meet has no programs and no records.
        NewMeet()
        ' プログラムがないので PIVOT ... IN ()
        Dim tblEntry As DataTable = GetTableFromSQL(GetSQL_EntryView())
        Assert.Equal(0, tblEntry.Rows.Count)
        ' With nothing to pivot, the last column is the last row heading.
        Assert.Equal("備考", tblEntry.Columns(tblEntry.Columns.Count - 1).ColumnName)
        Dim tblWin As DataTable = GetTableFromSQL(GetSQL_WinView())
        Assert.Equal(0, tblWin.Rows.Count)
        Assert.Equal("クラス基準ID", tblWin.Columns(tblWin.Columns.Count - 1).ColumnName)
    End Sub

    <Fact>
    Public Sub TeamView_SumsPointsPerGroupWithMeetDate()
        SeedMeet()
        Dim tbl As DataTable = GetTableFromSQL(GetSQL_TeamView())
        ' 団体の得点（10）は 選手ID にある所属へ、個人の得点は選手の所属へ
        Assert.Equal(New Object() {"Bクラブ", "Aクラブ"}, Values(tbl, "所属"))
        ' Bクラブ: 7 (swimmer 2 in event 2) plus 10 (relay) is 17. Aクラブ: 7 from swimmer 1. Swimmers 3
        ' and 4 scored nothing. The higher total comes first.
        Assert.Equal(New Object() {17.0, 7.0}, Values(tbl, "男女総合"))
        Assert.Equal(New Object() {7.0, 7.0}, Values(tbl, "1"))
        ' Only Bクラブ has relay points, so Aクラブ's cell is DBNull rather than 0.
        Assert.Equal(New Object() {10.0, DBNull.Value}, Values(tbl, "2"))
        ' The date is the meet's second day (日付2), not 日付1.
        Assert.Equal(New Date(2024, 6, 10), tbl.Rows(0)("日付"))
        ' TRUE AS C は表彰画面のチェック欄
        Assert.Equal(True, tbl.Rows(0)("C"))
    End Sub

    <Fact>
    Public Sub ProgramView_ListsEveryLaneWithRecordOfItsClass()
        SeedMeet()
        Dim tbl As DataTable = GetTableFromSQL(GetSQL_ProgramView())
        ' 2組 × レーンマスタの8レーン、空きレーンは記録ID なし
        Assert.Equal(16, tbl.Rows.Count)
        ' The first row is lane 1 of an empty heat, so it has no 記録ID.
        Assert.Equal(DBNull.Value, tbl.Rows(0)("記録ID"))
        Dim rowSwimmer As DataRow = tbl.Select("プログラムNO = 1 AND レーン = 4")(0)
        Assert.Equal("山田 花子", rowSwimmer("氏名"))
        ' The 大会記録 40 matches event 1's 種目 2, 性別 1 and クラス 1.
        Assert.Equal(40.0, rowSwimmer("大会記録"))
        Assert.Equal(True, rowSwimmer("利用"))
        Assert.Equal(False, rowSwimmer("無効"))
        ' 団体の行は 選手ID の所属が氏名、クラスのない大会記録はない
        Dim rowTeam As DataRow = tbl.Select("プログラムNO = 2 AND レーン = 4")(0)
        Assert.Equal("Bクラブ", rowTeam("氏名"))
        Assert.Equal(True, rowTeam("団体"))
        ' Lane 5 is swimmer 2 in event 2 (男子, class 2); no meet record exists for that
        ' combination.
        Assert.Equal(DBNull.Value, tbl.Select("プログラムNO = 1 AND レーン = 5")(0)("大会記録"))
    End Sub

    <Fact>
    Public Sub TextExpressions_MatchSwimmerAsImportDoes()
        SeedMeet()
        ' A NULL ﾌﾘｶﾞﾅ tests how NULL is joined into a string. The new relay entry has no プログラムNO,
        ' 組 or レーン, so the last query can find it.
        Assert.True(UpdateDatabase(New List(Of String) From {"UPDATE 選手マスタ SET ﾌﾘｶﾞﾅ = NULL WHERE 選手ID = 4",
                                                             "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー) VALUES (1, 3, 200, 240)"}))
        ' 日付リテラル（dlgImport.vb:669）
        Assert.Equal(1, GetValuefromSQL("SELECT 選手ID FROM 選手マスタ WHERE 氏名 = '山田 花子' AND ﾌﾘｶﾞﾅ = 'ﾔﾏﾀﾞ ﾊﾅｺ' AND 生年月日 = #2013/05/10# AND 性別ID = 1"))
        ' 団体オーダーの CSV の泳者（frmMain.RunSetupMenus.vb:227、画面のスレッドは ja-JP）を dlgImport.vb:746 が探す：& は NULL を ''、日付を Jet の文字列にする
        Dim row As DataRow = GetTableFromSQL(GetSQL_OrderIndividual()).Select("選手ID = 4")(0)
        ' Date-to-string follows the thread culture, so the key is built under ja-JP and the old
        ' culture is put back afterwards.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
        Dim strKey As String = row("氏名") & "_" & row("ﾌﾘｶﾞﾅ") & "_" & row("生年月日") & "_" & row("性別")
        Threading.Thread.CurrentThread.CurrentCulture = culture
        ' The double underscore is swimmer 4's NULL ﾌﾘｶﾞﾅ turned into an empty string.
        Assert.Equal("高橋 次郎__2013/01/01_男子", strKey)
        ' Jet must build the same key with &, where NULL also becomes ''. Otherwise the lookup
        ' finds no row.
        Assert.Equal(4, GetValuefromSQL("SELECT 選手ID FROM (選手マスタ S LEFT JOIN 性別マスタ SE ON SE.性別ID = S.性別ID) WHERE S.氏名 & '_' & S.ﾌﾘｶﾞﾅ & '_' & S.生年月日 & '_' & SE.性別 = '" & strKey & "'"))
        ' 文字列の +（dlgAddMember1.vb:52、組・レーンの決まっていない団体の申込）
        Dim tbl As DataTable = GetTableFromSQL("SELECT R.記録ID, R.選手ID, R.エントリー, R.特別資格, R.備考, EV.競技ID, EV.種目ID, EV.性別ID, EV.クラスID, ST.種目 + ' ' + SE.性別 + ' ' + IIF(ISNULL(C.クラス), '', C.クラス) AS 競技, ST.種目, SE.性別, IIF(ISNULL(C.クラス), '', C.クラス) AS クラス " &
            "FROM (((((記録DB R LEFT JOIN 競技DB EV ON EV.競技ID = R.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID) LEFT JOIN 泳法マスタ STR ON STR.泳法ID = ST.泳法ID) " &
            "LEFT JOIN 性別マスタ SE ON SE.性別ID = EV.性別ID) LEFT JOIN クラスマスタ C ON IIF(ISNULL(C.クラスID), '', C.クラスID) = IIF(ISNULL(EV.クラスID), '', EV.クラスID)) " &
            "WHERE STR.団体 = TRUE AND R.プログラムNO IS NULL AND R.組 IS NULL AND R.レーン IS NULL ORDER BY EV.競技ID")
        ' Only the inserted row matches, because seeded relay record 4 has a プログラムNO. The IIF
        ' around クラス keeps + from turning the whole string NULL.
        Assert.Equal(New Object() {"ﾘﾚｰ200m 男子 小学"}, Values(tbl, "競技"))
    End Sub

    <Fact>
    Public Sub RankingStatements_UpdateAndDeleteThroughJoins()
        SeedMeet()
        ' Record 3 is marked as a violation. Event 4 is a second race (レースID 2) of event 1's 種目,
        ' 性別 and クラス, with record 6 for swimmer 1.
        Assert.True(UpdateDatabase(New List(Of String) From {
            "UPDATE 記録DB SET 違反 = 'DSQ' WHERE 記録ID = 3",
            "INSERT INTO 競技DB (競技ID, プログラムNO, 種目ID, 性別ID, クラスID, レースID) VALUES (4, 3, 2, 1, 1, 2)",
            "INSERT INTO 記録DB (記録ID, 選手ID, 競技ID, 距離, 記録, 親記録ID) VALUES (6, 1, 4, 50, 38.5, 6)"}))
        ' 順位づけ（dlgExeRanking.vb:216、:228、:231）：違反は 999999、得点は 0 にしてから得点DB の得点
        Assert.True(UpdateDatabase(New List(Of String) From {
            "UPDATE (((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) LEFT JOIN 選手マスタ S ON S.選手ID = R.選手ID) LEFT JOIN クラスマスタ C ON C.クラス = S.特別資格) SET 順位 = 999999, 順位2 = 999999, 得点 = NULL " &
                "WHERE E.種目ID = 2 AND レースID = 1 AND E.性別ID = 2 AND E.クラスID = 2 AND (違反 IS NOT NULL OR S.特別資格 = 'OP')",
            "UPDATE (記録DB R INNER JOIN 競技DB E ON E.競技ID = R.競技ID) SET 得点 = 0 WHERE 種目ID = 2 AND レースID = 1 AND E.性別ID = 1 AND E.クラスID = 1",
            "UPDATE ((記録DB R INNER JOIN 競技DB E ON E.競技ID = R.競技ID) INNER JOIN 得点DB P ON P.プログラムNO = E.プログラムNO AND P.順位 = R.順位) " &
                "SET R.得点 = P.得点 WHERE 種目ID = 2 AND レースID = 1 AND E.性別ID = 1 AND E.クラスID = 1"}))
        ' The first UPDATE touches only record 3 (event 2). The second sets 得点 0 on records 1 and
        ' 2 (event 1). The third joins 得点DB on program 1, rank 1, so record 1 gets 7; record 2 has
        ' NULL 順位, does not join, and keeps 0.
        Dim tbl As DataTable = GetTableFromSQL("SELECT 記録ID, 順位, 得点 FROM 記録DB ORDER BY 記録ID")
        Assert.Equal(New Object() {1, DBNull.Value, 999999, 1, DBNull.Value, DBNull.Value}, Values(tbl, "順位"))
        Assert.Equal(New Object() {7.0, 0.0, DBNull.Value, 10.0, DBNull.Value, DBNull.Value}, Values(tbl, "得点"))
        ' 決勝へ進む選手（dlgExeRanking.vb:307）：TOP 1 は副問い合わせの中で効く
        tbl = GetTableFromSQL("SELECT R.*, E.性別ID, E.クラスID FROM 記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID WHERE 記録 IS NOT NULL AND 違反 IS NULL AND 親記録ID = 記録ID AND " &
            "R.競技ID IN (SELECT TOP 1 競技ID FROM 競技DB WHERE 種目ID = 2 AND 性別ID = 1 AND クラスID = 1 AND レースID < 5 ORDER BY レースID DESC)")
        ' TOP 1 with ORDER BY レースID DESC picks event 4 over event 1, so only record 6 qualifies.
        Assert.Equal(New Object() {6}, Values(tbl, "記録ID"))
        ' 記録を消した申込の削除（frmMain.OrderIndividualSave.vb:176）
        Assert.True(UpdateDatabase("DELETE R.* FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID WHERE 選手ID = 1 AND 種目ID = 2"))
        ' Swimmer 1's 種目 2 records are 1, 2 and 6 (event 4), so these three rows go.
        Assert.Equal(New Object() {3, 4, 5}, Values(GetTableFromSQL("SELECT 記録ID FROM 記録DB ORDER BY 記録ID"), "記録ID"))
    End Sub

End Class
