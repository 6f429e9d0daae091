' Lets the user choose which lanes are used and a speed value for each, plus how entries are
' grouped into heats and spread over lanes, then rebuilds the whole start list in 記録DB. The load
' handler fills a two-row grid (use flags and speeds) and two combo boxes from stored settings.
' The OK handler validates, confirms and passes a snapshot of those choices to ExeProgramThread on
' a background thread. That thread resets records, moves entries into later races where they fit,
' and assigns program number, heat and lane to each entry, reporting progress through delegates
' run with Invoke. FormClose runs last on the UI thread, saving the settings and lane table before
' closing.
Imports System.Threading

Public Class dlgExeProgram
    ''' <summary>
    ''' Worker started by btnOK_Click; it is a background thread, so it does not keep the process
    ''' alive on exit.
    ''' </summary>
    Private thread As Thread

    ''' <summary>
    ''' These delegates let the worker thread reach ResetpbInfo, UpdatepbInfo and FormClose through
    ''' Invoke, because those methods touch controls owned by the UI thread.
    ''' </summary>
    Delegate Sub ResetpbInfoDelegate(strInfo As String, Count As Integer)
    Delegate Sub UpdatepbInfoDelegate(strInfo As String)
    Delegate Sub FormCloseDelegate(DialogResult As DialogResult)

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' &H112 is WM_SYSCOMMAND and &HF060 is SC_CLOSE once the low four bits are masked, so
        ' closing from the title bar or system menu is swallowed and the dialog closes only
        ' through btnCancel or FormClose.
        If m.Msg = &H112 Then
            If (m.WParam.ToInt64 And &HFFF0) = &HF060 Then
                Return
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    Private Sub dlgExeProgram_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dtLane As DataTable = GetTableFromSQL("SELECT * FROM レーンマスタ")

        ' One column per lane, named by its lane number: row 0 holds the use flag and row 1 the
        ' speed value.
        Dim dtProgramLane As New DataTable
        For Each drTemp As DataRow In dtLane.Rows
            dtProgramLane.Columns.Add(drTemp("レーン"), GetType(Object))
        Next
        Dim drProgramLane As DataRow = dtProgramLane.NewRow
        For Each drTemp As DataRow In dtLane.Rows
            drProgramLane(drTemp("レーン").ToString) = drTemp("利用")
        Next
        dtProgramLane.Rows.Add(drProgramLane)
        drProgramLane = dtProgramLane.NewRow
        For Each drTemp As DataRow In dtLane.Rows
            drProgramLane(drTemp("レーン").ToString) = 0
        Next
        dtProgramLane.Rows.Add(drProgramLane)
        dgvOrderSpeed.DataSource = dtProgramLane

        ' Row 0 cells become checkboxes after binding, so the use flags show as ticks while still
        ' writing back into row 0 of the bound table.
        For i As Integer = 0 To dgvOrderSpeed.Columns.Count - 1
            dgvOrderSpeed.Rows(0).Cells(i) = New DataGridViewCheckBoxCell
        Next

        For Each dcTemp As DataGridViewColumn In dgvOrderSpeed.Columns
            dcTemp.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dcTemp.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dcTemp.Width = 40
            dcTemp.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        cmbOrderSet.Items.Add("エントリータイムの遅い選手から組を作成")
        cmbOrderSet.Items.Add("エントリータイムの速い選手から組を作成")
        cmbOrderSet.Items.Add("ランダムに組を作成")
        Dim vntTemp As Object = GetValuefromSQL("SELECT プログラム作成組ID FROM 大会マスタ")
        ' The stored index is applied as-is; a null setting falls back to the first option.
        cmbOrderSet.SelectedIndex = IIf(vntTemp Is DBNull.Value, 0, vntTemp)

        cmbOrderLane.Items.Add("選手を均等に配置し組を作成")
        cmbOrderLane.Items.Add("すべてのレーンに選手が配置される組が多くなるように、後の組に詰めて組を作成")
        cmbOrderLane.Items.Add("すべてのレーンに選手が配置される組が多くなるように、前の組に詰めて組を作成")
        vntTemp = GetValuefromSQL("SELECT プログラム作成レーンID FROM 大会マスタ")
        cmbOrderLane.SelectedIndex = IIf(vntTemp Is DBNull.Value, 0, vntTemp)

        For i As Integer = 0 To dgvOrderSpeed.Columns.Count - 1
            vntTemp = dtLane.Select("レーン = " & dgvOrderSpeed.Columns(i).Name)(0).Item("スピード")
            ' A lane with no stored speed gets GetLaneNo(column count, i + 1), which ranks columns
            ' from the middle outward.
            dgvOrderSpeed.Rows(1).Cells(i).Value = IIf(vntTemp Is DBNull.Value, GetLaneNo(dgvOrderSpeed.Columns.Count, i + 1), vntTemp)
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim blnTemp As Boolean = False
        ' OR-ing the bound row 0 values gives True as soon as any lane is ticked.
        For i As Integer = 0 To dgvOrderSpeed.Columns.Count - 1
            blnTemp = blnTemp Or dgvOrderSpeed.Rows(0).Cells(i).Value
        Next

        If Not blnTemp Then
            MessageBox.Show("いずれかのレーンの利用を選択してください。", "プログラム作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If MessageBox.Show("プログラムを作成します。よろしいですか？", "プログラム作成", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' The extra confirmation appears only when some record already has a time or rank, because
        ' the worker clears those columns on every row.
        If GetTableFromSQL("SELECT * FROM 記録DB WHERE 記録 IS NOT NULL OR 順位 IS NOT NULL").Rows.Count <> 0 Then
            If MessageBox.Show("既に記録の入力またはランキングデータが存在します。" & vbCrLf &
                               "プログラムを作成するとこれらのデータは削除されます。" & vbCrLf &
                               "本当に実行してよろしいですか？", "プログラム作成", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End If

        'バックアップ情報をセットする
        Tag = CreateBackup(True)

        ' The buttons stay disabled for the rest of the dialog's life, since FormClose closes it
        ' when the worker finishes.
        btnOK.Enabled = False
        btnCancel.Enabled = False

        thread = New Thread(AddressOf ExeProgramThread)
        thread.IsBackground = True
        ' The settings travel as an object array (heat option index, lane option index, the grid's
        ' bound DataTable) and are read back by position in ExeProgramThread.
        thread.Start(New Object() {cmbOrderSet.SelectedIndex, cmbOrderLane.SelectedIndex, CType(dgvOrderSpeed.DataSource, DataTable)})
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Only edited cells in the speed row are checked; a blank speed is accepted and FormClose
    ''' later saves it as NULL.
    ''' </summary>
    Private Sub dgvOrderSpeed_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvOrderSpeed.CellValidating
        If Not dgvOrderSpeed.IsCurrentCellDirty Then Exit Sub

        If e.RowIndex = 1 AndAlso e.FormattedValue.ToString.Trim <> "" Then
            If Not IsInteger(e.FormattedValue) Then
                MessageBox.Show("スピードは数値で入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the rank of targetLane when lanes are visited from the centre outward. For maxLane 8
    ''' the walk visits 4, 5, 3, 6, 2, 7, 1, 8, so lane 4 gets 1, lane 5 gets 2 and lane 8 gets 8;
    ''' for maxLane 5 it visits 3, 4, 2, 5, 1.
    ''' </summary>
    Private Function GetLaneNo(maxLane As Integer, targetLane As Integer) As Integer

        ' Odd counts start at the true middle (5 gives 3); even counts start at the lower middle
        ' (8 gives 4).
        Dim lngTemp As Integer = maxLane \ 2 + 1

        If maxLane Mod 2 = 0 Then
            lngTemp = maxLane \ 2
        End If

        ' lngCntr is both the step size and the rank: steps alternate +1, -2, +3, -4 …, so each
        ' move crosses the centre one lane further out; targetLane must lie between 1 and maxLane
        ' for the walk to reach it.
        Dim lngCntr As Integer = 1
        While lngTemp <> targetLane
            Dim lngTemp2 As Integer = 1
            If lngCntr Mod 2 = 0 Then lngTemp2 = -1
            lngTemp += (lngCntr * lngTemp2)
            lngCntr += 1
        End While

        Return lngCntr
    End Function

    Private Sub ExeProgramThread(obj As Object)
        Dim rpibd As New ResetpbInfoDelegate(AddressOf ResetpbInfo)
        Dim updtbd As New UpdatepbInfoDelegate(AddressOf UpdatepbInfo)
        Dim fcd As New FormCloseDelegate(AddressOf FormClose)

        Dim lngProgramSet As Integer = obj(0)
        Dim lngProgramLane As Integer = obj(1)
        Dim dtProgramSpeed As DataTable = obj(2)

        Dim dtTemp As New DataTable
        dtTemp.Columns.Add("レーン", GetType(Integer))
        dtTemp.Columns.Add("スピード", GetType(Integer))

        ' Only ticked lanes enter dtTemp, with the column name parsed as the lane number and row 1
        ' as its speed.
        For i As Integer = 0 To dtProgramSpeed.Columns.Count - 1
            If Not dtProgramSpeed.Rows(0).Item(i) Then Continue For
            Dim drTemp As DataRow = dtTemp.NewRow
            drTemp("レーン") = Integer.Parse(dtProgramSpeed.Columns(i).ColumnName)
            drTemp("スピード") = dtProgramSpeed.Rows(1).Item(i)
            dtTemp.Rows.Add(drTemp)
        Next
        ' Used lanes ordered from the largest speed value to the smallest; heat filling takes
        ' lanes from the tail of this array.
        Dim datOrderSpeed() As DataRow = dtTemp.Select("", "スピード DESC")

        ' The reset runs before any placement: rows without an entry, which includes the
        ' placeholder rows this method inserts, are removed, then every placement, time and rank
        ' column is cleared.
        UpdateDatabase("DELETE FROM 記録DB WHERE エントリー IS NULL")
        UpdateDatabase("UPDATE 記録DB SET プログラムNO = NULL, 組 = NULL, レーン = NULL, 記録 = NULL, 資格級 = NULL, 得点 = NULL, 順位 = NULL, 順位2 = NULL, 違反 = NULL, 無効 = NULL")

        '第2記録等を戻す
        UpdateDatabase("UPDATE 記録DB SET 競技ID = 元競技ID WHERE 元競技ID IS NOT NULL")
        ' Moved entries keep their starting competition in 元競技ID; restoring and clearing it undoes
        ' the moves of an earlier run before new moves are made.
        UpdateDatabase("UPDATE 記録DB SET 元競技ID = NULL")
        '親記録ID単位に記録を削除する
        UpdateDatabase("DELETE FROM 記録DB WHERE 記録ID <> 親記録ID")
        '種目IDとレースIDをキーとし競技が複数ある場合、最小の競技以外の記録を削除する
        UpdateDatabase("DELETE FROM 記録DB WHERE 記録ID IN (SELECT R.記録ID FROM ((記録DB R INNER JOIN 競技DB E ON E.競技ID = R.競技ID) INNER JOIN (SELECT 選手ID, 種目ID, MIN(レースID) AS レースID FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID GROUP BY 選手ID, 種目ID) R2 ON R2.選手ID = R.選手ID AND R2.種目ID = E.種目ID AND R2.レースID <> E.レースID))")

        ' Program numbers are handled in ascending order, and the progress bar advances once per
        ' program number.
        Dim dtProgramNo As DataTable = GetTableFromSQL("SELECT * FROM プログラムNOマスタ ORDER BY プログラムNO")

        Dim strInfo As String = "作成中..."

        Invoke(rpibd, strInfo & " ( 0 / " & dtProgramNo.Rows.Count.ToString & " )", dtProgramNo.Rows.Count)
        ' Placeholder inserts and heat/lane updates are queued here and executed only at the end,
        ' so queries inside the loop never see them.
        Dim colSQL As New List(Of String)

        For Each drProgramNo As DataRow In dtProgramNo.Rows
            ' Running heat number within one program number; each group's heats are numbered after
            ' the previous group's.
            Dim lngCnt As Integer = 0
            Dim strSQL As String = ""

            ' The program order ID decides the columns that define a group: event and race for
            ' each ID from 1 to 4, plus sex and/or class for IDs 1 to 3.
            If drProgramNo("プログラムオーダーID") = 1 Then
                strSQL = "E.種目ID, E.性別ID, E.クラスID, E.レースID"
            ElseIf drProgramNo("プログラムオーダーID") = 2 Then
                strSQL = "E.種目ID, E.クラスID, E.レースID"
            ElseIf drProgramNo("プログラムオーダーID") = 3 Then
                strSQL = "E.種目ID, E.性別ID, E.レースID"
            ElseIf drProgramNo("プログラムオーダーID") = 4 Then
                strSQL = "E.種目ID, E.レースID"
            End If

            ' Groups are ordered by the smallest competition order values they contain, which
            ' fixes their heat numbering.
            Dim dtResult As DataTable = GetTableFromSQL("SELECT * FROM (SELECT " & strSQL & ", MIN(競技順序1) AS 順序1, MIN(競技順序2) AS 順序2 FROM 競技DB E WHERE プログラムNO = " & drProgramNo("プログラムNO") & " GROUP BY " & strSQL & ") E ORDER BY 順序1, 順序2")
            ' Used to drop entries that match a group but belong to a competition under another
            ' program number.
            Dim dtCompe As DataTable = GetTableFromSQL("SELECT * FROM 競技DB E WHERE プログラムNO = " & drProgramNo("プログラムNO"))

            For Each drResult As DataRow In dtResult.Rows
                strSQL = "E.種目ID = " & drResult("種目ID").ToString & " AND E.レースID = " & drResult("レースID").ToString
                If dtResult.Columns.Contains("性別ID") Then strSQL = strSQL & " AND E.性別ID = " & drResult("性別ID")
                If dtResult.Columns.Contains("クラスID") Then
                    If Not drResult("クラスID") Is DBNull.Value Then strSQL = strSQL & " AND E.クラスID = " & drResult("クラスID")
                End If
                ' Sorted by entry value descending; this order decides who lands in which heat
                ' below.
                Dim dtEntry As DataTable = GetTableFromSQL("SELECT R.*, E.性別ID, E.クラスID, E.レースID FROM ((記録DB R LEFT JOIN 選手マスタ S ON S.選手ID = R.選手ID) LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) WHERE " & strSQL & " ORDER BY R.エントリー DESC")


                ' Walks backward so removals do not skip rows; Delete followed by AcceptChanges
                ' detaches the row, so Rows.Count then counts only kept entries.
                For i As Integer = dtEntry.Rows.Count - 1 To 0 Step -1
                    Dim drWk() As DataRow = dtCompe.Select("競技ID = " & dtEntry.Rows(i)("競技ID"))
                    If drWk.Length = 0 Then dtEntry.Rows(i).Delete()
                    dtEntry.Rows(i).AcceptChanges()
                Next
                ' An empty group still reserves heats: two placeholder rows (ID -100, lane 1) for
                ' race ID 3, one for race IDs 4 and 5, none otherwise.
                If dtEntry.Rows.Count = 0 Then
                    If drResult("レースID") = 3 Then
                        lngCnt += 1
                        colSQL.Add("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) VALUES (" & -100 & ", " & -100 & ", 0, NULL, NULL, " & drProgramNo("プログラムNO") & ", " & lngCnt & ", 1)")
                        lngCnt += 1
                        colSQL.Add("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) VALUES (" & -100 & ", " & -100 & ", 0, NULL, NULL, " & drProgramNo("プログラムNO") & ", " & lngCnt & ", 1)")

                    ElseIf drResult("レースID") = 4 Then
                        lngCnt += 1
                        colSQL.Add("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) VALUES (" & -100 & ", " & -100 & ", 0, NULL, NULL, " & drProgramNo("プログラムNO") & ", " & lngCnt & ", 1)")
                    ElseIf drResult("レースID") = 5 Then
                        lngCnt += 1
                        colSQL.Add("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) VALUES (" & -100 & ", " & -100 & ", 0, NULL, NULL, " & drProgramNo("プログラムNO") & ", " & lngCnt & ", 1)")
                    End If
                    Continue For
                End If

                ' Only groups whose entries are in race ID 2 try to move entries into a later race
                ' of the same event.
                If dtEntry.Rows(0)("レースID") = 1 Then
                ElseIf dtEntry.Rows(0)("レースID") = 2 Then
                    ' Dropping the race condition finds competitions of the same event, sex and
                    ' class with a higher race ID, across all program numbers.
                    Dim strWk As String = strSQL.Replace(" AND E.レースID = " & drResult("レースID").ToString, "")
                    Dim dtdefault = GetTableFromSQL("SELECT E.*, P.プログラムオーダーID FROM 競技DB E LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = E.プログラムNO WHERE " & strWk & " AND E.レースID > " & dtEntry.Rows(0)("レースID") & " ORDER BY E.レースID")

                    Dim lstSQL As New List(Of String)

                    For Each drDefault As DataRow In dtdefault.Rows
                        ' Picks the entries that belong to the target competition by the target's
                        ' own program order ID; the 記録 IS NOT NULL selection remains only when
                        ' that ID is outside 1 to 4.
                        Dim drWk() As DataRow = dtEntry.Select("記録 IS NOT NULL")
                        If drDefault("プログラムオーダーID") = 1 Then
                            Dim strwk2 As String = "IS NULL"
                            If Not drDefault("クラスID") Is DBNull.Value Then strwk2 = "= " & drDefault("クラスID")
                            drWk = dtEntry.Select("性別ID = " & drDefault("性別ID") & " AND クラスID " & strwk2)
                        ElseIf drDefault("プログラムオーダーID") = 2 Then
                            Dim strwk2 As String = "IS NULL"
                            If Not drDefault("クラスID") Is DBNull.Value Then strwk2 = "= " & drDefault("クラスID")
                            drWk = dtEntry.Select("クラスID " & strwk2)
                        ElseIf drDefault("プログラムオーダーID") = 3 Then
                            drWk = dtEntry.Select("性別ID = " & drDefault("性別ID"))
                        ElseIf drDefault("プログラムオーダーID") = 4 Then
                            drWk = dtEntry.Select("記録ID <> -1")
                        End If

                        If drDefault("レースID") = 3 Then
                            ' Entries move to a race ID 3 competition only when they fit two heats
                            ' (6 lanes accept up to 12); the old competition is kept in 元競技ID for
                            ' the next run.
                            If dtTemp.Rows.Count * 2 >= drWk.Count Then
                                For Each drWkData As DataRow In drWk
                                    lstSQL.Add("UPDATE 記録DB SET 元競技ID = " & drWkData("競技ID") & ", 競技ID = " & drDefault("競技ID") & " WHERE 記録ID = " & drWkData("記録ID"))
                                Next
                            End If
                        ElseIf drDefault("レースID") = 4 Then
                        ElseIf drDefault("レースID") = 5 Then
                            ' Race ID 5 takes them only when they fit one heat; race ID 4 receives
                            ' no moved entries.
                            If dtTemp.Rows.Count >= drWk.Count Then
                                For Each drWkData As DataRow In drWk
                                    lstSQL.Add("UPDATE 記録DB SET 元競技ID = " & drWkData("競技ID") & ", 競技ID = " & drDefault("競技ID") & " WHERE 記録ID = " & drWkData("記録ID"))
                                Next
                            End If
                        End If
                    Next

                    ' Written at once, unlike colSQL, because the reload below must no longer see
                    ' the moved entries.
                    If lstSQL.Count <> 0 Then UpdateDatabase(lstSQL)
                End If
                ' Moved entries drop out here, since strSQL still filters on the group's original
                ' race ID; they can only be placed through their new competition's group.
                dtEntry = GetTableFromSQL("SELECT R.*, E.性別ID, E.クラスID, E.レースID FROM ((記録DB R LEFT JOIN 選手マスタ S ON S.選手ID = R.選手ID) LEFT JOIN 競技DB E ON E.競技ID = R.競技ID) WHERE " & strSQL & " ORDER BY R.エントリー DESC")
                For i As Integer = dtEntry.Rows.Count - 1 To 0 Step -1
                    Dim drWk() As DataRow = dtCompe.Select("競技ID = " & dtEntry.Rows(i)("競技ID"))
                    If drWk.Length = 0 Then dtEntry.Rows(i).Delete()
                    dtEntry.Rows(i).AcceptChanges()
                Next
                If dtEntry.Rows.Count = 0 Then
                    Continue For
                End If

                ' Race ID 3 entries are dealt alternately: six sorted entries e0 to e5 become e0,
                ' e2, e4, e1, e3, e5, so each half takes every other entry.
                If dtEntry.Rows(0)("レースID") = 3 Then
                    Dim drWk() As DataRow = dtEntry.Copy.Select("")
                    dtEntry.Clear()
                    For i As Integer = 0 To drWk.Length - 1 Step 2
                        Dim dr As DataRow = dtEntry.NewRow
                        dr.ItemArray = drWk(i).ItemArray
                        dtEntry.Rows.Add(dr)
                    Next
                    For i As Integer = 1 To drWk.Length - 1 Step 2
                        Dim dr As DataRow = dtEntry.NewRow
                        dr.ItemArray = drWk(i).ItemArray
                        dtEntry.Rows.Add(dr)
                    Next
                ElseIf lngProgramSet = 2 Then
                    Dim drWk() As DataRow = dtEntry.Copy.Select("")
                    drWk = drWk.OrderBy(Function(a) Guid.NewGuid).ToArray
                    dtEntry.Clear()
                    For Each dr As DataRow In drWk
                        Dim dr2 As DataRow = dtEntry.NewRow
                        dr2.ItemArray = dr.ItemArray
                        dtEntry.Rows.Add(dr2)
                    Next
                End If

                ' Heat count is entries divided by used lanes, rounded up: 13 entries on 6 lanes
                ' give 12 \ 6 + 1 = 3 heats, with an even share of 13 \ 3 = 4.
                Dim lngGroup As Integer = (dtEntry.Rows.Count - 1) \ datOrderSpeed.Length + 1
                Dim lngGroupCount As Integer = dtEntry.Rows.Count \ lngGroup
                '最終組の人数
                Dim lngGroup2 As Integer = dtEntry.Rows.Count - (lngGroupCount * lngGroup)
                Dim lngLaneCntr As Integer = 0
                Dim lngStart As Integer = 1
                Dim lngEnd As Integer = lngGroup
                Dim lngStep As Integer = 1

                ' Option 1 fills heats from the last down to heat 1, so the first entries in
                ' dtEntry land in the highest heat; the other options fill from heat 1 upward.
                If lngProgramSet = 1 Then
                    lngStart = lngGroup
                    lngEnd = 1
                    lngStep = -1
                End If

                For i2 As Integer = lngStart To lngEnd Step lngStep
                    ' Even spread: at the first heat due an extra entry the share grows by one and
                    ' stays grown. For 13 entries, descending gives heats 3 and 2 four each and
                    ' heat 1 five; ascending gives heats 1 and 2 four and heat 3 five.
                    If lngProgramLane = 0 Then
                        If lngProgramSet = 1 Then
                            If i2 = lngGroup2 Then
                                lngGroupCount += 1
                            End If
                        Else
                            If i2 = lngGroup - lngGroup2 + 1 Then
                                lngGroupCount += 1
                            End If
                        End If
                    ElseIf lngProgramLane = 1 Then
                        lngGroupCount = datOrderSpeed.Length

                        If lngProgramSet = 1 Then
                            If i2 = lngEnd Then
                                lngGroupCount = dtEntry.Rows.Count - (lngGroupCount * (lngGroup - 1))
                            End If
                        Else
                            If i2 = lngStart Then
                                lngGroupCount = dtEntry.Rows.Count - (lngGroupCount * (lngGroup - 1))
                            End If
                        End If
                    ElseIf lngProgramLane = 2 Then
                        lngGroupCount = datOrderSpeed.Length

                        If lngProgramSet = 1 Then
                            If i2 = lngStart Then
                                lngGroupCount = dtEntry.Rows.Count - (lngGroupCount * (lngGroup - 1))
                            End If
                        Else
                            If i2 = lngEnd Then
                                lngGroupCount = dtEntry.Rows.Count - (lngGroupCount * (lngGroup - 1))
                            End If
                        End If
                    End If

                    ' A heat of k entries uses the last k lanes of datOrderSpeed, those with the
                    ' smallest speed values, taking entries in dtEntry order.
                    For i3 As Integer = datOrderSpeed.Length - lngGroupCount To datOrderSpeed.Length - 1
                        dtEntry.Rows(lngLaneCntr)("プログラムNO") = drProgramNo("プログラムNO")
                        ' Numbering continues from lngCnt, which only grows, so groups in one
                        ' program number do not share heat numbers.
                        dtEntry.Rows(lngLaneCntr)("組") = lngCnt + i2
                        dtEntry.Rows(lngLaneCntr)("レーン") = Integer.Parse(datOrderSpeed(i3)("レーン"))
                        colSQL.Add("UPDATE 記録DB SET プログラムNO = " & dtEntry.Rows(lngLaneCntr)("プログラムNO") & ", 組 = " & dtEntry.Rows(lngLaneCntr)("組") & ", レーン = " & dtEntry.Rows(lngLaneCntr)("レーン") & " WHERE 記録ID = " & dtEntry.Rows(lngLaneCntr)("記録ID"))
                        lngLaneCntr += 1
                    Next
                Next

                lngCnt += lngGroup
            Next

            ' A program number that produced no heats still gets one placeholder row with heat 0.
            If lngCnt = 0 Then colSQL.Add("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) VALUES (" & -100 & ", " & -100 & ", 0, NULL, NULL, " & drProgramNo("プログラムNO") & ", 0, 1)")

            Invoke(updtbd, strInfo)
        Next
        ' Queued last so it also covers every queued insert, making each row its own parent.
        colSQL.Add("UPDATE 記録DB SET 親記録ID = 記録ID")
        UpdateDatabase(colSQL)

        Invoke(fcd, DialogResult.OK)

    End Sub

    ''' <summary>
    ''' Invoked once before the loop; resets the label and bar to 0 of Count.
    ''' </summary>
    Private Sub ResetpbInfo(strInfo As String, Count As Integer)
        lblInfo.Text = strInfo
        lblInfo.Refresh()
        pbInfo.Minimum = 0
        pbInfo.Maximum = Count
        pbInfo.Value = 0
    End Sub

    ''' <summary>
    ''' Invoked once per program number, so the bar reaches its maximum when the loop ends.
    ''' </summary>
    Private Sub UpdatepbInfo(strInfo As String)
        pbInfo.Value += 1
        lblInfo.Text = strInfo & " ( " & pbInfo.Value.ToString & " / " & pbInfo.Maximum.ToString & " )"
        lblInfo.Refresh()
    End Sub

    ''' <summary>
    ''' The parameter shadows the form property, hence Me. below; both combo indexes go to 大会マスタ so
    ''' the next load restores them.
    ''' </summary>
    Private Sub FormClose(DialogResult As DialogResult)
        Dim colSQL As New List(Of String)

        colSQL.Add("UPDATE 大会マスタ SET プログラム作成組ID = " & cmbOrderSet.SelectedIndex & ", プログラム作成レーンID = " & cmbOrderLane.SelectedIndex)
        ' レーンマスタ is emptied and rebuilt from the grid, so any default speed computed on load is
        ' saved as an explicit value, while blanks become NULL.
        colSQL.Add("DELETE FROM レーンマスタ")

        For i As Integer = 0 To dgvOrderSpeed.Columns.Count - 1
            Dim strSpeed As String = Convert.ToString(dgvOrderSpeed.Rows(1).Cells(i).Value).Trim
            colSQL.Add("INSERT INTO レーンマスタ (レーン, 利用, スピード) VALUES (" & dgvOrderSpeed.Columns(i).Name & ", " & dgvOrderSpeed.Rows(0).Cells(i).Value.ToString & ", " & If(strSpeed = "", "NULL", strSpeed) & ")")
        Next

        UpdateDatabase(colSQL)

        Me.DialogResult = DialogResult
        Me.Close()
    End Sub
End Class
