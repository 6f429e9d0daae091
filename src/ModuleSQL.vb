''' <summary>
''' Builds the SQL text for the competition screens, in a SQL dialect with TRANSFORM … PIVOT
''' crosstabs, IIF and ISNULL; most functions return the text without touching the database.
''' GetSQL_OrderIndividual, GetSQL_ResultIndividual, GetSQL_TeamView, GetSQL_LevelView,
''' GetSQL_EntryView, GetSQL_StandardView and GetSQL_Award2 first pass another builder's query, or a
''' short SELECT, to GetTableFromSQL and turn the returned rows into the PIVOT IN column list.
''' GetSQL_OrderTeam and GetSQL_ResultTeam size their member columns from GetSQL_StyleTeamCount.
''' GetSQL_RecordView and GetSQL_WinNew read the 同着新記録 setting through GetValuefromSQL to choose the
''' comparison operator. Arguments are spliced into the text directly, Booleans through CStr and
''' numeric text through Val, and many joins map a null クラスID to a common value so that unclassed
''' rows match each other.
''' </summary>
Module ModuleSQL
    ''' <summary>
    ''' 性別関連テーブル
    ''' </summary>
    ''' <returns>SQL文</returns>
    Function GetSQL_Sex() As String
        Dim strSQL As String

        ' Only 性別ID 1 and 2 are returned, in ID order, so other rows of 性別マスタ never reach callers
        ' of this list.
        strSQL = "SELECT * FROM 性別マスタ WHERE 性別ID IN (1, 2) ORDER BY 性別ID"

        Return strSQL
    End Function

    ''' <summary>
    ''' クラス関連テーブル
    ''' </summary>
    ''' <returns>SQL文</returns>
    Function GetSQL_Class(ByVal boolTeam As Boolean) As String
        ' Returns the クラスマスタ rows whose 団体 flag equals boolTeam, ordered by the smallest クラス基準ID
        ' each class has in クラスDB. GetSQL_StandardView reuses this list to build its PIVOT
        ' columns.
        Dim strSQL As String

        strSQL = "SELECT C.クラスID, C.クラス "
        strSQL &= "FROM クラスマスタ C "
        strSQL &= "LEFT JOIN (SELECT C.クラスID, C.クラス, B.クラス基準ID FROM (SELECT MIN(C.クラス基準ID) AS クラス基準ID, C.クラスID FROM クラスDB C "
        ' CStr of a Boolean yields True or False, which the SQL text compares with 団体 as a
        ' literal. The same value filters both the inner MIN subquery and the outer list.
        strSQL &= "LEFT JOIN クラスマスタ M ON M.クラスID = C.クラスID WHERE C.クラスID IS NOT NULL AND M.団体 = " & CStr(boolTeam) & " GROUP BY C.クラスID) B "
        strSQL &= "LEFT JOIN クラスマスタ C ON C.クラスID = B.クラスID) B ON B.クラスID = C.クラスID "
        ' A class with no クラスDB row gets 9999 + クラスID as its sort key, so it follows the classes
        ' that have a 基準. For example, class 7 with minimum 基準ID 2 sorts at 2, while class 3 with
        ' none sorts at 10002.
        strSQL &= "WHERE C.団体 = " & CStr(boolTeam) & " ORDER BY IIF(B.クラス基準ID IS NULL, 9999 + C.クラスID, B.クラス基準ID)"

        Return strSQL
    End Function

    ''' <summary>
    ''' Same query as GetSQL_Class with 団体 fixed to FALSE, but the columns are renamed 特別資格ID and
    ''' 特別資格 so the rows read as 特別資格 choices.
    ''' </summary>
    Function GetSQL_ClassEspecial() As String
        Dim strSQL As String

        strSQL = "SELECT C.クラスID AS 特別資格ID, C.クラス AS 特別資格 "
        strSQL &= "FROM クラスマスタ C "
        strSQL &= "LEFT JOIN (SELECT C.クラスID, C.クラス, B.クラス基準ID FROM (SELECT MIN(C.クラス基準ID) AS クラス基準ID, C.クラスID FROM クラスDB C "
        strSQL &= "LEFT JOIN クラスマスタ M ON M.クラスID = C.クラスID WHERE C.クラスID IS NOT NULL AND M.団体 = FALSE GROUP BY C.クラスID) B "
        strSQL &= "LEFT JOIN クラスマスタ C ON C.クラスID = B.クラスID) B ON B.クラスID = C.クラスID "
        strSQL &= "WHERE C.団体 = FALSE ORDER BY IIF(B.クラス基準ID IS NULL, 9999 + C.クラスID, B.クラス基準ID)"

        Return strSQL
    End Function

    ''' <summary>
    ''' 種目関連テーブル
    ''' </summary>
    ''' <returns>SQL文</returns>
    Function GetSQL_Style(ByVal TeamFlag As Integer) As String
        ' TeamFlag picks the filter on 泳法マスタ.団体: -1 adds none, 0 keeps non-team styles, and any
        ' other value keeps team styles. A caller passing Nothing gets 0, because Nothing converts
        ' to 0 for an Integer.
        Dim strSQL As String, strSQL2 As String

        If TeamFlag = -1 Then
            strSQL2 = ""
        ElseIf TeamFlag = 0 Then
            strSQL2 = "WHERE STR.団体 = FALSE"
        Else
            strSQL2 = "WHERE STR.団体 = TRUE"
        End If

        ' Only 種目 that appear in 競技DB are listed, once each through DISTINCT and ordered by 種目ID.
        ' The crosstab builders copy this order into their PIVOT IN lists.
        strSQL = "SELECT DISTINCT E.種目ID, ST.種目, 距離 FROM (((競技DB E LEFT JOIN 種目マスタ ST ON E.種目ID = ST.種目ID) LEFT JOIN 泳法マスタ STR ON ST.泳法ID = STR.泳法ID) "
        strSQL &= "LEFT JOIN 距離マスタ SD ON ST.距離ID = SD.距離ID) " & strSQL2 & " ORDER BY E.種目ID"

        Return strSQL
    End Function

    ''' <summary>
    ''' Lists every team 競技 with a display label built from 種目, 性別, クラス and レース joined by spaces.
    ''' Each row also carries 人数, the number of 順序 rows 団体種目DB holds for that 種目.
    ''' </summary>
    Function GetSQL_TeamEvent() As String
        Dim strSQL As String

        ' A 競技 without a class gets an empty string in place of クラス, so its label still has four
        ' space-separated parts, with two spaces between 性別 and the レース name.
        strSQL = "SELECT 競技ID, ST.種目 & ' ' & SE.性別 & ' ' & IIF(ISNULL(C.クラス), '', C.クラス) & ' ' & R.レース AS 競技, EV.種目ID, EV.性別ID, EV.クラスID, ST.種目, SE.性別, "
        strSQL &= "IIF(ISNULL(C.クラス), '', C.クラス) AS クラス, T.人数 FROM ((((((競技DB EV LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID) LEFT JOIN 泳法マスタ STR ON STR.泳法ID = ST.泳法ID) "
        strSQL &= "LEFT JOIN 性別マスタ SE ON SE.性別ID = EV.性別ID) LEFT JOIN クラスマスタ C ON C.クラスID = EV.クラスID) LEFT JOIN レースマスタ R ON R.レースID = EV.レースID) "
        ' Counting 団体種目DB per 種目ID before the join keeps one 人数 per 競技 row instead of multiplying
        ' each 競技 by its member slots.
        strSQL &= "LEFT JOIN (SELECT 種目ID, COUNT(順序) AS 人数 FROM 団体種目DB GROUP BY 種目ID) T ON T.種目ID = EV.種目ID) "
        strSQL &= "WHERE STR.団体 = TRUE ORDER BY 競技ID"

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns one row holding the largest 順序 over the 団体種目DB rows whose 種目 has a 競技.
    ''' GetSQL_OrderTeam and GetSQL_ResultTeam read it to decide how many member columns to pivot.
    ''' </summary>
    Function GetSQL_StyleTeamCount() As String
        Dim strSQL As String

        ' The INNER JOIN ignores 団体種目DB rows for 種目 with no 競技, so unused team styles do not widen
        ' those crosstabs.
        strSQL = "SELECT MAX(順序) AS 順序 FROM (競技DB E INNER JOIN 団体種目DB ST ON E.種目ID = ST.種目ID)"

        Return strSQL
    End Function

    ''' <summary>
    ''' 所属関連テーブル
    ''' </summary>
    ''' <returns>SQL文</returns>
    Function GetSQL_Group() As String
        Dim strSQL As String

        ' Each 所属 appears even with no players. Its 人数 comes from a per-所属 count over 選手マスタ and
        ' falls back to 0 when the LEFT JOIN finds none.
        strSQL = "SELECT G.所属ID, G.所属, IIF(ISNULL(C.人数), 0, C.人数) AS 人数 FROM 所属マスタ G "
        strSQL &= "LEFT JOIN (SELECT 所属ID, COUNT(所属ID) AS 人数 FROM 選手マスタ GROUP BY 所属ID) C "
        strSQL &= "ON C.所属ID = G.所属ID ORDER BY G.所属ID"

        Return strSQL
    End Function

    ''' <summary>
    ''' プログラムNO関連テーブル
    ''' </summary>
    ''' <returns>SQL文</returns>
    Function GetSQL_Program() As String
        Dim strSQL As String

        ' GetSQL_TeamView and GetSQL_EntryView run this query and copy its プログラムNO order into
        ' their PIVOT column lists.
        strSQL = "SELECT * FROM プログラムNOマスタ ORDER BY プログラムNO"

        Return strSQL
    End Function

    ''' <summary>
    ''' オーダー関連テーブル
    ''' </summary>
    ''' <returns>SQL文</returns>
    Function GetSQL_OrderIndividual() As String
        ' Builds a crosstab with one row per player and one column per non-team 種目, each cell
        ' holding the player's エントリー. Before any text is built, dt is filled from
        ' GetSQL_Style(Nothing), that is TeamFlag 0.
        Dim dt As DataTable
        Dim row As Object
        Dim strSQL As String

        'クロス集計を始める
        dt = GetTableFromSQL(GetSQL_Style(Nothing))

        'クロス集計
        strSQL = "TRANSFORM FIRST(E.エントリー) SELECT S.選手ID, S.所属ID, S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, S.性別ID, S.クラスID, SE.性別, S.年齢, S.学年ID, G.学年, C.クラス, C2.クラスID AS 特別資格ID, S.特別資格, S.備考 "
        strSQL &= " FROM ((((((SELECT E.エントリー, E.選手ID, EV.種目ID FROM (((("
        strSQL &= "(SELECT E1.* FROM (SELECT R.*, E.レースID FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) E1 "
        strSQL &= "LEFT JOIN (SELECT R.*, E.レースID FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) E2 ON E1.レースID < E2.レースID AND E1.選手ID = E2.選手ID) E "
        strSQL &= "LEFT JOIN 競技DB EV ON EV.競技ID = E.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID)"
        ' E.距離 = D.距離 keeps only the row at the 種目's full distance, so rows stored at other 距離
        ' values of a record drop out. ST2.団体 = FALSE keeps team 種目 out of the pivot.
        strSQL &= " LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) WHERE E.距離 = D.距離 AND ST2.団体 = FALSE) E"
        ' RIGHT JOIN 選手マスタ lists every player, with empty cells for players without entries.
        strSQL &= " RIGHT JOIN 選手マスタ S ON E.選手ID = S.選手ID) LEFT JOIN 性別マスタ SE ON S.性別ID = SE.性別ID) LEFT JOIN 学年マスタ G ON S.学年ID = G.学年ID) "
        ' C2 looks up the player's 特別資格 text by class name among non-team classes to give 特別資格ID.
        ' A 特別資格 that names no such class leaves it null.
        strSQL &= "LEFT JOIN クラスマスタ C ON S.クラスID = C.クラスID) LEFT JOIN (SELECT * FROM クラスマスタ WHERE 団体 = FALSE) C2 ON S.特別資格 = C2.クラス) "
        strSQL &= " GROUP BY S.選手ID, S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, S.性別ID, SE.性別, S.所属ID, S.年齢, S.学年ID, G.学年, S.クラスID, C.クラス, C2.クラスID, S.特別資格, S.備考"
        strSQL &= " ORDER BY S.選手ID"

        ' The columns are the 種目ID values of dt joined by commas, so IDs 1, 3 and 7 produce IN (1,
        ' 3, 7). The row-identity check puts a separator before every row except the first.
        strSQL &= " PIVOT E.種目ID IN ("
        For Each row In dt.Rows
            If dt.Rows(0) IsNot row Then
                strSQL &= ", "
            End If
            strSQL &= row("種目ID").ToString
        Next
        strSQL &= ")"

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds a crosstab of team records: one row per team 記録ID with its 競技 details, and one column
    ''' per 団体オーダーDB 順序 holding the 選手ID placed at that position.
    ''' </summary>
    Function GetSQL_OrderTeam() As String
        Dim dt As DataTable, MAX順序 As Integer
        Dim strSQL As String

        'クロス集計を始める
        dt = GetTableFromSQL(GetSQL_StyleTeamCount)

        'クロス集計
        strSQL = "TRANSFORM FIRST(O.選手ID) SELECT E.記録ID, E.選手ID AS 所属ID, E.競技ID, EV.種目ID, EV.性別ID, EV.クラスID,"
        ' E.選手ID is exposed as 所属ID, matching the lookups elsewhere in this module that join 所属マスタ
        ' on a team record's 選手ID.
        strSQL &= " EV.レースID, ST.種目 & ' ' & SE.性別 & ' ' & C.クラス & ' ' & R.レース AS 競技, T.人数, E.エントリー, E.特別資格, E.備考 "
        strSQL &= " FROM (((((((((記録DB E LEFT JOIN 団体オーダーDB O ON O.記録ID = E.記録ID)"
        strSQL &= " LEFT JOIN 競技DB EV ON EV.競技ID = E.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID) LEFT JOIN 性別マスタ SE ON SE.性別ID = EV.性別ID)"
        strSQL &= " LEFT JOIN クラスマスタ C ON C.クラスID = EV.クラスID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID)"
        strSQL &= " LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) LEFT JOIN レースマスタ R ON R.レースID = EV.レースID)"
        ' 人数 is the number of 順序 slots 団体種目DB defines for the 種目. It is counted before the join so
        ' that it stays one value per row.
        strSQL &= " LEFT JOIN (SELECT 種目ID, COUNT(順序) AS 人数 FROM 団体種目DB GROUP BY 種目ID) T ON T.種目ID = EV.種目ID)"
        strSQL &= " WHERE E.距離 = D.距離 AND ST2.団体 = TRUE"
        strSQL &= " GROUP BY E.記録ID, E.選手ID, E.競技ID, EV.種目ID, EV.性別ID, EV.クラスID, EV.レースID, ST.種目, SE.性別, C.クラス, R.レース, T.人数, E.エントリー, E.特別資格, E.備考 "
        strSQL &= " ORDER BY E.記録ID"

        strSQL &= " PIVOT O.順序 IN ("
        ' Integer.Parse needs the single MAX row from GetSQL_StyleTeamCount to hold a number. A
        ' value of 4 produces IN (1, 2, 3, 4), so every 順序 up to the largest becomes a column even
        ' where a 種目 uses fewer.
        MAX順序 = Integer.Parse(CStr(dt.Rows(0)("順序")))
        For i As Integer = 1 To MAX順序
            If i <> 1 Then
                strSQL &= ", "
            End If
            strSQL &= i.ToString
        Next
        strSQL &= ")"

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns one row per プログラムNO with its heat count and longest distance; the text is identical
    ''' to GetSQL_ScheduleView.
    ''' </summary>
    Function GetSQL_ProgramEvent() As String
        Dim strSQL As String

        strSQL = "SELECT P.プログラムNO, P.プログラム, P.日付, IIF(S.組数 IS NULL, 0, S.組数) AS 組数, P.競技時間, P.予定時刻, E.距離 "
        strSQL &= "FROM ((プログラムNOマスタ P "
        strSQL &= "LEFT JOIN (SELECT プログラムNO, COUNT(組) AS 組数 "
        ' Grouping by プログラムNO and 組 first makes the outer COUNT count distinct heats, and rows
        ' with 組 0 are excluded. Records in heats 1, 1 and 2 give 組数 2, and a program with no
        ' heats gets 0 through the IIF.
        strSQL &= "FROM (SELECT プログラムNO, 組 FROM 記録DB WHERE 組 <> 0 GROUP BY プログラムNO, 組) S "
        strSQL &= "GROUP BY プログラムNO) S ON P.プログラムNO = S.プログラムNO) "
        ' MAX(距離) over the program's 競技 gives one distance per program even when several 種目 share
        ' it.
        strSQL &= "LEFT JOIN (SELECT プログラムNO, MAX(距離) AS 距離 FROM ((競技DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) "
        strSQL &= "LEFT JOIN 距離マスタ L ON L.距離ID = S.距離ID) GROUP BY プログラムNO) E ON E.プログラムNO = P.プログラムNO) "
        strSQL &= "ORDER BY P.プログラムNO"

        Return strSQL
    End Function

    'プログラム流し込み完了画面で使用

    Function GetSQL_ProgramSet() As String
        ' Returns each (プログラムNO, 組) pair whose 組 is not 0, with 出場 set to the number of lane rows
        ' in that heat whose 選手ID is not -100.
        Dim strSQL As String

        ' R1 supplies every heat and R2 the counts. A heat whose rows all have 選手ID -100 has no R2
        ' row, so its 出場 falls back to 0. The outer GROUP BY collapses R1's one row per lane into
        ' one row per heat.
        strSQL = "SELECT R1.プログラムNO, R1.組, IIF(ISNULL(出場), 0, 出場) AS 出場 FROM 記録DB R1 LEFT JOIN (SELECT プログラムNO, 組, COUNT(レーン) AS 出場 FROM 記録DB "
        strSQL &= "WHERE 選手ID <> " & CStr(-100) & " GROUP BY プログラムNO, 組) R2 ON R1.プログラムNO = R2.プログラムNO AND R1.組 = R2.組 WHERE R1.組 <> 0 GROUP BY R1.プログラムNO, R1.組, 出場 ORDER BY R1.プログラムNO, R1.組"

        Return strSQL
    End Function

    ''' <summary>
    ''' プログラムNO関連テーブル
    ''' </summary>
    ''' <returns>SQL文</returns>
    Function GetSQL_ProgramView() As String
        ' Produces one row per lane of every heat, filled with that lane's record, swimmer or
        ' team, class, entry and result plus the matching 大会記録, ordered by program, heat and lane.
        Dim strSQL As String

        strSQL = "SELECT E.プログラムNO, E.組, E.レーン, E.利用, E.記録ID, E.選手ID, E.氏名, E.ﾌﾘｶﾞﾅ, E.性別ID, E.性別, E.年齢, E.学年ID, E.学年, E.クラスID, "
        strSQL &= "E.クラス, E.所属ID, E.所属, E.エントリー, E.記録, E.違反, E.資格級, E.実泳種目ID, E.種目, E.競技ID, E.レースID, E.プログラムNO2, RC.記録 AS 大会記録, RC.無効 AS 除外, E.特別資格, E.備考, E.無効, E.団体, E.順位 "
        strSQL &= "FROM (SELECT E.プログラムNO, E.組, E.レーン, E.利用, E.記録ID, E.選手ID, E.氏名, E.ﾌﾘｶﾞﾅ, E.性別ID, E.性別, E.年齢, E.学年ID, E.学年, P.クラスID, "
        strSQL &= "C.クラス, E.所属ID, E.所属, E.エントリー, E.記録, E.違反, E.資格級, E.実泳種目ID, E.種目, E.競技ID, E.レースID, P.プログラムNO AS プログラムNO2, E.特別資格, E.備考, E.無効, ST.団体, E.順位 "
        ' When the row's 泳法 is a team style, every IIF takes the team side. 氏名 and 所属 then come
        ' from 所属マスタ looked up by E.選手ID, and personal fields such as ﾌﾘｶﾞﾅ, 年齢 and 学年 become
        ' null.
        strSQL &= "FROM (((((SELECT R.プログラムNO, R.組, R.レーン, R.利用, E.記録ID, E.選手ID, IIF(ST2.団体, GT.所属, S.氏名) AS 氏名, "
        strSQL &= "IIF(ST2.団体, NULL, S.ﾌﾘｶﾞﾅ) AS ﾌﾘｶﾞﾅ, EV.性別ID, IIF(ST2.団体, SE2.性別, SE.性別) AS 性別, "
        ' For individuals, クラスID is the class whose name equals the swimmer's 特別資格 when such a
        ' class exists, and otherwise the swimmer's own クラスID. Team rows use the 競技's class.
        strSQL &= "IIF(ST2.団体, NULL, S.年齢) AS 年齢, IIF(ST2.団体, NULL, S.学年ID) AS 学年ID, IIF(ST2.団体, NULL, GR.学年) AS 学年, IIF(ST2.団体, EV.クラスID, IIF(ISNULL(C3.クラスID), S.クラスID, C3.クラスID)) AS クラスID, IIF(ST2.団体, C2.クラス, C.クラス) AS クラス, "
        strSQL &= "IIF(ST2.団体, E.選手ID, S.所属ID) AS 所属ID, IIF(ST2.団体, GT.所属, G.所属) AS 所属, E.エントリー, E.記録, E.違反, E.資格級, ST.種目ID AS 実泳種目ID, ST.種目, EV.競技ID, EV.種目ID, EV.レースID, "
        ' For individuals, 備考 on the record wins over the swimmer's 備考. クラスID2 carries the 競技's
        ' own class for the re-match against 競技DB further down.
        strSQL &= "IIF(ST2.団体, E.特別資格, S.特別資格) AS 特別資格, IIF(ST2.団体, E.備考, IIF(ISNULL(E.備考), S.備考, E.備考)) AS 備考, E.距離, E.無効,  EV.クラスID AS クラスID2, E.順位 "
        ' Cross-joining the distinct (プログラムNO, 組) pairs with レーンマスタ yields a slot for every lane.
        ' For example, 2 heats and 8 lane rows give 16 slots, and lanes without a record stay as
        ' rows with null record fields.
        strSQL &= "FROM ((((((((((((((((SELECT E.プログラムNO, E.組, L.レーン, L.利用 FROM (SELECT プログラムNO, 組 FROM 記録DB GROUP BY プログラムNO, 組) E, レーンマスタ L) R "
        strSQL &= "LEFT JOIN 記録DB E ON E.プログラムNO = R.プログラムNO AND E.組 = R.組 AND E.レーン = R.レーン) LEFT JOIN 選手マスタ S ON S.選手ID = E.選手ID) LEFT JOIN 学年マスタ GR ON S.学年ID = GR.学年ID) "
        strSQL &= "LEFT JOIN 性別マスタ SE ON SE.性別ID = S.性別ID) LEFT JOIN クラスマスタ C ON C.クラスID = S.クラスID) LEFT JOIN 所属マスタ G ON G.所属ID = S.所属ID) "
        strSQL &= "LEFT JOIN プログラムNOマスタ P ON R.プログラムNO = P.プログラムNO) "
        strSQL &= "LEFT JOIN 競技DB EV ON EV.競技ID = E.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) "
        strSQL &= "LEFT JOIN クラスマスタ C3 ON C3.クラス = S.特別資格) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        strSQL &= "LEFT JOIN 所属マスタ GT ON GT.所属ID = E.選手ID) LEFT JOIN 性別マスタ SE2 ON SE2.性別ID = EV.性別ID) LEFT JOIN クラスマスタ C2 ON C2.クラスID = EV.クラスID) "
        ' Rows whose プログラムNO is null or 0 are dropped. ISNULL(D.距離) keeps empty lanes, while D.距離
        ' = E.距離 keeps only the full-distance row of each record.
        strSQL &= "WHERE IIF(ISNULL(R.プログラムNO), 0, R.プログラムNO) <> 0 AND (ISNULL(D.距離) OR D.距離 = E.距離)) E "
        ' P finds the 競技 with the same 種目, レース, 性別 and class, and supplies プログラムNO2, the class and
        ' 団体. Each IIF maps a null クラスID to '' because NULL = NULL is not true in SQL, so events
        ' without a class still match each other.
        strSQL &= "LEFT JOIN 競技DB P ON P.種目ID = E.種目ID AND P.レースID = E.レースID AND P.性別ID = E.性別ID AND IIF(ISNULL(P.クラスID), '', P.クラスID) = IIF(ISNULL(E.クラスID2), '', E.クラスID2)) "
        strSQL &= "LEFT JOIN 種目マスタ S ON S.種目ID = P.種目ID) LEFT JOIN 泳法マスタ ST ON ST.泳法ID = S.泳法ID) LEFT JOIN クラスマスタ C ON C.クラスID = P.クラスID)) E "
        ' 大会記録 is matched on the 種目 actually swum (実泳種目ID), using the same null-to-'' mapping on
        ' クラスID. The 無効 flag of that record is returned as 除外.
        strSQL &= "LEFT JOIN 大会記録DB RC ON RC.種目ID = E.実泳種目ID AND RC.性別ID = E.性別ID AND IIF(ISNULL(RC.クラスID), '', RC.クラスID) = IIF(ISNULL(E.クラスID), '', E.クラスID) "
        strSQL &= "ORDER BY E.プログラムNO, E.組, E.レーン"

        Return strSQL
    End Function

    ''' <summary>
    ''' 区間タイム記録画面で使用
    ''' </summary>
    Function GetSQL_ProgramLap(ByVal intRecordID As Integer, ByVal intDistance As Integer) As String
        ' Returns the split rows of one record: every 記録DB row whose 親記録ID is intRecordID and
        ' whose 距離 is at most intDistance, ordered by 距離. Each row carries the matching 大会記録 and
        ' the 水路ID from 大会マスタ.
        Dim strSQL As String

        strSQL = "SELECT R.*, C.水路ID FROM (SELECT R.記録ID, R.距離, R.記録, R.競技距離, R.距離1泳, R.特別資格, R.種目ID, R.性別ID, R.クラスID, R.年齢, RC.記録 AS 大会記録, RC.無効 AS 除外, R.無効 FROM ( "
        strSQL &= "SELECT R.記録ID, R.距離, R.記録, L.距離 AS 競技距離, ST2.種目ID, S.性別ID, S.特別資格, IIF(ISNULL(S.特別資格), S.クラスID, C.クラスID) AS クラスID, S.年齢, L2.距離 AS 距離1泳, R.無効 "
        ' The class used for the 大会記録 lookup comes from the swimmer in 順序 1 of the parent record's
        ' 団体オーダーDB entry. When that swimmer's 特別資格 is set, the non-team class it names is used
        ' instead.
        strSQL &= "FROM (((((((((記録DB R LEFT JOIN (SELECT * FROM 団体オーダーDB WHERE 順序 = 1) O ON O.記録ID = R.親記録ID) LEFT JOIN 選手マスタ S ON S.選手ID = O.選手ID) "
        strSQL &= "LEFT JOIN (SELECT * FROM クラスマスタ WHERE 団体 = FALSE) C ON C.クラス = S.特別資格) LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) "
        ' T and ST2 resolve the individual 種目 of the first 団体種目DB slot. Its distance becomes 距離1泳,
        ' and its 種目ID keys the 大会記録 match.
        strSQL &= "LEFT JOIN 種目マスタ ST ON E.種目ID = ST.種目ID) LEFT JOIN 距離マスタ L ON L.距離ID = ST.距離ID) LEFT JOIN (SELECT * FROM 団体種目DB WHERE 順序 = 1) T ON T.種目ID = ST.種目ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST2 ON ST2.種目ID = T.個人種目ID) LEFT JOIN 距離マスタ L2 ON L2.距離ID = ST2.距離ID) "
        strSQL &= "WHERE R.親記録ID = " & CStr(intRecordID) & ") R "
        ' Here a null クラスID is mapped to -1 on both sides, so unclassed rows still pair with
        ' unclassed records.
        strSQL &= "LEFT JOIN 大会記録DB RC ON RC.種目ID = R.種目ID AND RC.性別ID = R.性別ID AND IIF(ISNULL(RC.クラスID), -1, RC.クラスID) = IIF(ISNULL(R.クラスID), -1, R.クラスID)"
        ' 大会マスタ is cross-joined without a condition, so each of its rows repeats the split list.
        ' The integers are inserted with CStr: intRecordID 15 and intDistance 100 give 親記録ID = 15
        ' and 距離 <= 100.
        strSQL &= ") R, 大会マスタ C WHERE R.距離 <= " & CStr(intDistance) & " "
        strSQL &= "ORDER BY R.距離"

        Return strSQL
    End Function

    ''' <summary>
    ''' プログラム画面(団体)
    ''' </summary>
    Function GetSQL_ProgramTeam() As String
        ' Lists, for every record of a team 種目, one row per 順序 defined in 団体種目DB, ordered by 記録ID
        ' and 順序. Each row holds the swimmer placed in that slot and the swimmer's details, which
        ' are null when the slot is empty.
        Dim strSQL As String

        strSQL = "SELECT M.記録ID, M.順序, M.選手ID, M.氏名, M.所属ID, M.性別ID, M.年齢, M.学年ID, M.学年, 特別資格, C.クラスID, C.クラス "
        strSQL &= "FROM (SELECT R.記録ID, R.順序, O.選手ID, M.氏名, M.所属ID, M.性別ID, M.年齢, M.学年ID, GR.学年, M.クラスID, 特別資格 FROM "
        ' Joining 団体種目DB through 競技DB to 記録DB produces every 順序 slot of each team record. R.記録ID
        ' IS NOT NULL drops 種目 that have no records yet.
        strSQL &= "((((SELECT R.記録ID, T.順序 FROM ((団体種目DB T LEFT JOIN 競技DB E ON E.種目ID = T.種目ID) LEFT JOIN 記録DB R ON R.競技ID = E.競技ID) WHERE R.記録ID IS NOT NULL) R "
        strSQL &= "LEFT JOIN 団体オーダーDB O ON O.記録ID = R.記録ID AND O.順序 = R.順序) LEFT JOIN 選手マスタ M ON M.選手ID = O.選手ID) LEFT JOIN 学年マスタ GR ON GR.学年ID = M.学年ID)) M "
        ' A team class matches when its クラス基準 text equals the swimmer's 年齢 followed by 歳, or
        ' equals the swimmer's 学年; age 12 matches '12歳'. A swimmer who matches several 基準 rows
        ' appears once per match.
        strSQL &= "LEFT JOIN (SELECT C.クラスID, M.クラス, クラス基準 FROM ((クラスDB C LEFT JOIN クラス基準DB B ON C.クラス基準ID = B.クラス基準ID) LEFT JOIN クラスマスタ M ON M.クラスID = C.クラスID) WHERE C.クラスID IS NOT NULL AND M.団体 = TRUE) C ON (C.クラス基準 = M.年齢 & '歳' OR C.クラス基準 = M.学年) "
        strSQL &= "ORDER BY M.記録ID, M.順序"


        Return strSQL
    End Function

    ''' <summary>
    ''' 予選関連テーブル
    ''' </summary>
    ''' <returns>SQL文</returns>
    Function GetSQL_Qualifying(ByVal strProgramNO As String)
        ' For each 競技 of the given program with レースID above 2, finds the earlier 競技 of the same
        ' 種目, 性別 and class that has the highest レースID below it, skipping レースID 4. That 競技 is
        ' returned with a display label.
        Dim strSQL As String

        strSQL = "SELECT EE.競技ID, ST.種目ID, ST.種目, SE.性別ID, C.クラスID, ST.種目 & ' ' & SE.性別 & ' ' & IIF(ISNULL(C.クラス), '', C.クラス) AS 競技 FROM "
        strSQL &= "(((((SELECT E.種目ID, E.性別ID, E.クラスID, MAX(E.レースID) AS レースID FROM "
        ' Val turns the program text into a number, so '12' and '12abc' both give 12 and
        ' non-numeric text gives 0. CStr then writes the number into the SQL.
        strSQL &= "(SELECT 種目ID, 性別ID, クラスID, レースID FROM 競技DB WHERE プログラムNO = " & CStr(Val(strProgramNO)) & " AND レースID > 2) EE "
        strSQL &= "LEFT JOIN 競技DB E ON E.種目ID = EE.種目ID AND E.性別ID = EE.性別ID AND IIF(ISNULL(E.クラスID), '', E.クラスID) = IIF(ISNULL(EE.クラスID), '', EE.クラスID) AND E.レースID < EE.レースID "
        ' For example, a program 競技 with レースID 3 whose 種目 also has rows with レースID 1 and 2 yields
        ' MAX 2, and the outer join fetches that 競技 row to read its 競技ID. The GROUP BY collapses
        ' several program rows of the same event into one.
        strSQL &= "WHERE E.レースID <> 4 GROUP BY E.種目ID, E.性別ID, E.クラスID) E LEFT JOIN 競技DB EE ON EE.種目ID = E.種目ID AND EE.性別ID = E.性別ID AND IIF(ISNULL(EE.クラスID), '', EE.クラスID) = IIF(ISNULL(E.クラスID), '', E.クラスID) AND EE.レースID = E.レースID) "
        strSQL &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 性別マスタ SE ON SE.性別ID = E.性別ID) LEFT JOIN クラスマスタ C ON IIF(ISNULL(C.クラスID), '', C.クラスID) = IIF(ISNULL(E.クラスID), '', E.クラスID)) "
        ' Ordering by the earlier 競技's 競技順序1 and 競技順序2 lists the results in competition order.
        strSQL &= "ORDER BY EE.競技順序1, EE.競技順序2"

        Return strSQL
    End Function

    ''' <summary>
    ''' 順位関連テーブル
    ''' </summary>
    ''' <returns>SQL文</returns>
    Function GetSQL_RankingEvent() As String
        ' Returns each プログラムNOマスタ row once per 種目 and レース scheduled in it, labelled with the 種目
        ' and レース names. Rows are ordered by program, then by the smallest 競技順序 values of each
        ' group.
        Dim strSQL As String

        strSQL = "SELECT P.*, E.種目ID, E.レースID, S.種目 & ' ' & R.レース AS 競技 FROM (((プログラムNOマスタ P "
        ' Grouping 競技DB by プログラムNO, 種目ID and レースID merges the 性別 and class variants of one race
        ' into a single row. Programs with no 競技 still appear, with null fields.
        strSQL &= "LEFT JOIN (SELECT プログラムNO, 種目ID, レースID, MIN(競技順序1) AS 競技順序1, MIN(競技順序2) AS 競技順序2 FROM 競技DB GROUP BY プログラムNO, 種目ID, レースID) E ON E.プログラムNO = P.プログラムNO) "
        strSQL &= "LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN レースマスタ R ON R.レースID = E.レースID) ORDER BY P.プログラムNO, E.競技順序1, E.競技順序2"

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns each 競技 with its ranked records, the swimmer or team details and the 大会記録. The
    ''' leading column C is TRUE in every row.
    ''' </summary>
    Function GetSQL_RankingView() As String
        Dim strSQL As String

        ' 表彰オーダーID 2 or 4 blanks 性別1, and 3 or 4 blanks クラス1, so those headings disappear for
        ' programs set that way.
        strSQL = "SELECT TRUE AS C, R.記録ID, E.プログラムNO, E.競技順序1, E.競技順序2, E.競技ID, E.種目ID, E.レースID, IIF(表彰オーダーID IN (2, 4), NULL, SE2.性別) AS 性別1, IIF(表彰オーダーID IN (3, 4), NULL, C2.クラス) AS クラス1, "
        ' For team styles, 性別, class and the other team-side fields come from the 競技, and they are
        ' null when the 競技 has no record, which keeps rows without a result empty.
        strSQL &= "R.順位, R.選手ID, IIF(ST2.団体, GT.所属, S.氏名) AS 氏名, IIF(ST2.団体, NULL, S.ﾌﾘｶﾞﾅ) AS ﾌﾘｶﾞﾅ, IIF(ST2.団体, IIF(ISNULL(R.記録ID), NULL, E.性別ID), "
        strSQL &= "S.性別ID) AS 性別ID, IIF(ST2.団体, IIF(ISNULL(R.記録ID), NULL, SE2.性別), SE.性別) AS 性別2, IIF(ST2.団体, NULL, S.年齢) AS 年齢, IIF(ST2.団体, NULL, S.学年ID) AS 学年ID, IIF(ST2.団体, NULL, GR.学年) AS 学年, "
        strSQL &= "IIF(ST2.団体, IIF(ISNULL(R.記録ID), NULL, E.クラスID), S.クラスID) AS クラスID, IIF(ST2.団体, IIF(ISNULL(R.記録ID), NULL, C2.クラス), C.クラス) AS クラス2, "
        strSQL &= "IIF(ST2.団体, R.選手ID, S.所属ID) AS 所属ID, IIF(ST2.団体, GT.所属, G.所属) AS 所属, R.組, R.レーン, R.エントリー, R.記録, R.違反, R.資格級, R.得点, IIF(ISNULL(R.記録ID), NULL, RC.記録) AS 大会記録, RC.無効 AS 除外, "
        strSQL &= "IIF(ST2.団体, R.特別資格, S.特別資格) AS 特別資格, IIF(ST2.団体, R.備考, IIF(ISNULL(R.備考), S.備考, R.備考)) AS 備考, R.無効, ST1.種目, P.日付 "
        ' Only records with 順位 >= 0 are joined and the others drop out. A 競技 left without any
        ' record still produces one row with null record fields.
        strSQL &= "FROM (((((((((((((競技DB E LEFT JOIN (SELECT * FROM 記録DB WHERE 順位 >= 0) R ON R.競技ID = E.競技ID) LEFT JOIN 選手マスタ S ON S.選手ID = R.選手ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST1 ON ST1.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST1.泳法ID) "
        strSQL &= "LEFT JOIN 性別マスタ SE ON SE.性別ID = S.性別ID) LEFT JOIN クラスマスタ C ON C.クラスID = S.クラスID) LEFT JOIN 所属マスタ G ON G.所属ID = S.所属ID) "
        strSQL &= "LEFT JOIN 性別マスタ SE2 ON SE2.性別ID = E.性別ID) LEFT JOIN クラスマスタ C2 ON C2.クラスID = E.クラスID) LEFT JOIN 学年マスタ GR ON GR.学年ID = S.学年ID) "
        strSQL &= "LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO) "
        strSQL &= "LEFT JOIN 所属マスタ GT ON GT.所属ID = R.選手ID) "
        strSQL &= "LEFT JOIN 大会記録DB RC ON RC.種目ID = E.種目ID AND RC.性別ID = E.性別ID AND IIF(ISNULL(RC.クラスID), '', RC.クラスID) = IIF(ISNULL(E.クラスID), '', E.クラスID)) "
        ' A row is removed when it has no 順位 and at least one of 性別1 or クラス1 is blank. Rows
        ' without a result therefore remain only for 競技 that keep both headings.
        strSQL &= "WHERE NOT((IIF(表彰オーダーID IN (2, 4), NULL, SE2.性別) IS NULL OR IIF(表彰オーダーID IN (3, 4), NULL, C2.クラス) IS NULL) AND R.順位 IS NULL) "
        ' When 表彰オーダーID is 3 or 4 the 競技順序2 key is null, so records of the merged classes sort
        ' together by 順位, then by 性別ID and クラスID.
        strSQL &= "ORDER BY E.競技順序1, IIF(表彰オーダーID IN (3, 4), NULL, E.競技順序2), 順位, SE2.性別ID, C2.クラスID "

        Return strSQL
    End Function

    ''' <summary>
    ''' 記録関連テーブル
    ''' </summary>
    ''' <returns>SQL文</returns>
    Function GetSQL_ResultIndividual() As String

        ' Builds a crosstab of each player's best time per non-team 種目: MIN(記録) over that player's
        ' valid results, one column per 種目ID, with rows ordered by 生年月日 DESC. dt comes from
        ' GetSQL_Style(Nothing), that is TeamFlag 0.
        Dim dt As DataTable
        Dim row As Object
        Dim strSQL As String

        'クロス集計を始める
        dt = GetTableFromSQL(GetSQL_Style(Nothing))

        'クロス集計
        strSQL = "TRANSFORM MIN(E.記録) SELECT S.選手ID, S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, S.性別ID, SE.性別, S.所属ID, S.年齢, S.学年ID, G.学年, S.クラスID, C.クラス, C2.クラスID AS 特別資格ID, S.特別資格, S.備考"
        strSQL &= " FROM (((((("
        ' The first branch takes individual records at the 種目's full distance that have no 違反 and
        ' a 記録.
        strSQL &= "SELECT E.記録, E.選手ID, EV.種目ID FROM (((記録DB E LEFT JOIN 競技DB EV ON EV.競技ID = E.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        strSQL &= "WHERE E.距離 = D.距離 AND E.違反 IS NULL AND E.記録 IS NOT NULL "
        strSQL &= "UNION ALL "
        ' The second branch credits the first-leg split of a team race. For 順序 1 in 団体オーダーDB, it
        ' takes the child record whose 親記録ID is the team record, at the distance of the individual
        ' 種目 of the first 団体種目DB slot. The time is filed under that 個人種目ID, but only when the team
        ' record R2 has no 違反 and has a 記録.
        strSQL &= "SELECT R.記録, O.選手ID, S.種目ID FROM ((((((団体オーダーDB O "
        strSQL &= "LEFT JOIN 記録DB R ON R.親記録ID = O.記録ID) LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) LEFT JOIN 団体種目DB T ON T.種目ID = E.種目ID) "
        strSQL &= "LEFT JOIN 種目マスタ S ON S.種目ID = T.個人種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = S.距離ID) LEFT JOIN 記録DB R2 ON R2.記録ID = O.記録ID) "
        strSQL &= "WHERE O.順序 = 1 AND T.順序 = 1 AND R.距離 = D.距離 AND R2.違反 IS NULL AND R2.記録 IS NOT NULL "
        strSQL &= ") E"
        ' RIGHT JOIN 選手マスタ keeps players without any time, and their cells stay null.
        strSQL &= " RIGHT JOIN 選手マスタ S ON E.選手ID = S.選手ID) LEFT JOIN 性別マスタ SE ON S.性別ID = SE.性別ID) LEFT JOIN 学年マスタ G ON S.学年ID = G.学年ID) "
        strSQL &= " LEFT JOIN クラスマスタ C ON S.クラスID = C.クラスID) LEFT JOIN (SELECT * FROM クラスマスタ WHERE 団体 = FALSE) C2 ON S.特別資格 = C2.クラス) "
        strSQL &= " GROUP BY S.選手ID, S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, S.性別ID, SE.性別, S.所属ID, S.年齢, S.学年ID, G.学年, S.クラスID, C.クラス, C2.クラスID, S.特別資格, S.備考"
        strSQL &= " ORDER BY S.生年月日 DESC"
        strSQL &= " PIVOT E.種目ID IN ("
        ' Same comma-joined 種目ID list as in GetSQL_OrderIndividual.
        For Each row In dt.Rows
            If dt.Rows(0) IsNot row Then
                strSQL &= ", "
            End If
            strSQL &= row("種目ID").ToString
        Next
        strSQL &= ")"

        Return strSQL

    End Function

    ''' <summary>
    ''' Uses the same crosstab layout as GetSQL_OrderTeam, but carries the team's 記録 instead of
    ''' エントリー and 人数, and has no ORDER BY.
    ''' </summary>
    Function GetSQL_ResultTeam() As String
        Dim dt As DataTable, MAX順序 As Integer
        Dim strSQL As String

        'クロス集計を始める
        dt = GetTableFromSQL(GetSQL_StyleTeamCount)

        'クロス集計
        strSQL = "TRANSFORM FIRST(O.選手ID) SELECT E.記録ID, E.選手ID AS 所属ID, E.競技ID, EV.種目ID, EV.性別ID, EV.クラスID,"
        strSQL &= " EV.レースID, ST.種目 & ' ' & SE.性別 & ' ' & C.クラス & ' ' & R.レース AS 競技, E.記録, E.特別資格, E.備考 "
        strSQL &= " FROM ((((((((記録DB E LEFT JOIN 団体オーダーDB O ON O.記録ID = E.記録ID)"
        strSQL &= " LEFT JOIN 競技DB EV ON EV.競技ID = E.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID) LEFT JOIN 性別マスタ SE ON SE.性別ID = EV.性別ID)"
        strSQL &= " LEFT JOIN クラスマスタ C ON C.クラスID = EV.クラスID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID)"
        strSQL &= " LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) LEFT JOIN レースマスタ R ON R.レースID = EV.レースID)"
        strSQL &= " WHERE E.距離 = D.距離 AND ST2.団体 = TRUE"
        strSQL &= " GROUP BY E.記録ID, E.選手ID, E.競技ID, EV.種目ID, EV.性別ID, EV.クラスID, EV.レースID, ST.種目, SE.性別, C.クラス, R.レース, E.記録, E.特別資格, E.備考 "
        strSQL &= " PIVOT O.順序 IN ("
        ' Integer.Parse needs the MAX 順序 row to hold a number. The loop then lists 1 through that
        ' value as columns.
        MAX順序 = Integer.Parse(CStr(dt.Rows(0)("順序")))
        For i As Integer = 1 To MAX順序
            If i <> 1 Then
                strSQL &= ", "
            End If
            strSQL &= i.ToString
        Next
        strSQL &= ")"

        Return strSQL
    End Function

    ''' <summary>
    ''' Lists one swimmer's races in one individual 種目, ordered by プログラムNO. These are the swimmer's
    ''' own records plus the first-leg splits they swam in team races whose first slot is that 種目.
    ''' </summary>
    Function GetSQL_ResultRaceIndividual(strMemberID As String, strStyleID As String) As String
        Dim strSQL As String

        strSQL = "SELECT R.記録ID, E.プログラムNO, RA.レース, R.記録, R.違反, D.距離 FROM ((((記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = S.距離ID) "
        ' Val makes both IDs numeric before they enter the text. R.記録ID = R.親記録ID keeps the main
        ' row of each record and leaves its split rows out.
        strSQL &= "LEFT JOIN レースマスタ RA ON RA.レースID = E.レースID) WHERE R.選手ID = " & CStr(Val(strMemberID)) & " AND E.種目ID = " & CStr(Val(strStyleID)) & " AND R.記録ID = R.親記録ID "
        strSQL &= "UNION ALL "
        ' For team rows, 記録ID is the team record and the time is the split R2 at the full distance
        ' of the first slot's individual 種目. The distance comes from a scalar subquery on that
        ' 個人種目ID, and 違反 is taken from the team record.
        strSQL &= "SELECT O.記録ID, E.プログラムNO, RA.レース, R2.記録, R.違反, (SELECT D.距離 FROM 種目マスタ S, 距離マスタ D WHERE D.距離ID = S.距離ID AND S.種目ID = T.個人種目ID) AS 距離 FROM (((((団体オーダーDB O LEFT JOIN 記録DB R ON R.記録ID = O.記録ID) "
        strSQL &= "LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) LEFT JOIN 団体種目DB T ON T.種目ID = E.種目ID) LEFT JOIN レースマスタ RA ON RA.レースID = E.レースID) "
        strSQL &= "LEFT JOIN ("
        strSQL &= "SELECT R.親記録ID, T.個人種目ID, R.記録, R.距離 FROM ((((記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) LEFT JOIN 団体種目DB T ON T.種目ID = E.種目ID) "
        strSQL &= "LEFT JOIN 種目マスタ S ON S.種目ID = T.個人種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = S.距離ID) WHERE T.順序 = 1 AND R.距離 = D.距離 "
        strSQL &= ") R2 ON R2.親記録ID = O.記録ID) "
        ' Only 順序 1 in both 団体オーダーDB and 団体種目DB qualifies, so members in later positions are not
        ' credited here.
        strSQL &= "WHERE O.順序 = 1 AND O.選手ID = " & CStr(Val(strMemberID)) & " AND T.順序 = 1 AND T.個人種目ID = " & CStr(Val(strStyleID)) & " "
        strSQL &= "ORDER BY E.プログラムNO"

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns the single 記録DB row with the given 記録ID, with its program and レース name; Val turns
    ''' non-numeric text into 0.
    ''' </summary>
    Function GetSQL_ResultRaceTeam(strRecordID As String) As String
        Dim strSQL As String

        strSQL = "SELECT R.記録ID, E.プログラムNO, RA.レース, R.記録, R.違反, R.距離 FROM ((記録DB R "
        strSQL &= "LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) LEFT JOIN レースマスタ RA ON RA.レースID = E.レースID) WHERE 記録ID = " & CStr(Val(strRecordID))

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds the team score table: SUM(得点) per 所属 per プログラムNO, plus totals over all records, over
    ''' 性別ID 1 and over 性別ID 2, ordered by the overall total.
    ''' </summary>
    Function GetSQL_TeamView() As String
        Dim dt As DataTable, row As DataRow
        Dim strSQL As String

        'クロス集計を始める
        dt = GetTableFromSQL(GetSQL_Program)

        ' The pivot columns come from GetSQL_Program, so every プログラムNO gets a column even where it
        ' has no points. 順位 is the constant 100 in every row, and C is TRUE.
        strSQL = "TRANSFORM SUM(R.得点) SELECT TRUE AS C, R.所属ID, T.所属, 男女総合, 女子総合, 男子総合, 日付, 100 AS 順位 "
        ' Cross-joining 記録DB with 大会マスタ attaches 日付2 to each record. For team styles, 選手ID is
        ' taken as the 所属ID, so relay points go straight to that 所属.
        strSQL &= "FROM (((((SELECT 得点, IIF(ST2.団体, R.選手ID, 所属ID) AS 所属ID, E.プログラムNO, R.日付2 AS 日付 FROM (((((SELECT * FROM 記録DB R, 大会マスタ M) R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST1 ON ST1.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST1.泳法ID) LEFT JOIN 選手マスタ S ON R.選手ID = S.選手ID)) R "
        ' RIGHT JOIN 所属マスタ lists every 所属, including those without points.
        strSQL &= "RIGHT JOIN 所属マスタ T ON T.所属ID = R.所属ID) "

        strSQL &= "LEFT JOIN (SELECT SUM(得点) AS 女子総合, IIF(ST2.団体, R.選手ID, 所属ID) AS 所属ID FROM ((((記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST1 ON ST1.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST1.泳法ID) LEFT JOIN 選手マスタ S ON R.選手ID = S.選手ID) "
        ' 女子総合 sums the rows whose 性別ID is 1, taken from the 競技 for team styles and from the
        ' swimmer otherwise. The 男子総合 subquery does the same for 2, and 男女総合 has no 性別 filter.
        strSQL &= "WHERE IIF(ST2.団体, E.性別ID, S.性別ID) = 1 GROUP BY IIF(ST2.団体, R.選手ID, 所属ID), IIF(ST2.団体, E.性別ID, S.性別ID)) P1 ON P1.所属ID = R.所属ID) "

        strSQL &= "LEFT JOIN (SELECT SUM(得点) AS 男子総合, IIF(ST2.団体, R.選手ID, 所属ID) AS 所属ID FROM ((((記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST1 ON ST1.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST1.泳法ID) LEFT JOIN 選手マスタ S ON R.選手ID = S.選手ID) "
        strSQL &= "WHERE IIF(ST2.団体, E.性別ID, S.性別ID) = 2 GROUP BY IIF(ST2.団体, R.選手ID, 所属ID), IIF(ST2.団体, E.性別ID, S.性別ID)) P2 ON P2.所属ID = R.所属ID) "

        strSQL &= "LEFT JOIN (SELECT SUM(得点) AS 男女総合, IIF(ST2.団体, R.選手ID, 所属ID) AS 所属ID FROM ((((記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST1 ON ST1.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST1.泳法ID) LEFT JOIN 選手マスタ S ON R.選手ID = S.選手ID) "
        strSQL &= "GROUP BY IIF(ST2.団体, R.選手ID, 所属ID)) P3 ON P3.所属ID = R.所属ID) "
        strSQL &= "GROUP BY R.所属ID, T.所属, 女子総合, 男子総合, 男女総合, 日付 "
        strSQL &= "ORDER BY 男女総合 DESC, R.所属ID "

        ' Program numbers 1, 2 and 5 produce IN (1, 2, 5).
        strSQL &= "PIVOT R.プログラムNO IN ("
        For Each row In dt.Rows
            If dt.Rows(0) IsNot row Then
                strSQL &= ", "
            End If
            strSQL &= row("プログラムNO").ToString
        Next
        strSQL &= ")"

        Return strSQL
    End Function

    ''' <summary>
    ''' Lists each 種目 that has 資格級DB rows exactly once, ordered by its 泳法ID and then 距離ID rather
    ''' than by 種目ID.
    ''' </summary>
    Function GetSQL_LevelStyle() As String
        Dim strSQL As String

        strSQL = "SELECT L.種目ID, S.種目 FROM 資格級DB L LEFT JOIN 種目マスタ S ON S.種目ID = L.種目ID GROUP BY L.種目ID, S.種目, 泳法ID, 距離ID ORDER BY 泳法ID, 距離ID"

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds the 資格級 table: one row per 性別, 種目, クラス and 資格級, and one column per 年齢 found in 資格級DB,
    ''' each cell holding the 基準 for that age. 資格級 descends within each 種目 and 性別.
    ''' </summary>
    Function GetSQL_LevelView() As String
        Dim dt As DataTable, row As DataRow
        Dim strSQL As String

        'クロス集計を始める
        dt = GetTableFromSQL("SELECT 年齢 FROM 資格級DB GROUP BY 年齢 ORDER BY 年齢")

        strSQL = "TRANSFORM FIRST(L.基準) SELECT L.性別ID, S.性別, L.種目ID, L.クラス, L.資格級"
        strSQL &= " FROM 資格級DB L LEFT JOIN 性別マスタ S ON S.性別ID = L.性別ID"
        strSQL &= " GROUP BY L.性別ID, S.性別, L.種目ID, L.クラス, L.資格級"
        strSQL &= " ORDER BY L.種目ID, L.性別ID, L.資格級 DESC"

        ' The age list comes straight from 資格級DB, so ages 10, 11 and 12 there produce IN (10, 11,
        ' 12).
        strSQL &= " PIVOT L.年齢 IN ("
        For Each row In dt.Rows
            If dt.Rows(0) IsNot row Then
                strSQL &= ", "
            End If
            strSQL &= row("年齢").ToString
        Next
        strSQL &= ")"

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds the entry matrix: one row per player and one column per プログラムNO, each cell a mark for
    ''' the programs where the player's 種目 is scheduled.
    ''' </summary>
    Function GetSQL_EntryView() As String
        Dim dt As DataTable, row As Object
        Dim strSQL As String

        'クロス集計を始める
        dt = GetTableFromSQL(GetSQL_Program())

        strSQL = "TRANSFORM FIRST(E.エントリー) SELECT S.選手ID, S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, S.性別ID, SE.性別, S.所属ID, S.年齢, S.学年ID, G.学年, S.クラスID, C.クラス, C2.クラスID AS 特別資格ID, S.特別資格, S.備考 "
        strSQL &= "FROM ((((("
        ' Each entry is joined to every 競技 (EV2) of the same 種目, 性別 and class, so the player is
        ' marked in each program that runs the event. The mark is ● when that 競技's レースID is 1 or
        ' 2, and ▲ otherwise.
        strSQL &= "(SELECT E.選手ID, IIF(EV2.レースID IN (1, 2), '●', '▲') AS エントリー, EV2.プログラムNO "
        strSQL &= "FROM ((((記録DB E LEFT JOIN 競技DB EV ON EV.競技ID = E.競技ID) LEFT JOIN 種目マスタ ST1 ON ST1.種目ID = EV.種目ID) "
        strSQL &= "LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST1.泳法ID) LEFT JOIN 競技DB EV2 ON EV2.種目ID = EV.種目ID AND EV2.性別ID = EV.性別ID AND IIF(ISNULL(EV2.クラスID), '', EV2.クラスID) = IIF(ISNULL(EV.クラスID), '', EV.クラスID)) "
        strSQL &= "WHERE ST2.団体 = FALSE "
        ' UNION without ALL removes duplicate (選手ID, mark, program) rows, and FIRST then picks one
        ' mark per cell.
        strSQL &= "UNION "
        ' The team branch marks each member listed in 団体オーダーDB for the programs of the team
        ' record's 種目 and 性別.
        strSQL &= "SELECT O.選手ID, IIF(EV2.レースID IN (1, 2), '●', '▲') AS エントリー, EV2.プログラムNO "
        strSQL &= "FROM (((団体オーダーDB O LEFT JOIN 記録DB E ON O.記録ID = E.記録ID) LEFT JOIN 競技DB EV ON EV.競技ID = E.競技ID) "
        strSQL &= "LEFT JOIN 競技DB EV2 ON EV2.種目ID = EV.種目ID AND EV2.性別ID = EV.性別ID)) E "
        strSQL &= "LEFT JOIN 選手マスタ S ON S.選手ID = E.選手ID) LEFT JOIN 性別マスタ SE ON S.性別ID = SE.性別ID) LEFT JOIN 学年マスタ G ON S.学年ID = G.学年ID) "
        strSQL &= "LEFT JOIN クラスマスタ C ON S.クラスID = C.クラスID) LEFT JOIN (SELECT * FROM クラスマスタ WHERE 団体 = FALSE) C2 ON S.特別資格 = C2.クラス) "
        strSQL &= "GROUP BY S.選手ID, S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, S.性別ID, SE.性別, S.所属ID, S.年齢, S.学年ID, G.学年, S.クラスID, C.クラス, C2.クラスID, S.特別資格, S.備考 "
        strSQL &= "ORDER BY S.生年月日 DESC "

        strSQL &= "PIVOT E.プログラムNO IN ("
        For Each row In dt.Rows
            If dt.Rows(0) IsNot row Then
                strSQL &= ", "
            End If
            strSQL &= row("プログラムNO").ToString
        Next
        strSQL &= ")"

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds the 標準記録 table for team or individual styles. It has one row per 性別 and 種目 pair used
    ''' in 競技DB, and one column per class from GetSQL_Class(boolTeam).
    ''' </summary>
    Function GetSQL_StandardView(boolTeam As Boolean) As String
        Dim dt As DataTable, row As Object
        Dim strSQL As String

        'クロス集計を始める
        dt = GetTableFromSQL(GetSQL_Class(boolTeam))

        ' With no classes, the loop would leave the IN list empty. A plain query therefore returns
        ' the 記録 in a single column named 0 instead.
        If dt.Rows.Count = 0 Then
            strSQL = "SELECT E.性別ID, SE.性別, E.種目ID, ST.種目, S.記録 AS [0] FROM ((((標準記録DB S "
            ' RIGHT JOIN on the distinct 種目 and 性別 pairs keeps pairs without a 標準記録, leaving their
            ' cells null.
            strSQL &= "RIGHT JOIN (SELECT 種目ID, 性別ID FROM 競技DB GROUP BY 種目ID, 性別ID) E ON E.種目ID = S.種目ID AND E.性別ID = S.性別ID) "
            strSQL &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) LEFT JOIN 性別マスタ SE ON SE.性別ID = E.性別ID) "
            strSQL &= "WHERE ST2.団体 = " & CStr(boolTeam) & " "
            strSQL &= "ORDER BY E.性別ID, E.種目ID "
        Else
            strSQL = "TRANSFORM FIRST(S.記録) SELECT E.性別ID, SE.性別, E.種目ID, ST.種目 "
            strSQL &= "FROM ((((標準記録DB S RIGHT JOIN (SELECT 種目ID, 性別ID FROM 競技DB GROUP BY 種目ID, 性別ID) E ON E.種目ID = S.種目ID AND E.性別ID = S.性別ID) "
            strSQL &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) LEFT JOIN 性別マスタ SE ON SE.性別ID = E.性別ID) "
            strSQL &= "WHERE ST2.団体 = " & CStr(boolTeam) & " "
            strSQL &= "GROUP BY E.性別ID, SE.性別, E.種目ID, ST.種目 "
            strSQL &= "ORDER BY E.性別ID, E.種目ID "

            ' The columns follow GetSQL_Class order, that is by クラス基準ID, so classes returned as 5
            ' then 2 give IN (5, 2).
            strSQL &= "PIVOT S.クラスID IN ("
            For Each row In dt.Rows
                If dt.Rows(0) IsNot row Then
                    strSQL &= ", "
                End If
                strSQL &= row("クラスID").ToString
            Next
            strSQL &= ")"
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' For each 性別, 種目 and class used in 競技DB, lists the standing 大会記録 as カテゴリ 2. Results from this
    ''' competition that beat it are listed as カテゴリ 1 and sort ahead of it within the group.
    ''' </summary>
    Function GetSQL_RecordView() As String
        Dim strAND As String
        Dim strSQL As String

        ' When 設定マスタ.同着新記録 is set, strAND is '=' and the comparisons below become <=, so a time
        ' equal to the 大会記録 also counts; otherwise only a strictly smaller time counts.
        If GetValuefromSQL("SELECT 同着新記録 FROM 設定マスタ") Then
            strAND = "="
        Else
            strAND = ""
        End If

        strSQL = ""
        ' The existing records come from a RIGHT JOIN onto every 種目, 性別 and class combination in
        ' 競技DB, so combinations without a 大会記録 still appear, with null fields.
        strSQL &= "SELECT 2 AS カテゴリ, R.大会記録ID, E.性別ID, SE.性別, E.種目ID, ST.種目, E.クラスID, C.クラス, R.記録, R.氏名, R.所属, R.大会, R.日付, R.会場, R.無効, IIF(B.クラス基準ID IS NULL, 9999 + E.クラスID, B.クラス基準ID) AS クラス基準ID, 1 AS 人数 "
        strSQL &= "FROM (((((大会記録DB R "
        strSQL &= "RIGHT JOIN (SELECT 種目ID, 性別ID, クラスID FROM 競技DB GROUP BY 種目ID, 性別ID, クラスID) E ON E.種目ID = R.種目ID AND E.性別ID = R.性別ID AND IIF(ISNULL(E.クラスID), '', E.クラスID) = IIF(ISNULL(R.クラスID), '', R.クラスID)) "
        strSQL &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 性別マスタ SE ON SE.性別ID = E.性別ID) "
        strSQL &= "LEFT JOIN (SELECT MIN(クラスDB.クラス基準ID) AS クラス基準ID, クラスID FROM クラスDB GROUP BY クラスID) B ON B.クラスID = E.クラスID) "
        strSQL &= "LEFT JOIN クラスマスタ C ON C.クラスID = E.クラスID) "
        strSQL &= "UNION ALL "
        ' Both new-record branches are wrapped in M and cross-joined with 大会マスタ, whose 大会 and 会場
        ' values label the new records.
        strSQL &= "SELECT M.カテゴリ, M.大会記録ID, M.性別ID, M.性別, M.種目ID, M.種目, M.クラスID, M.クラス, M.記録, M.氏名, M.所属, R.大会, M.日付, R.会場, M.無効, IIF(M.クラス基準ID IS NULL, 9999 + M.クラスID, M.クラス基準ID) AS クラス基準ID, 1 AS 人数 FROM ( "
        strSQL &= "SELECT 1 AS カテゴリ, NULL AS 大会記録ID, E.性別ID, E.性別, E.種目ID, E.種目, E.クラスID, E.クラス, E.記録, E.氏名, E.所属, E.無効, E.日付, B.クラス基準ID "
        strSQL &= "FROM ((((SELECT E.プログラムNO, E.組, E.レーン, E.記録ID, E.選手ID, IIF(ST2.団体, GT.所属, S.氏名) AS 氏名, "
        strSQL &= "IIF(ST2.団体, NULL, S.ﾌﾘｶﾞﾅ) AS ﾌﾘｶﾞﾅ, EV.性別ID, SE2.性別, "
        strSQL &= "IIF(ST2.団体, NULL, S.年齢) AS 年齢, EV.クラスID, C2.クラス, "
        strSQL &= "IIF(ST2.団体, E.選手ID, S.所属ID) AS 所属ID, IIF(ST2.団体, GT.所属, G.所属) AS 所属, E.記録, E.資格級, ST.種目ID, ST.種目, EV.レースID, "
        strSQL &= "IIF(ST2.団体, E.特別資格, S.特別資格) AS 特別資格, E.距離, E.無効, P.日付 "
        strSQL &= "FROM (((((((((((((記録DB E LEFT JOIN 選手マスタ S ON S.選手ID = E.選手ID) "
        strSQL &= "LEFT JOIN 性別マスタ SE ON SE.性別ID = S.性別ID) LEFT JOIN クラスマスタ C ON C.クラスID = S.クラスID) LEFT JOIN 所属マスタ G ON G.所属ID = S.所属ID) "
        strSQL &= "LEFT JOIN プログラムNOマスタ P ON E.プログラムNO = P.プログラムNO) "
        strSQL &= "LEFT JOIN 競技DB EV ON EV.競技ID = E.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) "
        strSQL &= "LEFT JOIN クラスマスタ C3 ON C3.クラス = S.特別資格) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        strSQL &= "LEFT JOIN 所属マスタ GT ON GT.所属ID = E.選手ID) LEFT JOIN 性別マスタ SE2 ON SE2.性別ID = EV.性別ID) LEFT JOIN クラスマスタ C2 ON C2.クラスID = EV.クラスID) "
        ' A new-record candidate must have a nonzero プログラムNO, a 特別資格 class of the same team flag
        ' or none, the full-distance row, no 違反, and a 特別資格 other than OP.
        strSQL &= "WHERE IIF(ISNULL(E.プログラムNO), 0, E.プログラムNO) <> 0 AND (C3.団体 IS NULL OR C3.団体 = ST2.団体) AND (ISNULL(D.距離) OR D.距離 = E.距離) AND "
        strSQL &= "E.違反 IS NULL AND (S.特別資格 IS NULL OR S.特別資格 <> 'OP')) E "
        strSQL &= "LEFT JOIN 競技DB P ON P.種目ID = E.種目ID AND P.レースID = E.レースID AND P.性別ID = E.性別ID AND IIF(ISNULL(P.クラスID), '', P.クラスID) = IIF(ISNULL(E.クラスID), '', E.クラスID)) "
        strSQL &= "LEFT JOIN 大会記録DB RC ON RC.種目ID = E.種目ID AND RC.性別ID = E.性別ID AND IIF(ISNULL(RC.クラスID), '', RC.クラスID) = IIF(ISNULL(E.クラスID), '', E.クラスID)) "
        strSQL &= "LEFT JOIN (SELECT MIN(クラス基準ID) AS クラス基準ID, クラスID FROM クラスDB GROUP BY クラスID) B ON B.クラスID = E.クラスID) "
        ' A result qualifies when it beats the matching 大会記録 or no record exists, and when neither
        ' that record nor the result is flagged 無効.
        strSQL &= "WHERE E.記録 IS NOT NULL AND (E.記録 <" & strAND & " RC.記録 OR RC.記録 IS NULL) AND IIF(ISNULL(RC.無効), FALSE, RC.無効) = FALSE AND IIF(ISNULL(E.無効), FALSE, E.無効) = FALSE "
        strSQL &= "UNION ALL "
        ' This branch adds first-leg team splits as individual candidates. It uses the swimmer's
        ' 特別資格 class when present and the individual 種目 of the first 団体種目DB slot.
        strSQL &= "SELECT 1 AS カテゴリ, NULL AS 大会記録ID, N.性別ID, N.性別, N.種目ID, N.種目, N.クラスID, N.クラス, N.記録, N.氏名, N.所属, N.無効, N.日付, B.クラス基準ID "
        strSQL &= "FROM (((SELECT S.種目ID, S.種目, SE.性別ID, SE.性別, IIF(ISNULL(SW.特別資格), C.クラスID, C2.クラスID) AS クラスID, "
        strSQL &= "IIF(ISNULL(SW.特別資格), C.クラス, SW.特別資格) AS クラス, R.記録ID, SW.選手ID, SW.氏名, SW.ﾌﾘｶﾞﾅ, SW.年齢, G.所属ID, "
        strSQL &= "G.所属, R.記録, R.プログラムNO, R.組, R.レーン, R.資格級, SW.特別資格, R.無効, P.日付 FROM ((((((((((((団体オーダーDB O "
        strSQL &= "LEFT JOIN 選手マスタ SW ON SW.選手ID = O.選手ID) LEFT JOIN 性別マスタ SE ON SE.性別ID = SW.性別ID) LEFT JOIN クラスマスタ C ON C.クラスID = SW.クラスID) "
        strSQL &= "LEFT JOIN 所属マスタ G ON G.所属ID = SW.所属ID)LEFT JOIN (SELECT * FROM クラスマスタ WHERE 団体 = FALSE) C2 ON C2.クラス = SW.特別資格) "
        strSQL &= "LEFT JOIN 記録DB R ON R.親記録ID = O.記録ID) LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) LEFT JOIN 団体種目DB T ON T.種目ID = E.種目ID) "
        strSQL &= "LEFT JOIN 種目マスタ S ON S.種目ID = T.個人種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = S.距離ID) LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = R.プログラムNO) "
        strSQL &= "LEFT JOIN 記録DB R2 ON R2.記録ID = O.記録ID) WHERE O.順序 = 1 AND T.順序 = 1 AND R.距離 = D.距離 AND (SW.特別資格 IS NULL OR SW.特別資格<> 'OP') AND R2.違反 IS NULL "
        strSQL &= ") N LEFT JOIN 大会記録DB RC ON RC.種目ID = N.種目ID AND RC.性別ID = N.性別ID AND IIF(ISNULL(RC.クラスID), '', RC.クラスID) = IIF(ISNULL(N.クラスID), '', N.クラスID)) "
        strSQL &= "LEFT JOIN (SELECT MIN(クラス基準ID) AS クラス基準ID, クラスID FROM クラスDB GROUP BY クラスID) B ON B.クラスID = N.クラスID) "
        strSQL &= "WHERE N.記録 IS NOT NULL AND (N.記録 <" & strAND & " RC.記録 OR RC.記録 IS NULL) AND IIF(ISNULL(RC.無効), FALSE, RC.無効) = FALSE "
        strSQL &= ") M, 大会マスタ R "
        ' Within each group, クラス基準ID orders the classes (9999 + クラスID when a class has no 基準).
        ' カテゴリ 1 then precedes 2, and times ascend.
        strSQL &= "ORDER BY E.性別ID, E.種目ID, クラス基準ID, カテゴリ, R.記録"

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds the prize-sheet crosstab: one row per 種目, 性別 and class group of 競技 with レースID 1 or 5.
    ''' For ranks 1 to 10 it has three columns each, holding the name, the 記録 and the count of
    ''' results at that rank.
    ''' </summary>
    Function GetSQL_WinView() As String
        Dim strSQL As String

        ' カテゴリID is 1 for individual styles and 2 for team styles. The クラス基準ID expression orders
        ' classes as in GetSQL_Class.
        strSQL = "TRANSFORM MIN(W.記録) SELECT IIF(ST2.団体, 2, 1) AS カテゴリID, E.種目ID, ST.種目, E.性別ID, S.性別, E.クラスID, C.クラス, IIF(B.クラス基準ID IS NULL, 9999 + E.クラスID, B.クラス基準ID) AS クラス基準ID FROM ((((((("
        strSQL &= "SELECT W.* FROM ( "

        ' Each branch blanks 性別ID for 表彰オーダーID 2 or 4 and クラスID for 3 or 4, so the rows of merged
        ' groups land in the same output row.
        strSQL &= "SELECT E.種目ID, IIF(P.表彰オーダーID IN (2, 4), NULL, E.性別ID) AS 性別ID, IIF(P.表彰オーダーID IN (3, 4), NULL, E.クラスID) AS クラスID, "
        strSQL &= "R.順位2 AS 順位, '1選手' AS カテゴリ, S.氏名 AS 記録 FROM ((((((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) "
        strSQL &= "LEFT JOIN 選手マスタ S ON S.選手ID = R.選手ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        strSQL &= "LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO) "
        strSQL &= "WHERE D.距離 = R.距離 AND ST2.団体 = FALSE AND E.レースID IN (1, 5) "
        strSQL &= "UNION ALL "
        strSQL &= "SELECT E.種目ID, IIF(P.表彰オーダーID IN (2, 4), NULL, E.性別ID) AS 性別ID, IIF(P.表彰オーダーID IN (3, 4), NULL, E.クラスID) AS クラスID, "
        ' Team results take their name from 所属マスタ by 選手ID.
        strSQL &= "R.順位2 AS 順位, '1選手' AS カテゴリ, G.所属 AS 記録 FROM ((((((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) "
        strSQL &= "LEFT JOIN 所属マスタ G ON G.所属ID = R.選手ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        strSQL &= "LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO) "
        strSQL &= "WHERE D.距離 = R.距離 AND ST2.団体 = TRUE AND E.レースID IN (1, 5) "
        strSQL &= "UNION ALL "
        strSQL &= "SELECT E.種目ID, IIF(P.表彰オーダーID IN (2, 4), NULL, E.性別ID) AS 性別ID, IIF(P.表彰オーダーID IN (3, 4), NULL, E.クラスID) AS クラスID, "
        strSQL &= "R.順位2 AS 順位, '2記録' AS カテゴリ, R.記録 AS 記録 FROM ((((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO) "
        strSQL &= "WHERE D.距離 = R.距離 AND E.レースID IN (1, 5) "
        strSQL &= "UNION ALL "
        strSQL &= "SELECT E.種目ID, IIF(P.表彰オーダーID IN (2, 4), NULL, E.性別ID) AS 性別ID, IIF(P.表彰オーダーID IN (3, 4), NULL, E.クラスID) AS クラスID, "
        ' The 3人数 branch counts the records at each rank, so a tie at rank 2 between two swimmers
        ' shows 2 in that rank's 人数 column. MIN then keeps only one name and one 記録 for that rank.
        strSQL &= "R.順位, '3人数' AS カテゴリ, COUNT(R.順位) AS 記録 FROM ((((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO) "
        strSQL &= "WHERE D.距離 = R.距離 AND E.レースID IN (1, 5) "
        strSQL &= "GROUP BY E.種目ID, IIF(P.表彰オーダーID IN (2, 4), NULL, E.性別ID), IIF(P.表彰オーダーID IN (3, 4), NULL, E.クラスID), R.順位 "
        ' Only ranks 1 to 10 survive, which limits the pivot to at most 30 columns.
        strSQL &= ") W WHERE W.順位 >= 1 AND W.順位 <= 10"
        strSQL &= ") AS W "
        ' The RIGHT JOIN to the grouped 競技 keeps groups without results. The null-to-'' IIFs let
        ' the blanked 性別ID and クラスID match.
        strSQL &= "RIGHT JOIN (SELECT E.種目ID, IIF(P.表彰オーダーID IN (2, 4), NULL, E.性別ID) AS 性別ID, IIF(P.表彰オーダーID IN (3, 4), NULL, E.クラスID) AS クラスID "
        strSQL &= "FROM 競技DB E LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO WHERE E.レースID IN (1, 5) "
        strSQL &= "GROUP BY E.種目ID, IIF(P.表彰オーダーID IN (2, 4), NULL, E.性別ID), IIF(P.表彰オーダーID IN (3, 4), NULL, E.クラスID) "
        strSQL &= ") E ON E.種目ID = W.種目ID AND IIF(ISNULL(E.性別ID), '', E.性別ID) = IIF(ISNULL(W.性別ID), '', W.性別ID) AND IIF(ISNULL(E.クラスID), '', E.クラスID) = IIF(ISNULL(W.クラスID), '', W.クラスID)) "

        strSQL &= ""

        strSQL &= "LEFT JOIN 種目マスタ AS ST ON E.種目ID = ST.種目ID) LEFT JOIN 性別マスタ S ON S.性別ID = E.性別ID) LEFT JOIN クラスマスタ AS C ON E.クラスID = C.クラスID) "
        strSQL &= "LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) "

        strSQL &= "LEFT JOIN (SELECT MIN(C.クラス基準ID) AS クラス基準ID, C.クラスID FROM クラスDB C LEFT JOIN クラスマスタ M ON M.クラスID = C.クラスID GROUP BY C.クラスID) B ON B.クラスID = E.クラスID) "
        strSQL &= "GROUP BY ST2.団体, E.種目ID, E.性別ID, E.クラスID, ST.種目, S.性別, C.クラス, B.クラス基準ID "
        strSQL &= "ORDER BY E.種目ID, E.性別ID, B.クラス基準ID "
        ' The pivot key pads 順位 to two digits so the text columns sort in rank order. Rank 3 in
        ' the 2記録 category gives column 03-2記録, and 10-2記録 follows it.
        strSQL &= "PIVOT FORMAT(W.順位, '00') & '-' & W.カテゴリ "


        Return strSQL
    End Function

    ''' <summary>
    ''' Lists every result of this competition that sets a new 大会記録, individual results and
    ''' first-leg team splits alike, ordered by プログラムNO, 競技ID and 順位. Each row carries a column C
    ''' that is TRUE.
    ''' </summary>
    Function GetSQL_WinNew() As String
        Dim strAND As String
        Dim strSQL As String

        ' As in GetSQL_RecordView, the 同着新記録 setting decides between < and <=.
        If GetValuefromSQL("SELECT 同着新記録 FROM 設定マスタ") Then
            strAND = "="
        Else
            strAND = ""
        End If

        strSQL = "SELECT * FROM ("
        strSQL &= "SELECT TRUE AS C, E.競技ID, E.種目ID, E.種目, E.性別ID, E.性別, E.クラスID, E.クラス, E.記録ID, E.選手ID, E.氏名, E.ﾌﾘｶﾞﾅ, E.年齢, E.学年ID, E.学年, "
        strSQL &= "E.所属ID, E.所属, E.記録, RC.記録 AS 大会記録, E.プログラムNO, E.組, E.レーン, E.順位, E.資格級, E.特別資格, E.備考, E.無効, E.日付 "
        strSQL &= "FROM (((SELECT E.プログラムNO, E.組, E.レーン, E.記録ID, E.競技ID, E.選手ID, IIF(ST2.団体, GT.所属, S.氏名) AS 氏名, "
        strSQL &= "IIF(ST2.団体, NULL, S.ﾌﾘｶﾞﾅ) AS ﾌﾘｶﾞﾅ, EV.性別ID, SE2.性別, "
        strSQL &= "IIF(ST2.団体, NULL, S.年齢) AS 年齢, IIF(ST2.団体, NULL, S.学年ID) AS 学年ID, IIF(ST2.団体, NULL, GR.学年) AS 学年, EV.クラスID, C2.クラス, "
        strSQL &= "IIF(ST2.団体, E.選手ID, S.所属ID) AS 所属ID, IIF(ST2.団体, GT.所属, G.所属) AS 所属, E.記録, E.資格級, E.順位, ST.種目ID, ST.種目, EV.レースID, "
        strSQL &= "IIF(ST2.団体, E.特別資格, S.特別資格) AS 特別資格, IIF(ST2.団体, E.備考, IIF(ISNULL(E.備考), S.備考, E.備考)) AS 備考, E.距離, E.無効, P.日付 "
        strSQL &= "FROM ((((((((((((((記録DB E LEFT JOIN 選手マスタ S ON S.選手ID = E.選手ID) "
        strSQL &= "LEFT JOIN 性別マスタ SE ON SE.性別ID = S.性別ID) LEFT JOIN クラスマスタ C ON C.クラスID = S.クラスID) LEFT JOIN 学年マスタ GR ON GR.学年ID = S.学年ID) LEFT JOIN 所属マスタ G ON G.所属ID = S.所属ID) "
        strSQL &= "LEFT JOIN プログラムNOマスタ P ON E.プログラムNO = P.プログラムNO) "
        strSQL &= "LEFT JOIN 競技DB EV ON EV.競技ID = E.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID) LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) "
        strSQL &= "LEFT JOIN クラスマスタ C3 ON C3.クラス = S.特別資格) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        strSQL &= "LEFT JOIN 所属マスタ GT ON GT.所属ID = E.選手ID) LEFT JOIN 性別マスタ SE2 ON SE2.性別ID = EV.性別ID) LEFT JOIN クラスマスタ C2 ON C2.クラスID = EV.クラスID) "
        strSQL &= "WHERE IIF(ISNULL(E.プログラムNO), 0, E.プログラムNO) <> 0 AND (C3.団体 IS NULL OR C3.団体 = ST2.団体) AND (ISNULL(D.距離) OR D.距離 = E.距離) AND "
        strSQL &= "E.違反 IS NULL AND (S.特別資格 IS NULL OR S.特別資格 <> 'OP')) E "
        strSQL &= "LEFT JOIN 競技DB P ON P.種目ID = E.種目ID AND P.レースID = E.レースID AND P.性別ID = E.性別ID AND IIF(ISNULL(P.クラスID), '', P.クラスID) = IIF(ISNULL(E.クラスID), '', E.クラスID)) "
        strSQL &= "LEFT JOIN 大会記録DB RC ON RC.種目ID = E.種目ID AND RC.性別ID = E.性別ID AND IIF(ISNULL(RC.クラスID), '', RC.クラスID) = IIF(ISNULL(E.クラスID), '', E.クラスID)) "
        ' Only the 大会記録's 無効 flag is checked here, and the result's own 無効 value is passed through
        ' in the 無効 column.
        strSQL &= "WHERE (E.記録 <" & strAND & " RC.記録 OR RC.記録 IS NULL) AND IIF(ISNULL(RC.無効), FALSE, RC.無効) = FALSE "
        strSQL &= "UNION ALL "
        strSQL &= "SELECT TRUE AS C, N.競技ID, N.種目ID, N.種目, N.性別ID, N.性別, N.クラスID, N.クラス, N.記録ID, N.選手ID, N.氏名, N.ﾌﾘｶﾞﾅ, N.年齢, N.学年ID, N.学年, "
        strSQL &= "N.所属ID, N.所属, N.記録, RC.記録 AS 大会記録, N.プログラムNO, N.組, N.レーン, N.順位, N.資格級, N.特別資格, N.備考, N.無効, N.日付 "
        ' For the split rows, 備考 comes from the team record when set, and otherwise from the
        ' swimmer.
        strSQL &= "FROM (SELECT S.種目ID, S.種目, SE.性別ID, SE.性別, IIF(ISNULL(SW.特別資格), C.クラスID, C2.クラスID) AS クラスID, "
        strSQL &= "IIF(ISNULL(SW.特別資格), C.クラス, SW.特別資格) AS クラス, R.記録ID, R.競技ID, SW.選手ID, SW.氏名, SW.ﾌﾘｶﾞﾅ, SW.年齢, SW.学年ID, GR.学年, G.所属ID, "
        strSQL &= "G.所属, R.記録, R.プログラムNO, R.組, R.レーン, R.資格級, R.順位, SW.特別資格, IIF(ISNULL(R2.備考), SW.備考, R2.備考) AS 備考, R.無効, P.日付 FROM (((((((((((((団体オーダーDB O "
        strSQL &= "LEFT JOIN 選手マスタ SW ON SW.選手ID = O.選手ID) LEFT JOIN 性別マスタ SE ON SE.性別ID = SW.性別ID) LEFT JOIN クラスマスタ C ON C.クラスID = SW.クラスID) LEFT JOIN 学年マスタ GR ON GR.学年ID = SW.学年ID) "
        strSQL &= "LEFT JOIN 所属マスタ G ON G.所属ID = SW.所属ID) LEFT JOIN (SELECT * FROM クラスマスタ WHERE 団体 = FALSE) C2 ON C2.クラス = SW.特別資格) "
        strSQL &= "LEFT JOIN 記録DB R ON R.親記録ID = O.記録ID) LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = R.プログラムNO) LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) LEFT JOIN 団体種目DB T ON T.種目ID = E.種目ID) "
        strSQL &= "LEFT JOIN 種目マスタ S ON S.種目ID = T.個人種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = S.距離ID) LEFT JOIN 記録DB R2 ON R2.記録ID = O.記録ID) "
        strSQL &= "WHERE O.順序 = 1 AND T.順序 = 1 AND R.距離 = D.距離 AND (SW.特別資格 IS NULL OR SW.特別資格<> 'OP') AND R2.違反 IS NULL "
        strSQL &= ") N LEFT JOIN  大会記録DB RC ON RC.種目ID = N.種目ID AND RC.性別ID = N.性別ID AND IIF(ISNULL(RC.クラスID), '', RC.クラスID) = IIF(ISNULL(N.クラスID), '', N.クラスID) "
        strSQL &= "WHERE (N.記録 <" & strAND & " RC.記録 OR RC.記録 IS NULL) AND IIF(ISNULL(RC.無効), FALSE, RC.無効) = FALSE "
        ' The outer filter drops candidates without a 記録, which the inner conditions let through
        ' whenever no 大会記録 exists.
        strSQL &= ") M WHERE M.記録 IS NOT NULL ORDER BY M.プログラムNO, M.競技ID, M.順位 "

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds a per-player crosstab for individual styles in which each 種目 contributes four columns
    ''' keyed 種目ID-カテゴリ. カテゴリ 1 holds the 種目 name, 2 the 記録, 3 the 資格級 (0 when null) and 4 the 順位.
    ''' </summary>
    Function GetSQL_WinMVP() As String
        Dim strSQL As String

        strSQL = "TRANSFORM MIN(W.記録) SELECT S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, S.性別ID, SW.性別, S.年齢, S.学年ID, G.学年, S.クラスID, C.クラス, C2.クラスID AS 特別資格ID, S.特別資格, S.所属ID, T.所属, S.備考 "
        strSQL &= "FROM ((((((( "
        strSQL &= "SELECT R.選手ID, E.種目ID, '1' AS カテゴリ, ST.種目 AS 記録 FROM ((((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        ' Rows at the full distance with a 順位 other than 999999 qualify. Each branch repeats the
        ' same filter, so the four values come from the same records.
        strSQL &= "LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) WHERE D.距離 = R.距離 AND ST2.団体 = FALSE AND R.順位 <> 999999 "
        strSQL &= "UNION ALL "
        strSQL &= "SELECT R.選手ID, E.種目ID, '2' AS カテゴリ, R.記録 AS 記録 FROM ((((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        strSQL &= "LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) WHERE D.距離 = R.距離 AND ST2.団体 = FALSE AND R.順位 <> 999999 "
        strSQL &= "UNION ALL "
        strSQL &= "SELECT R.選手ID, E.種目ID, '3' AS カテゴリ, IIF(ISNULL(R.資格級), 0, R.資格級) AS 記録 FROM ((((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        strSQL &= "LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) WHERE D.距離 = R.距離 AND ST2.団体 = FALSE AND R.順位 <> 999999 "
        strSQL &= "UNION ALL "
        strSQL &= "SELECT R.選手ID, E.種目ID, '4' AS カテゴリ, R.順位 AS 記録 FROM ((((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) "
        strSQL &= "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        strSQL &= "LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) WHERE D.距離 = R.距離 AND ST2.団体 = FALSE AND R.順位 <> 999999 "
        strSQL &= ") W "
        strSQL &= "LEFT JOIN 選手マスタ AS S ON S.選手ID = W.選手ID) LEFT JOIN 性別マスタ SW ON SW.性別ID = S.性別ID) LEFT JOIN 学年マスタ G ON G.学年ID = S.学年ID) "
        strSQL &= "LEFT JOIN クラスマスタ C ON C.クラスID = S.クラスID) LEFT JOIN 所属マスタ T ON T.所属ID = S.所属ID) "
        strSQL &= "LEFT JOIN (SELECT * FROM クラスマスタ WHERE 団体 = FALSE) C2 ON C2.クラス = S.特別資格) "
        strSQL &= "GROUP BY W.選手ID, S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, S.性別ID, SW.性別, S.年齢, S.学年ID, G.学年, S.クラスID, C.クラス, C2.クラスID, S.特別資格, S.所属ID, T.所属, S.備考 "
        ' Without an IN list, the columns are whatever keys occur; 種目ID 12 yields 12-1 through
        ' 12-4. MIN picks one value when a player has several races in a 種目.
        strSQL &= "PIVOT W.種目ID & '-' & W.カテゴリ "

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns each distinct 日付 in プログラムネマスタ once, in date order.
    ''' </summary>
    Function GetSQL_ScheduleDate() As String
        Dim strSQL As String

        strSQL = "SELECT 日付 FROM プログラムNOマスタ GROUP BY 日付 ORDER BY 日付"

        Return strSQL
    End Function

    ''' <summary>
    ''' Same text as GetSQL_ProgramEvent: each program with its 組数 (0 when it has none) and its
    ''' longest distance.
    ''' </summary>
    Function GetSQL_ScheduleView() As String
        Dim strSQL As String

        strSQL = "SELECT P.プログラムNO, P.プログラム, P.日付, IIF(S.組数 IS NULL, 0, S.組数) AS 組数, P.競技時間, P.予定時刻, E.距離 "
        strSQL &= "FROM ((プログラムNOマスタ P "
        strSQL &= "LEFT JOIN (SELECT プログラムNO, COUNT(組) AS 組数 "
        strSQL &= "FROM (SELECT プログラムNO, 組 FROM 記録DB WHERE 組 <> 0 GROUP BY プログラムNO, 組) S "
        strSQL &= "GROUP BY プログラムNO) S ON P.プログラムNO = S.プログラムNO) "
        strSQL &= "LEFT JOIN (SELECT プログラムNO, MAX(距離) AS 距離 FROM ((競技DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) "
        strSQL &= "LEFT JOIN 距離マスタ L ON L.距離ID = S.距離ID) GROUP BY プログラムNO) E ON E.プログラムNO = P.プログラムNO) "
        strSQL &= "ORDER BY P.プログラムNO"

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds the award crosstab of best times per player for every 種目, team 種目 included, with a
    ''' TRUE column C and 大会マスタ's 日付2 shown as 日付.
    ''' </summary>
    Function GetSQL_Award2() As String
        Dim dt As DataTable, row As Object
        Dim strSQL As String

        ' TeamFlag -1 leaves the style list unfiltered, so the pivot gets a column for each 種目 in
        ' 競技DB.
        dt = GetTableFromSQL(GetSQL_Style(-1))

        strSQL = "TRANSFORM MIN(E.記録) SELECT TRUE AS C, S.選手ID, S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, S.性別ID, SE.性別, S.所属ID, T.所属, S.年齢, S.クラスID, C.クラス, S.特別資格, S.備考, E.日付2 AS 日付 "
        strSQL &= " FROM (((((SELECT E.*, M.日付2 FROM ("
        strSQL &= "SELECT E.記録, E.選手ID, EV.種目ID FROM (((記録DB E LEFT JOIN 競技DB EV ON EV.競技ID = E.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = EV.種目ID) "
        strSQL &= "LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) LEFT JOIN 泳法マスタ STR ON STR.泳法ID = ST.泳法ID "
        strSQL &= "WHERE E.距離 = D.距離 AND E.違反 IS NULL AND E.記録 IS NOT NULL AND STR.団体 = FALSE "
        strSQL &= "UNION ALL "
        strSQL &= "SELECT R.記録, O.選手ID, S.種目ID FROM ((((((団体オーダーDB O "
        strSQL &= "LEFT JOIN 記録DB R ON R.親記録ID = O.記録ID) LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) LEFT JOIN 団体種目DB T ON T.種目ID = E.種目ID) "
        strSQL &= "LEFT JOIN 種目マスタ S ON S.種目ID = T.個人種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = S.距離ID) LEFT JOIN 記録DB R2 ON R2.記録ID = O.記録ID) "
        strSQL &= "WHERE O.順序 = 1 AND T.順序 = 1 AND R.距離 = D.距離 AND R2.違反 IS NULL AND R2.記録 IS NOT NULL "
        strSQL &= "UNION ALL "
        ' The third branch credits the team record's own time to every ordered member under the
        ' team 種目ID, which fills the team columns.
        strSQL &= "SELECT R.記録, O.選手ID, E.種目ID FROM ((((団体オーダーDB O LEFT JOIN 記録DB R ON R.記録ID = O.記録ID) "
        strSQL &= "LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) "
        strSQL &= "WHERE R.距離 = D.距離 AND R.違反 IS NULL AND R.記録 IS NOT NULL "
        ' Cross-joining with 大会マスタ gives every row 日付2. The players then come in through the RIGHT
        ' JOIN, ordered by 生年月日 DESC.
        strSQL &= ") E, 大会マスタ M) E "
        strSQL &= " RIGHT JOIN 選手マスタ S ON E.選手ID = S.選手ID) LEFT JOIN 性別マスタ SE ON S.性別ID = SE.性別ID) LEFT JOIN 所属マスタ T ON S.所属ID = T.所属ID) LEFT JOIN クラスマスタ C ON S.クラスID = C.クラスID)"
        strSQL &= " GROUP BY S.選手ID, S.氏名, S.ﾌﾘｶﾞﾅ, S.生年月日, S.性別ID, SE.性別, S.所属ID, T.所属, S.年齢, S.クラスID, C.クラス, S.特別資格, S.備考, E.日付2 "
        strSQL &= " ORDER BY S.生年月日 DESC"
        strSQL &= " PIVOT E.種目ID IN ("
        For Each row In dt.Rows
            If dt.Rows(0) IsNot row Then
                strSQL &= ", "
            End If
            strSQL &= row("種目ID").ToString
        Next
        strSQL &= ")"

        Return strSQL
    End Function

End Module
