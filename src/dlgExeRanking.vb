' Works out places (順位, 順位2) and points for 記録DB rows, either for one program number or for every
' program. For a single program it then seeds the qualifiers into the heats and lanes of the next
' round. btnOK_Click checks for existing places, takes a backup and starts ExeRankingThread on a
' background thread, passing either the chosen プログラムNO or -1 for all. The thread builds lists of
' SQL statements and hands each list to UpdateDatabase in order. It reports progress by calling
' ResetpbInfo and UpdatepbInfo through Me.Invoke, and it ends by invoking FormClose with OK, while
' WndProc ignores the system close command.
Imports System.Threading

Public Class dlgExeRanking
    ''' <summary>
    ''' Worker started by btnOK_Click. It is marked as a background thread, so it does not keep the
    ''' process alive on exit.
    ''' </summary>
    Dim rankingThread As Thread
    ''' <summary>
    ''' Delegate types that let ExeRankingThread run ResetpbInfo, UpdatepbInfo and FormClose on the
    ''' UI thread through Me.Invoke, because the worker thread must not touch controls directly.
    ''' </summary>
    Delegate Sub ResetpbInfoDelegate(ByVal strInfo As String, ByVal Count As Integer)
    Delegate Sub UpdatepbInfoDelegate(ByVal strInfo As String)
    Delegate Sub FormCloseDelegate(ByVal DialogResult As DialogResult)

    'Do not use dialog titlebar eject button
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_SYSCOMMAND As Integer = &H112
        Const SC_CLOSE_ As Long = &HF060
        ' The system uses the low four bits of WParam, so the command is masked with &HFFF0 before
        ' the comparison. A close from the title bar or system menu is dropped without reaching
        ' the base handler, and every other message is passed on.
        If m.Msg = WM_SYSCOMMAND AndAlso (m.WParam.ToInt64() And &HFFF0) = SC_CLOSE_ Then
            Return
        End If

        MyBase.WndProc(m)
    End Sub

    Private Sub dlgExeRanking_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Sql As String, t As DataTable

        ' Each item shows the number followed by the name. SelectedValue gives the bare プログラムNO,
        ' which btnOK_Click later puts into SQL.
        Sql = "SELECT プログラムNO, プログラムNO & ' ' & プログラム AS プログラム FROM プログラムNOマスタ ORDER BY プログラムNO"
        t = GetTableFromSQL(Sql)

        cmbExeRanking.ValueMember = "プログラムNO"
        cmbExeRanking.DisplayMember = "プログラム"
        cmbExeRanking.DataSource = t
        ' Setting index 0 needs the master table to have at least one row.
        cmbExeRanking.SelectedIndex = 0
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim Sql As String, t As DataTable
        Sql = ""

        ' With a single program selected, the existence check covers only that program; with
        ' chkAll it covers every record.
        If chkAll.Checked = False Then
            Sql &= " AND プログラムNO = " & cmbExeRanking.SelectedValue
        End If

        t = GetTableFromSQL("SELECT * FROM 記録DB WHERE 順位 IS NOT NULL" & Sql)

        ' Any row that already has a place comes from an earlier run, and the prompt lets the user
        ' stop before those places are rewritten.
        If t.Rows.Count <> 0 Then
            If chkAll.Checked = False Then
                Sql = "このプログラムNOは、"
            Else
                Sql = ""
            End If

            If MessageBox.Show(Sql & "既にランキングが作成されています。" & vbCrLf & "本当に実行してよろしいですか？", "ランキング作成", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then _
                Return
        End If

        ' Running for all programs is refused while 競技DB holds any race whose レースID is not 1, so
        ' an all-programs run only ranks races with レースID 1.
        If chkAll.Checked = True Then
            t = GetTableFromSQL("SELECT * FROM 競技DB WHERE レースID NOT IN (1)")

            If t.Rows.Count <> 0 Then
                MessageBox.Show("T決勝以外の競技が存在するため実行できません。プログラムNOを個別に選択し、実行してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        End If

        'バックアップ作成
        Me.Tag = CreateBackup(True)

        '作成中はボタンを押せないようにする
        btnOK.Enabled = False
        ' Both buttons stay disabled until FormClose ends the dialog, and WndProc drops the
        ' title-bar close, so the user has nothing to press while the worker runs.
        btnCancel.Enabled = False

        ' The argument is an object array whose first element is the program number, or -1 meaning
        ' every program. ExeRankingThread reads it back as obj(0).
        rankingThread = New Thread(AddressOf ExeRankingThread)
        rankingThread.IsBackground = True

        If chkAll.Checked = True Then
            rankingThread.Start(New Object() {-1}) 'すべて
        Else
            rankingThread.Start(New Object() {cmbExeRanking.SelectedValue}) '選択したプログラムNOのみ
        End If

    End Sub

    ''' <summary>
    ''' Only reachable before a run starts, because btnOK_Click disables this button.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread in two phases. Phase one queues statements that clear and
    ''' recompute places and points for each program handled, then executes them together. Phase two
    ''' runs only for a single program: it moves qualifiers from rounds with レースID 2 or 3 into the
    ''' next round and queues INSERTs that seat them in heats and lanes. Me.Invoke blocks until the
    ''' UI thread has run the call.
    ''' </summary>
    Private Sub ExeRankingThread(obj As Object)

        ' obj(0) is read late-bound. The value -1 is the all-programs marker set by btnOK_Click.
        Dim PNo As Integer = obj(0)

        'スレッドから実行
        Dim ResetpbInfoDlg As New ResetpbInfoDelegate(AddressOf ResetpbInfo)
        Dim UpdatepbInfoDlg As New UpdatepbInfoDelegate(AddressOf UpdatepbInfo)

        Dim FormCloseDlg As New FormCloseDelegate(AddressOf FormClose)

        'SQL作成->更新にかける
        Dim Sql As List(Of String) = New List(Of String)

        Dim strTitle As String, iCount As Integer

        '出力対象の連番テーブル
        Dim t As DataTable = GetTableFromSQL("SELECT * FROM プログラムNOマスタ ORDER BY プログラムNO")

        strTitle = "ランキング作成中... "
        ' The progress bar counts programs: every master row when running for all, otherwise only
        ' the chosen one.
        iCount = IIf(PNo = -1, t.Rows.Count, 1)

        Me.Invoke(ResetpbInfoDlg, strTitle & "( 0 / " & iCount.ToString & " )", iCount)

        ' Rows for other programs jump to NEXTInsert, which also skips the progress update, so in
        ' single mode UpdatepbInfo runs only for matching rows.
        For Each r As DataRow In t.Rows
            If PNo <> -1 Then
                If r.Item("プログラムNO") <> PNo Then
                    GoTo NEXTInsert
                End If
            End If

            Dim Sql2 As String = ""
            ' 表彰オーダーID picks the columns that split a race into ranking groups: 1 is gender and
            ' class, 2 is class, 3 is gender, and 4 and 5 use none. The same text is added to both
            ' the SELECT and the GROUP BY below.
            Select Case r("表彰オーダーID")
                Case 1
                    Sql2 = ", 性別ID, クラスID"
                Case 2
                    Sql2 = ", クラスID"
                Case 3
                    Sql2 = ", 性別ID"
                Case 4
                    Sql2 = ""
                Case 5
                    Sql2 = ""
            End Select

            Dim Sql3 As String

            ' Returns one row per distinct 種目ID, レースID, grouping value and 団体 flag within this
            ' program, and each row is ranked as a separate pool.
            Sql3 = "SELECT E.種目ID, レースID" & Sql2 & ", ST2.団体 FROM ((競技DB E LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) "
            Sql3 &= "LEFT JOIN 泳法マスタ ST2 ON ST2.泳法ID = ST.泳法ID) WHERE プログラムNO = " & r("プログラムNO") & " GROUP BY E.種目ID, レースID, ST2.団体" & Sql2

            Dim t1 As DataTable = GetTableFromSQL(Sql3)

            ' Sql2 is reused here as a WHERE filter for the current pool. A NULL クラスID adds no
            ' class condition, so that pool is matched on gender alone (ID 1) or not split at all
            ' (ID 2).
            For Each r1 As DataRow In t1.Rows
                If r("表彰オーダーID") = 1 Then
                    Sql2 = " AND E.性別ID = " & r1("性別ID")
                    If Not IsDBNull(r1("クラスID")) Then _
                        Sql2 &= " AND E.クラスID = " & r1("クラスID")
                ElseIf r("表彰オーダーID") = 2 Then
                    Sql2 = ""
                    If Not IsDBNull(r1("クラスID")) Then _
                        Sql2 &= " AND E.クラスID = " & r1("クラスID")
                ElseIf r("表彰オーダーID") = 3 Then
                    Sql2 = " AND E.性別ID = " & r1("性別ID")
                ElseIf r("表彰オーダーID") = 4 Then
                    Sql2 = ""
                ElseIf r("表彰オーダーID") = 5 Then
                    Sql2 = ""
                End If

                ' Candidates are ordered by 記録 ascending, so the lowest time gets place 1.
                Sql3 = "SELECT R.* FROM (((((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) LEFT JOIN 種目マスタ ST ON E.種目ID = ST.種目ID) "
                Sql3 &= "LEFT JOIN 距離マスタ D ON ST.距離ID = D.距離ID) LEFT JOIN 選手マスタ S ON S.選手ID = R.選手ID) LEFT JOIN クラスマスタ C ON C.クラス = S.特別資格) "
                ' Only rows that have a time, are at the event's full distance from 距離マスタ, have no
                ' 違反 and are not marked 'OP' are ranked. Rows without 特別資格 find no クラスマスタ row, so
                ' C.団体 IS NULL holds for them. Rows with a 特別資格 are kept only when that class's 団体
                ' equals the pool's flag, which is written into the SQL as the text of r1("団体").
                Sql3 &= "WHERE E.種目ID = " & r1("種目ID") & " AND レースID = " & r1("レースID") & Sql2 & " AND R.記録 IS NOT NULL AND R.距離 = D.距離 AND 違反 IS NULL AND "
                Sql3 &= "(S.特別資格 IS NULL OR S.特別資格 <> 'OP') AND IIF(ISNULL(S.特別資格), C.団体 IS NULL, C.団体 = " & r1("団体").ToString() & ") ORDER BY R.記録"

                ' For 団体 pools, every S.特別資格 becomes R.特別資格, including the one in the クラスマスタ join,
                ' so the qualification is read from the record row instead of the swimmer master.
                If r1("団体") Then _
                    Sql3 = Sql3.Replace("S.特別資格", "R.特別資格")
                Dim t2 As DataTable = GetTableFromSQL(Sql3)

                ' Places from an earlier run are cleared first, so a row whose time has since been
                ' cleared keeps no place (and no points).
                Sql.Add("UPDATE (記録DB R INNER JOIN 競技DB E ON E.競技ID = R.競技ID) SET 順位 = NULL, 順位2 = NULL WHERE 種目ID = " & r1("種目ID") & " AND レースID = " & r1("レースID") & Sql2)

                ' t2 rows are only edited in memory to hold the computed values, and each one
                ' becomes an UPDATE keyed by 記録ID.
                For intLoop As Integer = 0 To t2.Rows.Count - 1
                    '順位付け
                    If r("表彰オーダーID") = 5 Then
                        '表彰オーダーID = 5 (記録会)
                        '順位は全員0扱い
                        t2.Rows(intLoop).Item("順位") = 0
                        t2.Rows(intLoop).Item("順位2") = 0
                    Else
                        t2.Rows(intLoop).Item("順位") = (intLoop + 1).ToString
                        t2.Rows(intLoop).Item("順位2") = (intLoop + 1).ToString

                        ' The first row has no predecessor, so the tie check is skipped for it.
                        If intLoop = 0 Then _
                            GoTo NextStep

                        ' 順位2 always keeps the running position, while 順位 is shared on ties. For
                        ' times 60.1, 60.1 and 61.0, 順位 becomes 1, 1, 3 and 順位2 becomes 1, 2, 3. A
                        ' third equal time would copy the already shared 1 again.
                        If t2.Rows(intLoop).Item("記録") = t2.Rows(intLoop - 1).Item("記録") Then
                            t2.Rows(intLoop).Item("順位") = t2.Rows(intLoop - 1).Item("順位")
                        End If
                    End If
NextStep:
                    ' 得点 is cleared for every ranked row, and points are set again below only for
                    ' レースID 1 and 5.
                    Sql.Add("UPDATE 記録DB SET 順位 = " & t2.Rows(intLoop).Item("順位").ToString _
                             & ", 順位2 = " & t2.Rows(intLoop).Item("順位2").ToString & ", 得点 = NULL WHERE 記録ID = " & t2.Rows(intLoop).Item("記録ID").ToString)
                Next

                ' Rows with a 違反 or marked 'OP' in this pool get 999999 in both place columns and
                ' no points. This overrides the earlier clear, because the statements run in list
                ' order.
                Sql3 = "UPDATE (((記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID) LEFT JOIN 選手マスタ S ON S.選手ID = R.選手ID) "
                Sql3 &= "LEFT JOIN クラスマスタ C ON C.クラス = S.特別資格) SET 順位 = 999999, 順位2 = 999999, 得点 = NULL "
                Sql3 &= "WHERE E.種目ID = " & r1("種目ID") & " AND レースID = " & r1("レースID") & Sql2 & " AND (違反 IS NOT NULL OR S.特別資格 = 'OP')"

                If r1("団体") Then _
                    Sql3 = Sql3.Replace("S.特別資格", "R.特別資格")
                Sql.Add(Sql3)

                ' Points are given only for レースID 1 or 5. Every row in the pool first gets 0, then
                ' rows whose 順位 appears in 得点DB for this program take that value. Tied rows
                ' therefore share the same points, and rows whose place is NULL or missing from
                ' 得点DB keep 0.
                If r1("レースID") = 1 OrElse r1("レースID") = 5 Then
                    Sql3 = "UPDATE (記録DB R INNER JOIN 競技DB E ON E.競技ID = R.競技ID) SET 得点 = 0 WHERE 種目ID = " & r1("種目ID") & " AND レースID = " & r1("レースID") & Sql2
                    Sql.Add(Sql3)

                    Sql3 = "UPDATE ((記録DB R INNER JOIN 競技DB E ON E.競技ID = R.競技ID) "
                    Sql3 &= "INNER JOIN 得点DB P ON P.プログラムNO = E.プログラムNO AND P.順位 = R.順位) "
                    Sql3 &= "SET R.得点 = P.得点 WHERE 種目ID = " & r1("種目ID") & " AND レースID = " & r1("レースID") & Sql2
                    Sql.Add(Sql3)
                End If
            Next

            ' Counted once for each program actually processed.
            Me.Invoke(UpdatepbInfoDlg, strTitle)

NEXTInsert:
            '次の表へ
        Next

        ' The statements run in list order, which the updates rely on: each pool's clear comes
        ' before its place updates, and the 0 points come before the 得点DB join.
        UpdateDatabase(Sql)

        '上位競技について -> 上位の競技はランキングを参照して生成する
        If PNo <> -1 Then
            ' Set when a tie at a qualifying cutoff stops the code from deciding who advances. The
            ' alert is shown to the user once, at the end.
            Dim showAlertMsg As Boolean = False

            Dim tLane As DataTable
            Dim rLane() As DataRow
            tLane = GetTableFromSQL("SELECT * FROM レーンマスタ WHERE 利用 = TRUE")
            ' Lanes in use, ordered by スピード from highest to lowest. Their count decides how many
            ' swimmers advance and how heats are sized, and seeding fills the tail of this array.
            rLane = tLane.Select("", "スピード DESC")

            ' A fresh statement list, since the ranking statements have already been executed.
            Sql = New List(Of String)

            '出力対象の競技
            Dim tOK As DataTable = GetTableFromSQL("SELECT * FROM 競技DB WHERE プログラムNO = " & PNo & " AND レースID NOT IN (1, 4, 5)")

            strTitle = "上位競技進出者作成中..."

            ' Only races with レースID 2 or 3 advance the bar, so it can stop short of its maximum
            ' but never passes it.
            Me.Invoke(ResetpbInfoDlg, strTitle & " ( 0 / " & tOK.Rows.Count.ToString & " )", tOK.Rows.Count)

            For Each rOK As DataRow In tOK.Rows
                If rOK("レースID") <> 2 AndAlso rOK("レースID") <> 3 Then
                    GoTo NEXTInsert2
                End If

                ' Heat-number offset for the next round. It is kept across all of that round's
                ' groups so that heat numbers keep counting up.
                Dim intWhileLoop As Integer = 0
                '次のレースで、同プログラム、同性別、同クラスの種目の順を取得
                Dim t3 As DataTable
                Dim Sql3 As String
                ' Sql4 holds the class comparison, either "= id" or "IS NULL", because = NULL
                ' would never match in SQL.
                Dim Sql4 As String = "IS NULL"
                If Not IsDBNull(rOK("クラスID")) Then
                    Sql4 = "= " & rOK("クラスID")
                End If
                Sql3 = "SELECT E.*, P.プログラムオーダーID FROM 競技DB E LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO "
                Sql3 &= "WHERE 種目ID = " & rOK("種目ID") & " AND 性別ID = " & rOK("性別ID") & " AND クラスID " & Sql4 & " AND レースID > " & rOK("レースID") & " ORDER BY レースID"
                ' t3.Rows(0) is the nearest later round. A race left without one (the new-meet wizard
                ' allows it after a warning) has no one to move on.
                t3 = GetTableFromSQL(Sql3)
                If t3.Rows.Count = 0 Then GoTo NEXTInsert2

                '前回生成した記録行を削除
                Sql3 = "DELETE R.* FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID WHERE R.プログラムNO = " & t3.Rows(0)("プログラムNO")
                ' Rows that an earlier run inserted into the next round (those with 元競技ID NULL)
                ' are removed first, so running again does not seat swimmers twice. Rows with
                ' 元競技ID set are kept along with their heats.
                Sql3 &= " AND 種目ID = " & t3.Rows(0)("種目ID") & " AND レースID = " & t3.Rows(0)("レースID") & " AND 元競技ID IS NULL"
                Sql.Add(Sql3)
                ' Also drops every row in the next round's program that has no エントリー.
                Sql.Add("DELETE FROM 記録DB WHERE プログラムNO = " & t3.Rows(0)("プログラムNO") & " AND エントリー IS NULL")

                '上位に進む競技を全て取得してループ
                Sql3 = "SELECT E.*, P.プログラムオーダーID FROM 競技DB E LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO "
                ' t3 is replaced by every race in that program with the same 種目ID and レースID,
                ' across all genders and classes, so one pass fills every group of the next round.
                Sql3 &= "WHERE E.プログラムNO = " & t3.Rows(0)("プログラムNO") & " AND 種目ID = " & t3.Rows(0)("種目ID") & " AND レースID = " & t3.Rows(0)("レースID")
                t3 = GetTableFromSQL(Sql3)

                '上位競技へエントリー
                Dim t4 As DataTable = GetTableFromSQL("SELECT R.*, E.性別ID, E.クラスID FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID WHERE R.記録ID = -1")

                ' t4 starts empty, since the code treats 記録ID -1 as matching no row. It then
                ' gathers candidates for every race in t3, and Merge carries over the schema and
                ' the row states of the rows it adds.
                For Each r3 As DataRow In t3.Rows
                    Sql4 = "IS NULL"
                    If Not IsDBNull(r3("クラスID")) Then _
                        Sql4 = "= " & r3("クラスID")

                    'エントリー対象を取得
                    Sql3 = "SELECT R.*, E.性別ID, E.クラスID FROM 記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID WHERE 記録 IS NOT NULL AND "
                    ' Candidates come from the latest earlier race of the same 種目, gender and
                    ' class, picked with TOP 1 by レースID DESC. They are rows that have a time, no
                    ' 違反, and a 親記録ID equal to their 記録ID.
                    Sql3 &= "違反 IS NULL AND 親記録ID = 記録ID AND R.競技ID IN (SELECT TOP 1 競技ID FROM 競技DB WHERE 種目ID = " & r3("種目ID") & " AND "
                    Sql3 &= "性別ID = " & r3("性別ID") & " AND クラスID " & Sql4 & " AND レースID < " & r3("レースID") & " ORDER BY レースID DESC)"
                    '上位進出資格を持っている選手を合成
                    'UNION結果のマージ･･･2010では結果へDataTableを追加できない模様
                    t4.Merge(GetTableFromSQL(Sql3))

                Next

                For Each r3 As DataRow In t3.Rows
                    ' When the next round has レースID 4, the race with レースID 5 of the same 種目,
                    ' gender and class is also filled straight from the same earlier results.
                    If r3("レースID") = 4 Then
                        Dim intWhileLoop2 As Integer = 0
                        Sql4 = "IS NULL"
                        If Not IsDBNull(rOK("クラスID")) Then _
                            Sql4 = "= " & rOK("クラスID")
                        Sql3 = "SELECT E.*, P.プログラムオーダーID FROM 競技DB E LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO "
                        Sql3 &= "WHERE 種目ID = " & rOK("種目ID") & " AND 性別ID = " & rOK("性別ID") & " AND クラスID " & Sql4 & " AND レースID = 5 ORDER BY レースID"
                        ' tFinal.Rows(0) is read without a row-count check, so a レースID 4 round
                        ' needs a matching レースID 5 race.
                        Dim tFinal As DataTable = GetTableFromSQL(Sql3)

                        '前回生成した記録行を削除
                        Sql3 = "DELETE R.* FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID WHERE R.プログラムNO = " & tFinal.Rows(0)("プログラムNO")
                        Sql3 &= " AND 種目ID = " & tFinal.Rows(0)("種目ID") & " AND レースID = " & tFinal.Rows(0)("レースID") & " AND 元競技ID IS NULL"
                        Sql.Add(Sql3)
                        Sql.Add("DELETE FROM 記録DB WHERE プログラムNO = " & tFinal.Rows(0)("プログラムNO") & " AND エントリー IS NULL")

                        Sql3 = "SELECT E.*, P.プログラムオーダーID FROM 競技DB E LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO "
                        Sql3 &= "WHERE E.プログラムNO = " & tFinal.Rows(0)("プログラムNO") & " AND 種目ID = " & tFinal.Rows(0)("種目ID") & " AND レースID = " & tFinal.Rows(0)("レースID")
                        tFinal = GetTableFromSQL(Sql3)

                        Dim tFinalEntry As DataTable = GetTableFromSQL("SELECT R.*, E.性別ID, E.クラスID FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID WHERE R.記録ID = -1")

                        ' Candidates here come from the latest race with a レースID of 3 or lower.
                        For Each rFinal As DataRow In tFinal.Rows
                            Sql4 = "IS NULL"
                            If Not IsDBNull(rFinal("クラスID")) Then _
                                Sql4 = "= " & rFinal("クラスID")

                            'エントリー対象を取得
                            Sql3 = "SELECT R.*, E.性別ID, E.クラスID FROM 記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID WHERE 記録 IS NOT NULL AND "
                            Sql3 &= "違反 IS NULL AND 親記録ID = 記録ID AND R.競技ID IN (SELECT TOP 1 競技ID FROM 競技DB WHERE 種目ID = " & rFinal("種目ID")
                            Sql3 &= " AND 性別ID = " & rFinal("性別ID") & " AND クラスID " & Sql4 & " AND レースID <= 3 ORDER BY レースID DESC)"
                            tFinalEntry.Merge(GetTableFromSQL(Sql3))
                        Next

                        For Each rFinal As DataRow In tFinal.Rows
                            ' One heat's worth of swimmers, equal to the number of lanes in use,
                            ' goes straight to this race.
                            Dim intLoop As Integer = tLane.Rows.Count * 1 '上位進出数

                            Sql4 = "IS NULL"
                            If Not IsDBNull(rFinal("クラスID")) Then _
                                Sql4 = "= " & rFinal("クラスID")

                            ' Group filter by プログラムオーダーID: 1 gender and class, 2 class, 3 gender,
                            ' 4 everyone.
                            If tFinal.Rows(0)("プログラムオーダーID") = 1 Then
                                Sql3 = "性別ID = " & rFinal("性別ID") & " AND クラスID " & Sql4
                            ElseIf tFinal.Rows(0)("プログラムオーダーID") = 2 Then
                                Sql3 = "クラスID " & Sql4
                            ElseIf tFinal.Rows(0)("プログラムオーダーID") = 3 Then
                                Sql3 = "性別ID = " & rFinal("性別ID")
                            ElseIf tFinal.Rows(0)("プログラムオーダーID") = 4 Then
                                Sql3 = "記録ID <> -1"
                            End If
                            '選択
                            Dim rEntry() As DataRow = tFinalEntry.Select(Sql3, "記録")

                            If rEntry.Length = 0 Then _
                                GoTo NEXT3

                            ' If the first row is no longer Unchanged, an earlier rFinal with the
                            ' same filter has already moved this group, so it is skipped.
                            If rEntry(0).RowState = DataRowState.Unchanged Then
                                ' Ties at the cutoff are handled in two steps. With 8 lanes and 10
                                ' candidates, the list is first cut to those no slower than the
                                ' 8th time. If the 9th time equals the 8th, that still leaves 9,
                                ' so the strict < select drops both tied swimmers, leaving 7 and
                                ' raising the alert.
                                If rEntry.Length > intLoop Then
                                    rEntry = tFinalEntry.Select(Sql3 & " AND 記録 <= " & rEntry(intLoop - 1).Item("記録"), "記録")

                                    If rEntry.Length > intLoop Then
                                        rEntry = tFinalEntry.Select(Sql3 & " AND 記録 < " & rEntry(intLoop - 1).Item("記録"), "記録")

                                        showAlertMsg = True
                                    End If
                                End If

                                ' Moved rows take this race's program and 競技ID, their time becomes
                                ' the entry time, and their result fields are cleared. Their state
                                ' also changes from Unchanged, which the later checks depend on.
                                For intLoop2 As Integer = 0 To rEntry.Length - 1
                                    rEntry(intLoop2).Item("プログラムNO") = rFinal("プログラムNO")

                                    rEntry(intLoop2).Item("競技ID") = rFinal("競技ID")
                                    rEntry(intLoop2).Item("エントリー") = rEntry(intLoop2).Item("記録")
                                    rEntry(intLoop2).Item("記録") = DBNull.Value
                                    rEntry(intLoop2).Item("組") = DBNull.Value
                                    rEntry(intLoop2).Item("レーン") = DBNull.Value
                                    rEntry(intLoop2).Item("順位") = DBNull.Value
                                    rEntry(intLoop2).Item("得点") = DBNull.Value
                                    rEntry(intLoop2).Item("資格級") = DBNull.Value
                                    rEntry(intLoop2).Item("違反") = DBNull.Value
                                    rEntry(intLoop2).Item("順位2") = DBNull.Value
                                    rEntry(intLoop2).Item("親記録ID") = DBNull.Value
                                    rEntry(intLoop2).Item("無効") = DBNull.Value
                                    rEntry(intLoop2).Item("備考") = DBNull.Value
                                    rEntry(intLoop2).Item("元競技ID") = DBNull.Value
                                Next
                            End If
NEXT3:
                        Next

                        ' Rows left Unchanged did not qualify. Nulling their 記録ID marks them so
                        ' that the 記録ID IS NOT NULL select below leaves them out.
                        For Each r0 As DataRow In tFinalEntry.Rows
                            '追加行の記録IDをNULL
                            If (r0.RowState = DataRowState.Unchanged) Then
                                r0.Item("記録ID") = DBNull.Value
                            End If
                        Next

                        ' Grouping columns for this program's races are chosen by プログラムオーダーID.
                        ' Each group is then seeded in turn, ordered by its smallest 競技順序1 and
                        ' 競技順序2.
                        If tFinal.Rows(0)("プログラムオーダーID") = 1 Then
                            Sql3 = "E.種目ID, E.性別ID, E.クラスID, E.レースID"
                        ElseIf tFinal.Rows(0)("プログラムオーダーID") = 2 Then
                            Sql3 = "E.種目ID, E.クラスID, E.レースID"
                        ElseIf tFinal.Rows(0)("プログラムオーダーID") = 3 Then
                            Sql3 = "E.種目ID, E.性別ID, E.レースID"
                        ElseIf tFinal.Rows(0)("プログラムオーダーID") = 4 Then
                            Sql3 = "E.種目ID, E.レースID"
                        End If
                        Sql3 = "SELECT * FROM (SELECT " & Sql3 & ", MIN(競技順序1) AS 順序1, MIN(競技順序2) AS 順序2 FROM 競技DB E WHERE プログラムNO = " & tFinal.Rows(0)("プログラムNO") & " GROUP BY " & Sql3 & ") E ORDER BY 順序1, 順序2"
                        Dim tFinalOrder As DataTable = GetTableFromSQL(Sql3)

                        For Each rFinal As DataRow In tFinalOrder.Rows
                            If tFinal.Rows(0)("プログラムオーダーID") = 1 Then
                                Sql4 = "Is NULL"
                                If Not IsDBNull(rFinal("クラスID")) Then _
                                    Sql4 = "= " & rFinal("クラスID")
                                Sql3 = " And 性別ID = " & rFinal("性別ID") & " And クラスID " & Sql4
                            ElseIf tFinal.Rows(0)("プログラムオーダーID") = 2 Then
                                Sql4 = "Is NULL"
                                If Not IsDBNull(rFinal("クラスID")) Then _
                                    Sql4 = "= " & rFinal("クラスID")
                                Sql3 = " And クラスID " & Sql4
                            ElseIf tFinal.Rows(0)("プログラムオーダーID") = 3 Then
                                Sql3 = " And 性別ID = " & rFinal("性別ID")
                            ElseIf tFinal.Rows(0)("プログラムオーダーID") = 4 Then
                                Sql3 = ""
                            End If

                            ' エントリー DESC puts the slowest entry first, so the fastest swimmers
                            ' land in the later heats.
                            Dim rOrder() As DataRow = tFinalEntry.Select("記録ID IS NOT NULL" & Sql3, "エントリー DESC")

                            'rOrderをエントリーの大きい順にコピー
                            Dim tOrder As DataTable = tFinalEntry.Copy 'スキーマをコピー
                            ' Copy followed by Clear yields an empty table with the same columns,
                            ' into which the rows are copied in seeding order.
                            tOrder.Clear()
                            For intLoop1 As Integer = 0 To rOrder.Length - 1
                                Dim r5 As DataRow = tOrder.NewRow
                                r5.ItemArray = rOrder(intLoop1).ItemArray
                                tOrder.Rows.Add(r5)
                            Next

                            '組数
                            Dim intGumi As Integer = (tOrder.Rows.Count - 1) \ rLane.Length + 1

                            '組当り選手数の基本数 - 端数切捨て
                            Dim intBase As Integer = tOrder.Rows.Count \ intGumi
                            '端数人数(組当り選手数の余り)
                            Dim intHasu As Integer = tOrder.Rows.Count - intBase * intGumi
                            ' Index of the next swimmer in tOrder, counted across all heats of
                            ' this group.
                            Dim intLoop3 As Integer = 0

                            ' Heat count example: 10 swimmers with 8 lanes give (10-1)\8+1 = 2
                            ' heats, a base of 5 per heat and a remainder of 0. With 11 swimmers
                            ' the base is still 5 and the remainder is 1, so the second heat takes
                            ' 6.
                            For intLoop1 As Integer = 1 To intGumi Step 1
                                '上位組か判断
                                While GetValuefromSQL("SELECT 記録ID FROM 記録DB WHERE プログラムNO = " & tFinal.Rows(0)("プログラムNO") & " AND 組 = " & intWhileLoop2 + intLoop1 & " AND エントリー IS NOT NULL AND 元競技ID IS NOT NULL") IsNot Nothing
                                    ' Heat numbers already used by rows with 元競技ID set, which the
                                    ' DELETEs kept, are skipped.
                                    intWhileLoop2 += 1
                                End While

                                ' The last intHasu heats take one swimmer more, so the leftover swimmers are seeded too.
                                For intLoop2 As Integer = rLane.Length - intBase - IIf(intLoop1 > intGumi - intHasu, 1, 0) To rLane.Length - 1
                                    ' Each swimmer takes the lane at index intLoop2, from the tail
                                    ' of rLane, and an INSERT with the heat and lane is queued.
                                    ' 元競技ID is left NULL, so the next run deletes these rows
                                    ' again.
                                    With tOrder.Rows(intLoop3)
                                        .Item("組") = intWhileLoop2 + 1
                                        .Item("レーン") = Integer.Parse(rLane(intLoop2).Item("レーン"))

                                        Sql3 = "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, プログラムNO, 組, レーン) VALUES (" & .Item("選手ID") & ", " & .Item("競技ID")
                                        Sql3 &= ", " & .Item("距離") & ", " & .Item("エントリー") & ", " & .Item("プログラムNO")
                                        Sql3 &= ", " & .Item("組") & ", " & .Item("レーン") & ")"
                                        Sql.Add(Sql3)
                                    End With

                                    intLoop3 += 1
                                Next

                                ' Moves the heat counter past the heat just filled, so the next
                                ' group continues the numbering.
                                intWhileLoop2 += 1
                            Next

                            If intGumi = 0 Then _
                                intWhileLoop2 += 1
                        Next
                    End If

                    ' Sets how many swimmers enter the next round: one heat's worth when it has
                    ' レースID 5, two heats' worth otherwise. For a レースID 4 round, the first
                    ' tLane.Rows.Count of these have already gone to the レースID 5 race.
                    Dim iTmp1 As Integer = tLane.Rows.Count * IIf(r3("レースID") = 5, 1, 2)

                    Sql4 = "IS NULL"
                    If Not IsDBNull(r3("クラスID")) Then _
                        Sql4 = "= " & r3("クラスID")

                    ' Same group filter as for the final above, where 記録ID <> -1 acts as a
                    ' match-all.
                    If t3.Rows(0)("プログラムオーダーID") = 1 Then
                        Sql3 = "性別ID = " & r3("性別ID") & " AND クラスID " & Sql4
                    ElseIf t3.Rows(0)("プログラムオーダーID") = 2 Then
                        Sql3 = "クラスID " & Sql4
                    ElseIf t3.Rows(0)("プログラムオーダーID") = 3 Then
                        Sql3 = "性別ID = " & r3("性別ID")
                    ElseIf t3.Rows(0)("プログラムオーダーID") = 4 Then
                        Sql3 = "記録ID <> -1"
                    End If
                    '選択
                    Dim r4() As DataRow = t4.Select(Sql3, "記録")

                    If r4.Length = 0 Then _
                        GoTo NEXT2

                    ' If the first row has already been moved, this group was handled for an
                    ' earlier r3.
                    If r4(0).RowState = DataRowState.Unchanged Then
                        ' Same tie rule as for the final. Ties at the cutoff are kept at first,
                        ' and if that exceeds the limit, all the tied swimmers are dropped and the
                        ' alert is raised.
                        If r4.Length > iTmp1 Then
                            r4 = t4.Select(Sql3 & " AND 記録 <= " & r4(iTmp1 - 1).Item("記録"), "記録")

                            If r4.Length > iTmp1 Then
                                r4 = t4.Select(Sql3 & " AND 記録 < " & r4(iTmp1 - 1).Item("記録"), "記録")
                                showAlertMsg = True
                            End If
                        End If

                        For L As Integer = 0 To r4.Length - 1
                            ' The fastest tLane.Rows.Count rows were sent to the レースID 5 race
                            ' through tFinalEntry, so here they stay Unchanged and are not
                            ' entered.
                            If (r3("レースID") = 4) AndAlso (L < tLane.Rows.Count) Then _
                                Continue For
                            r4(L).Item("プログラムNO") = r3("プログラムNO")
                            r4(L).Item("競技ID") = r3("競技ID")
                            ' A swimmer tied with the last direct finalist gets エントリー -1 and
                            ' raises the alert. The seeding below never inserts rows with -1.
                            If (r3("レースID") = 4) AndAlso (r4(L).Item("記録") = r4(tLane.Rows.Count - 1).Item("記録")) Then
                                r4(L).Item("エントリー") = -1
                                showAlertMsg = True
                            Else
                                r4(L).Item("エントリー") = r4(L).Item("記録")
                            End If
                            r4(L).Item("記録") = DBNull.Value
                            r4(L).Item("組") = DBNull.Value
                            r4(L).Item("レーン") = DBNull.Value
                            r4(L).Item("順位") = DBNull.Value
                            r4(L).Item("得点") = DBNull.Value
                            r4(L).Item("資格級") = DBNull.Value
                            r4(L).Item("違反") = DBNull.Value
                            r4(L).Item("順位2") = DBNull.Value
                            r4(L).Item("親記録ID") = DBNull.Value
                            r4(L).Item("無効") = DBNull.Value
                            r4(L).Item("備考") = DBNull.Value
                            r4(L).Item("元競技ID") = DBNull.Value
                        Next
                    End If
NEXT2:
                Next

                ' As for the final, rows that did not advance lose their 記録ID, so the selection
                ' below skips them.
                For Each r0 As DataRow In t4.Rows
                    '追加行の記録IDをNULL
                    If (r0.RowState = DataRowState.Unchanged) Then
                        r0.Item("記録ID") = DBNull.Value
                    End If
                Next

                If t3.Rows(0)("プログラムオーダーID") = 1 Then
                    Sql3 = "E.種目ID, E.性別ID, E.クラスID, E.レースID"
                ElseIf t3.Rows(0)("プログラムオーダーID") = 2 Then
                    Sql3 = "E.種目ID, E.クラスID, E.レースID"
                ElseIf t3.Rows(0)("プログラムオーダーID") = 3 Then
                    Sql3 = "E.種目ID, E.性別ID, E.レースID"
                ElseIf t3.Rows(0)("プログラムオーダーID") = 4 Then
                    Sql3 = "E.種目ID, E.レースID"
                End If
                ' Groups of the next round's program in running order, with the grouping columns
                ' again chosen by プログラムオーダーID.
                Sql3 = "SELECT * FROM (SELECT " & Sql3 & ", MIN(競技順序1) AS 順序1, MIN(競技順序2) AS 順序2 FROM 競技DB E WHERE プログラムNO = " & t3.Rows(0)("プログラムNO") & " GROUP BY " & Sql3 & ") E ORDER BY 順序1, 順序2"
                Dim tGroup As DataTable = GetTableFromSQL(Sql3)

                For Each rGroup As DataRow In tGroup.Rows
                    If t3.Rows(0)("プログラムオーダーID") = 1 Then
                        Sql4 = "Is NULL"
                        If Not IsDBNull(rGroup("クラスID")) Then _
                            Sql4 = "= " & rGroup("クラスID")
                        Sql3 = " And 性別ID = " & rGroup("性別ID") & " And クラスID " & Sql4
                    ElseIf t3.Rows(0)("プログラムオーダーID") = 2 Then
                        Sql4 = "Is NULL"
                        If Not IsDBNull(rGroup("クラスID")) Then _
                            Sql4 = "= " & rGroup("クラスID")
                        Sql3 = " And クラスID " & Sql4
                    ElseIf t3.Rows(0)("プログラムオーダーID") = 3 Then
                        Sql3 = " And 性別ID = " & rGroup("性別ID")
                    ElseIf t3.Rows(0)("プログラムオーダーID") = 4 Then
                        Sql3 = ""
                    End If

                    Dim rOrder() As DataRow = t4.Select("記録ID IS NOT NULL" & Sql3, "エントリー DESC")

                    'rOrderをエントリーの大きい順にコピー
                    Dim tOrder As DataTable = t4.Copy 'スキーマをコピー
                    tOrder.Clear()
                    ' A round with レースID 3 is always laid out as two full heats of
                    ' tLane.Rows.Count slots, with swimmers alternating between the heats and -1
                    ' placeholders taking each heat's first slots. With 8 lanes and 13 swimmers,
                    ' iTargetCount is 3. Heat one gets 2 placeholders and then rOrder 1, 3 … 11;
                    ' heat two gets 1 placeholder and then rOrder 0, 2 … 12.
                    If rGroup("レースID") = 3 Then
                        Dim iTargetCount As Integer = tLane.Rows.Count * 2 - rOrder.Length
                        For intLoop1 As Integer = rOrder.Length + 1 To tLane.Rows.Count * 2 Step 2 '上位進出数
                            Dim r5 As DataRow = tOrder.NewRow
                            r5.Item("エントリー") = -1
                            tOrder.Rows.Add(r5)
                        Next

                        Dim intBack As Integer = iTargetCount Mod 2
                        For intLoop1 As Integer = intBack To rOrder.Length - 1 Step 2 '移動数
                            Dim r5 As DataRow = tOrder.NewRow
                            r5.ItemArray = rOrder(intLoop1).ItemArray
                            tOrder.Rows.Add(r5)
                        Next

                        Dim intFront As Integer = rOrder.Length + 1 + 1 '追加数
                        For intLoop1 As Integer = intFront To tLane.Rows.Count * 2 Step 2 '追加レーン数
                            Dim r5 As DataRow = tOrder.NewRow
                            r5.Item("エントリー") = -1
                            tOrder.Rows.Add(r5)
                        Next

                        Dim intFront2 As Integer = (iTargetCount + 1) Mod 2
                        For intLoop1 As Integer = intFront2 To rOrder.Length - 1 Step 2 '移動数
                            Dim r5 As DataRow = tOrder.NewRow
                            r5.ItemArray = rOrder(intLoop1).ItemArray
                            tOrder.Rows.Add(r5)
                        Next
                    Else
                        ' Other rounds keep the slowest-first order as it is.
                        For intLoop1 As Integer = 0 To rOrder.Length - 1 '移動数
                            Dim r5 As DataRow = tOrder.NewRow
                            r5.ItemArray = rOrder(intLoop1).ItemArray
                            tOrder.Rows.Add(r5)
                        Next
                    End If

                    If tOrder.Rows.Count <> 0 Then
                        ' Same heat sizing as for the final. intBackNo walks through tOrder,
                        ' placeholder rows included.
                        Dim intGumi As Integer = (tOrder.Rows.Count - 1) \ rLane.Length + 1
                        Dim intBase As Integer = tOrder.Rows.Count \ intGumi
                        Dim intHasu As Integer = tOrder.Rows.Count - intBase * intGumi
                        Dim intBackNo As Integer = 0

                        For intLoop1 As Integer = 1 To intGumi Step 1
                            '上位組か判断
                            While GetValuefromSQL("SELECT 記録ID FROM 記録DB WHERE プログラムNO = " & t3.Rows(0)("プログラムNO") & " AND 組 = " & intWhileLoop + 1 & " AND エントリー IS NOT NULL AND 元競技ID IS NOT NULL") IsNot Nothing
                                ' Heat numbers already held by kept rows with 元競技ID set are
                                ' skipped.
                                intWhileLoop += 1
                            End While

                            ' Records the list length, so the heat counter moves on only when this
                            ' heat queued at least one INSERT. A heat holding only placeholders
                            ' does not use up a number.
                            Dim iCount1 As Integer = Sql.Count

                            ' The last intHasu heats take one swimmer more, so the leftover swimmers are seeded too.
                            For intLoop2 As Integer = rLane.Length - intBase - IIf(intLoop1 > intGumi - intHasu, 1, 0) To rLane.Length - 1
                                With tOrder.Rows(intBackNo)
                                    ' Placeholders and tied -1 entries leave their lane empty:
                                    ' intBackNo still advances, but nothing is inserted.
                                    If .Item("エントリー") <> -1 Then
                                        .Item("組") = intWhileLoop + 1
                                        .Item("レーン") = Integer.Parse(rLane(intLoop2).Item("レーン"))

                                        Sql3 = "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, プログラムNO, 組, レーン) VALUES (" & .Item("選手ID") & ", " & .Item("競技ID")
                                        Sql3 &= ", " & .Item("距離") & ", " & .Item("エントリー") & ", " & .Item("プログラムNO")
                                        Sql3 &= ", " & .Item("組") & ", " & .Item("レーン") & ")"
                                        Sql.Add(Sql3)
                                    End If
                                End With
                                intBackNo += 1
                            Next

                            If Sql.Count - iCount1 > 0 Then
                                intWhileLoop += 1
                            End If

                        Next
                    Else
                        ' An empty group still moves the heat counter on by one.
                        intWhileLoop += 1
                    End If
                Next

                ' Counted once for each race that actually had a next round.
                Me.Invoke(UpdatepbInfoDlg, strTitle)

NEXTInsert2:
                '次の表へ
            Next

            ' New rows get themselves as 親記録ID, which the 親記録ID = 記録ID candidate filter needs when
            ' these rounds later feed the next one. This update must run after the INSERTs.
            Sql.Add("UPDATE 記録DB SET 親記録ID = 記録ID WHERE 親記録ID IS NULL")

            ' The list always ends with the 親記録ID update. At 3 statements it holds only one
            ' round's two DELETEs plus that update; in that case nothing is written and no success
            ' message is shown.
            If Sql.Count > 3 Then
                UpdateDatabase(Sql)
            End If

            ' Invoke with a MethodInvoker shows the box on the UI thread and blocks the worker
            ' until it is closed, so FormClose runs only afterwards.
            If showAlertMsg Then
                Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("同着のため、上位競技進出者を確定することができませんでした。" & vbCrLf & "対象確定後、選手の追加ボタンより手動にて選手を配置してください。", "上位競技進出者出力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)))
            Else
                If Sql.Count > 3 Then
                    Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("上位競技進出者の出力に成功しました。" & vbCrLf & "変更については、選手の削除および選手の追加ボタンより行ってください。", "上位競技進出者出力")))
                End If
            End If

        End If

        ' Closing with OK is the worker's last step in both modes.
        Me.Invoke(FormCloseDlg, Windows.Forms.DialogResult.OK)
    End Sub
    ''' <summary>
    ''' Starts a phase by setting the label text and a bar running from 0 to Count. Refresh repaints
    ''' the label immediately instead of waiting for the next paint message.
    ''' </summary>
    Private Sub ResetpbInfo(ByVal strInfo As String, ByVal Count As Integer)
        Me.lblInfo.Text = strInfo
        Me.lblInfo.Refresh()
        Me.pbInfo.Minimum = 0
        Me.pbInfo.Maximum = Count
        Me.pbInfo.Value = 0
    End Sub
    ''' <summary>
    ''' Advances the bar by one and rebuilds the "( done / total )" suffix. Callers invoke it at
    ''' most Maximum times per phase, so Value stays in range.
    ''' </summary>
    Private Sub UpdatepbInfo(ByVal strInfo As String)
        Me.pbInfo.Value += 1
        Me.lblInfo.Text = strInfo & "( " & Me.pbInfo.Value.ToString & " / " & Me.pbInfo.Maximum.ToString & " )"
        Me.lblInfo.Refresh()
    End Sub
    ''' <summary>
    ''' Runs on the UI thread through Invoke. The parameter shadows the form's DialogResult
    ''' property, which is why the assignment uses Me.
    ''' </summary>
    Private Sub FormClose(ByVal DialogResult As DialogResult)
        Me.DialogResult = DialogResult
        Me.Close()
    End Sub

    ''' <summary>
    ''' The combo only matters for a single-program run.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
        cmbExeRanking.Enabled = Not chkAll.Checked
    End Sub
End Class
