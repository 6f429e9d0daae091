' Puts a swimmer or team into an empty lane of the program grid, writing to 記録DB and mirroring the
' result into the bound DataTables. The handler first checks whether the program has races other
' than レースID 1 and 2, and picks dlgAddMember1 or dlgAddMember2 from that. Both paths follow the
' same order. A lane renumbered from heat 0 is repaired first, then the lane's -100 placeholder
' record is deleted. A new or moved 記録DB record is written, and the grid row is filled and
' accepted. Last, the heat's 出場 count is bumped and views 0, 2, 9 and 10 are refreshed.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub btnAddMember_Click(sender As System.Object, e As System.EventArgs) Handles btnAddMember.Click
        ' Only an empty lane can take a member: 選手ID must be DBNull or -100. A -100 row is a
        ' placeholder record in 記録DB that is deleted once the dialog is confirmed.
        If dgvProgramRace.CurrentRow Is Nothing Then Exit Sub
        '選手に情報が入っている場合
        If dgvProgramRace.CurrentRow.Cells("選手ID").Value IsNot DBNull.Value AndAlso dgvProgramRace.CurrentRow.Cells("選手ID").Value <> -100 Then Exit Sub

        ' The dialog choice depends on whether this query yields Nothing. For example, a program
        ' whose 競技DB rows all have レースID 1 or 2 goes to dlgAddMember1.
        Dim checkd = GetValuefromSQL("SELECT プログラムNO FROM 競技DB WHERE プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND レースID NOT IN (1, 2)")
        If checkd Is Nothing Then
            ' The dialog gets the selected program, heat and lane, so the choices it offers can
            ' depend on them.
            Dim f As New dlgAddMember1(dgvProgramRace.CurrentRow.Cells("プログラムNO").Value, dgvProgramRace.CurrentRow.Cells("組").Value, dgvProgramRace.CurrentRow.Cells("レーン").Value)
            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                '削除した組の対応
                If dgvProgramRace.CurrentRow.Cells("組").Value = 0 Then
                    '使用していない組の削除
                    UpdateDatabase("DELETE FROM 記録DB WHERE プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 組 = 0")
                    ' Heat-0 rows are renumbered to heat 1 only in the grid's table; their heat-0
                    ' rows in 記録DB were just deleted. For example, program 5 heat 0 becomes
                    ' program 5 heat 1.
                    Dim datarows() As DataRow = DirectCast(DirectCast(dgvProgramRace.DataSource, BindingSource).DataSource, DataTable).Select("プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 組 = " & dgvProgramRace.CurrentRow.Cells("組").Value)
                    For Each row As DataRow In datarows
                        row("組") = 1
                    Next
                    'display
                    Dim temp = dgvProgramRace.CurrentCell
                    ' Adds a set row for the new heat 1 with 0 as its third value, so the 出場
                    ' lookup at the end of the handler finds a row for this heat.
                    Dim dt As DataTable = DirectCast(DirectCast(dgvProgramSet.DataSource, BindingSource).DataSource, DataTable)
                    dt.Rows.Add(New Object() {datarows(0)("プログラムNO"), datarows(0)("組"), 0})
                    ' dgvProgramEvent is bound straight to a DataTable, not through a
                    ' BindingSource, so no second cast is needed here.
                    dt = dgvProgramEvent.DataSource
                    datarows = dt.Select("プログラムNO = " & datarows(0)("プログラムNO"))
                    datarows(0)("組数") = 1
                    ' Puts the saved cell back, so that CurrentRow, read throughout the rest of
                    ' the handler, still points at the chosen lane.
                    dgvProgramRace.CurrentCell = temp
                End If
                '選手の追加
                UpdateDatabase("DELETE FROM 記録DB WHERE プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 組 = " & dgvProgramRace.CurrentRow.Cells("組").Value & " AND レーン = " & dgvProgramRace.CurrentRow.Cells("レーン").Value & " AND 選手ID = " & -100)
                ' The table row is taken by the grid row's index, which assumes the grid shows the
                ' table rows in table order.
                Dim dr As DataRow = DirectCast(DirectCast(dgvProgramRace.DataSource, BindingSource).DataSource, DataTable).Rows(dgvProgramRace.CurrentRow.Index)

                ' The converted entry text is put into SQL as is and later parsed with
                ' Single.Parse, so it has to be numeric text.
                Dim entry = GetDatabaseValue(f.txtEntry.Text, "エントリー", True).ToString()

                ' 団体 of the program's first matching competition decides between the team path and
                ' the individual path.
                Dim t As Boolean = GetValuefromSQL("SELECT 団体 FROM ((競技DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST ON ST.泳法ID = S.泳法ID) WHERE プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value)

                If t Then
                    Dim group As String = f.cmbGroup.SelectedValue.ToString
                    Dim eventstr As String = f.cmbEvent.SelectedValue.ToString

                    'この競技に一致するクラスマスタを取り出す
                    Dim dr1 As DataRow() = DirectCast(DirectCast(f.cmbEvent.DataSource, BindingSource).DataSource, DataTable).Select("記録ID = " & eventstr)
                    ' For example, クラスID 3 gives "= 3". A null class gives "= " and is turned into
                    ' "IS NULL", so the record lookups below stay valid SQL.
                    Dim sClass As String = "= " & dr1(0).Item("クラスID").ToString
                    If sClass = "= " Then sClass = "IS NULL"

                    ' Built now but run after the row is filled. It moves the chosen existing team
                    ' record into this program, heat and lane, and makes it its own parent.
                    Dim updateStr As String = "UPDATE 記録DB SET プログラムNO = " & dr("プログラムNO") & ", 組 = " & dr("組") & ", レーン = " & dr("レーン") & ", 親記録ID = " & eventstr & " WHERE 記録ID = " & eventstr
                    ' For a team entry, 選手ID holds the affiliation ID chosen in cmbGroup, and the
                    ' displayed name is that group's text.
                    dr("記録ID") = CInt(eventstr) : dr("選手ID") = CInt(group) : dr("氏名") = f.cmbGroup.Text
                    dr("性別ID") = dr1(0)("性別ID") : dr("性別") = dr1(0)("性別")
                    dr("クラスID") = dr1(0)("クラスID") : dr("クラス") = dr1(0)("クラス")
                    dr("種目") = dr1(0)("種目") : dr("競技ID") = dr1(0)("競技ID") : dr("団体") = True
                    dr("プログラムNO2") = GetValuefromSQL("SELECT プログラムNO FROM 競技DB WHERE 競技ID = " & dr1(0)("競技ID"))
                    dr("特別資格") = dr1(0)("特別資格") : dr("備考") = dr1(0)("備考")
                    ' Looks up the meet record for this event, gender and class. If there is none,
                    ' 無効 and 大会記録 keep whatever the row held.
                    Dim tb As DataTable = GetTableFromSQL("SELECT * FROM 大会記録DB WHERE 種目ID = " & dr1(0)("種目ID").ToString & " AND 性別ID = " & dr1(0)("性別ID") & " AND クラスID " & sClass)
                    If tb.Rows.Count > 0 Then
                        dr("無効") = tb.Rows(0)("無効") : dr("大会記録") = tb.Rows(0)("記録")
                    End If

                    UpdateDatabase(updateStr)
                Else
                    Dim member As String = f.cmbMember.SelectedValue.ToString
                    Dim strDistance As String = GetValuefromSQL("SELECT 距離 FROM 種目マスタ S LEFT JOIN 距離マスタ D ON D.距離ID = S.距離ID WHERE 種目ID = " & f.cmbStyle.SelectedValue.ToString)

                    'この選手のクラスを取り出す
                    Dim dr1 As DataRow() = DirectCast(DirectCast(f.cmbMember.DataSource, BindingSource).DataSource, DataTable).Select("選手ID = " & member)
                    Dim sClass As String = "= " & dr1(0).Item("クラスID").ToString
                    If sClass = "= " Then sClass = "IS NULL"
                    ' A special qualification other than empty or "OP" replaces the class used for
                    ' lookups with the individual class of that name. Quotes are doubled inside
                    ' the literal. For example, "OP" keeps the member's own class.
                    If dr1(0)("特別資格").ToString <> "" AndAlso dr1(0)("特別資格").ToString <> "OP" Then sClass = "= " & GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE 団体 = FALSE AND クラス = '" & dr1(0)("特別資格").ToString.Replace("'", "''") & "'")

                    ' Takes the first competition, by レースID, for which this member already has a
                    ' record of the chosen style and gender.
                    Dim competitionID As String = GetValuefromSQL("SELECT E.競技ID FROM 記録DB R LEFT JOIN 競技DB E ON E.競技ID = R.競技ID WHERE 選手ID = " & member & " AND 種目ID = " & f.cmbStyle.SelectedValue.ToString & " AND 性別ID = " & dr1(0)("性別ID").ToString & " ORDER BY レースID").ToString
                    ' Removes the member's earlier records in that competition so the new lane
                    ' record is the member's only one there.
                    UpdateDatabase("DELETE FROM 記録DB WHERE 選手ID = " & member & " AND 競技ID = " & competitionID) '前のデータを削除

                    Dim strInsert As String = "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) VALUES (" & member & ", " & competitionID & ", " & strDistance & ", "
                    strInsert &= entry & ", NULL, " & dr("プログラムNO") & ", " & dr("組") & ", " & dr("レーン") & ")"
                    ' The identity returned by the insert becomes the row's 記録ID, which the next
                    ' update uses to make the record its own parent.
                    dr("記録ID") = InsertAndGetIdentity(strInsert)
                    UpdateDatabase("UPDATE 記録DB SET 親記録ID = 記録ID WHERE 記録ID = " & dr("記録ID"))

                    dr("選手ID") = CInt(member) : dr("氏名") = dr1(0)("氏名") : dr("ﾌﾘｶﾞﾅ") = dr1(0)("ﾌﾘｶﾞﾅ")
                    dr("性別ID") = dr1(0)("性別ID") : dr("性別") = dr1(0)("性別")
                    dr("年齢") = dr1(0)("年齢") : dr("学年ID") = dr1(0)("学年ID") : dr("学年") = dr1(0)("学年")
                    ' クラスID keeps the member's own class, but the displayed クラス comes from sClass.
                    ' It can therefore show the special-qualification class.
                    dr("クラスID") = dr1(0)("クラスID") : dr("クラス") = GetValuefromSQL("SELECT クラス FROM クラスマスタ WHERE クラスID " & sClass)
                    dr("種目") = f.cmbStyle.Text : dr("競技ID") = competitionID : dr("プログラムNO2") = GetValuefromSQL("SELECT プログラムNO FROM 競技DB WHERE 競技ID = " & competitionID)
                    dr("特別資格") = dr1(0)("特別資格") : dr("備考") = dr1(0)("備考")
                    Dim tb As DataTable = GetTableFromSQL("SELECT * FROM 大会記録DB WHERE 種目ID = " & f.cmbStyle.SelectedValue.ToString & " AND 性別ID = " & dr1(0)("性別ID") & " AND クラスID " & sClass)
                    If tb.Rows.Count > 0 Then
                        dr("無効") = tb.Rows(0)("無効") : dr("大会記録") = tb.Rows(0)("記録")
                    End If
                End If

                ' Shared by both paths. The individual path also takes 所属 from cmbGroup.
                dr("所属ID") = f.cmbGroup.SelectedValue : dr("所属") = f.cmbGroup.Text
                dr("エントリー") = Single.Parse(entry) : dr("実泳種目ID") = f.cmbStyle.SelectedValue

                ' Marks the edited row as unchanged, since the database was already written
                ' directly and these values only mirror it.
                dr.AcceptChanges()

                ' Re-checks the changed row by its grid index after its values are in place.
                CheckProgramError(dgvProgramRace.CurrentRow.Index)
                Dim dt1 As DataTable = DirectCast(dgvProgramSet.DataSource, BindingSource).DataSource
                Dim datarows1() As DataRow = dt1.Select("プログラムNO = " & dr("プログラムNO") & " AND 組 = " & dr("組"))
                ' Counts the new entrant in this heat's set row. For a heat that was 0, this is
                ' the row added above.
                datarows1(0)("出場") += 1

                ' Redraws the other views that depend on the changed program data.
                ResetView0()
                ResetView2()
                ResetView9()
                ResetView10()
            End If

        Else
            'プログラムが使われている場合
            Dim f As New dlgAddMember2(dgvProgramRace.CurrentRow.Cells("プログラムNO").Value, dgvProgramRace.CurrentRow.Cells("組").Value, dgvProgramRace.CurrentRow.Cells("レーン").Value)
            ' Same flow as the first dialog, but here the member comes from an earlier round's
            ' record.
            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                '削除した組の対応
                If dgvProgramRace.CurrentRow.Cells("組").Value = 0 Then
                    '使用していない組の削除
                    UpdateDatabase("DELETE FROM 記録DB WHERE プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 組 = 0")
                    ' Same heat-0 repair as in the first branch, because the lane may sit in a
                    ' heat that was numbered 0.
                    Dim datarows() As DataRow = DirectCast(DirectCast(dgvProgramRace.DataSource, BindingSource).DataSource, DataTable).Select("プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 組 = " & dgvProgramRace.CurrentRow.Cells("組").Value)
                    For Each row As DataRow In datarows
                        row("組") = 1
                    Next
                    'display
                    Dim temp = dgvProgramRace.CurrentCell
                    Dim dt As DataTable = DirectCast(DirectCast(dgvProgramSet.DataSource, BindingSource).DataSource, DataTable)
                    dt.Rows.Add(New Object() {datarows(0)("プログラムNO"), datarows(0)("組"), 0})
                    dt = dgvProgramEvent.DataSource
                    datarows = dt.Select("プログラムNO = " & datarows(0)("プログラムNO"))
                    datarows(0)("組数") = 1
                    dgvProgramRace.CurrentCell = temp
                End If
                '選手の追加
                UpdateDatabase("DELETE FROM 記録DB WHERE プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " AND 組 = " & dgvProgramRace.CurrentRow.Cells("組").Value & " AND レーン = " & dgvProgramRace.CurrentRow.Cells("レーン").Value & " AND 選手ID = " & -100)
                Dim dr As DataRow = DirectCast(DirectCast(dgvProgramRace.DataSource, BindingSource).DataSource, DataTable).Rows(dgvProgramRace.CurrentRow.Index)

                Dim entry As String = GetDatabaseValue(f.txtEntry.Text, "エントリー", True).ToString
                ' The dialog's selection is the source competition. The query below swaps it for
                ' the later-round competition in this program.
                Dim competitionID As String = f.cmbEvent.SelectedValue.ToString

                Dim sql As String = "SELECT E.競技ID FROM 競技DB E INNER JOIN (SELECT * FROM 競技DB WHERE 競技ID = " & competitionID & ") EE "
                ' NULL classes are compared as empty strings, so two class-less competitions
                ' match. For example, source 競技ID 10 with レースID 1 and a same-style, same-gender
                ' competition 12 with レースID 3 in this program give 12, the lowest such レースID.
                sql &= "ON E.種目ID = EE.種目ID AND E.性別ID = EE.性別ID AND IIF(ISNULL(E.クラスID), '', E.クラスID) = IIF(ISNULL(EE.クラスID), '', EE.クラスID) AND E.レースID > EE.レースID WHERE E.プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value & " ORDER BY E.レースID"
                competitionID = GetValuefromSQL(sql)

                Dim t As Boolean = GetValuefromSQL("SELECT 団体 FROM ((競技DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 泳法マスタ ST ON ST.泳法ID = S.泳法ID) WHERE プログラムNO = " & dgvProgramRace.CurrentRow.Cells("プログラムNO").Value)

                If t Then
                    ' Reads the source competition's style, gender and class from the dialog's
                    ' event list, not from the later-round competition.
                    Dim dr1 As DataRow() = DirectCast(DirectCast(f.cmbEvent.DataSource, BindingSource).DataSource, DataTable).Select("競技ID = " & f.cmbEvent.SelectedValue.ToString)
                    Dim str_style As String = dr1(0)("種目ID").ToString
                    Dim str_gender As String = dr1(0)("性別ID").ToString
                    Dim str_class As String = "= " & dr1(0)("クラスID").ToString
                    If dr1(0)("クラスID").ToString = "" Then str_class = "IS NULL"
                    Dim str_classid = dr1(0)("クラスID")

                    Dim member As String = f.cmbMember.SelectedValue.ToString
                    ' dr1 now holds the source record row chosen in cmbMember, keyed by 記録ID.
                    dr1 = DirectCast(DirectCast(f.cmbMember.DataSource, BindingSource).DataSource, DataTable).Select("記録ID = " & member)

                    ' Only rows already loaded in the grid's table are checked for the same
                    ' swimmer in the target competition.
                    Dim tDr As DataRow() = DirectCast(DirectCast(dgvProgramRace.DataSource, BindingSource).DataSource, DataTable).Select("競技ID = " & competitionID & " AND 選手ID = " & dr1(0)("選手ID"))
                    If tDr.Length <> 0 Then
                        MessageBox.Show("指定した選手は既にエントリーがあります。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
                    End If

                    sql = "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) "
                    ' Copies 選手ID and 距離 from the source record, puts its 記録 into the new record's
                    ' エントリー column, and leaves 記録 NULL.
                    sql &= "SELECT 選手ID, " & competitionID & ", 距離, 記録, NULL, " & dr("プログラムNO") & ", " & dr("組") & ", " & dr("レーン") & " FROM 記録DB WHERE 記録ID = " & member
                    dr("記録ID") = InsertAndGetIdentity(sql)
                    '元の選手のデータを見えないようにする
                    UpdateDatabase("UPDATE 記録DB SET 親記録ID = 記録ID WHERE 記録ID = " & dr("記録ID"))

                    ' For a team record, the displayed name is the team's 所属.
                    dr("選手ID") = dr1(0)("選手ID") : dr("氏名") = dr1(0)("所属")
                    ' Gender, class and style names are read from the master tables by the source
                    ' competition's IDs.
                    dr("性別ID") = str_gender : dr("性別") = GetValuefromSQL("SELECT 性別 FROM 性別マスタ WHERE 性別ID = " & str_gender)
                    dr("クラスID") = str_classid : dr("クラス") = GetValuefromSQL("SELECT クラス FROM クラスマスタ WHERE クラスID " & str_class)
                    dr("種目") = GetValuefromSQL("SELECT 種目 FROM 種目マスタ WHERE 種目ID = " & str_style)
                    dr("競技ID") = competitionID : dr("プログラムNO2") = GetValuefromSQL("SELECT プログラムNO FROM 競技DB WHERE 競技ID = " & competitionID)
                    dr("特別資格") = dr1(0)("特別資格") : dr("備考") = dr1(0)("備考")

                    ' Meet record lookup uses the source competition's style, gender and class
                    ' clause.
                    Dim tb As DataTable = GetTableFromSQL("SELECT * FROM 大会記録DB WHERE 種目ID = " & str_style & " AND 性別ID = " & str_gender & " AND クラスID " & str_class)
                    If tb.Rows.Count > 0 Then
                        dr("無効") = tb.Rows(0)("無効") : dr("大会記録") = tb.Rows(0)("記録")
                    End If

                    dr("所属ID") = dr1(0)("所属ID") : dr("所属") = dr1(0)("所属")
                    ' The row's エントリー comes from the dialog text, while the database record took
                    ' the source 記録.
                    dr("エントリー") = Single.Parse(entry) : dr("実泳種目ID") = str_style
                Else
                    ' Individual path: same source-competition lookup as the team path above it.
                    Dim dr1 As DataRow() = DirectCast(DirectCast(f.cmbEvent.DataSource, BindingSource).DataSource, DataTable).Select("競技ID = " & f.cmbEvent.SelectedValue.ToString)
                    Dim str_style As String = dr1(0)("種目ID").ToString
                    Dim str_gender As String = dr1(0)("性別ID").ToString
                    Dim str_class As String = "= " & dr1(0)("クラスID").ToString
                    If dr1(0)("クラスID").ToString = "" Then str_class = "IS NULL"

                    Dim member As String = f.cmbMember.SelectedValue.ToString
                    ' Replaces dr1 with the source record row for the chosen member.
                    dr1 = DirectCast(DirectCast(f.cmbMember.DataSource, BindingSource).DataSource, DataTable).Select("記録ID = " & member)

                    ' Stops here if the swimmer already has a row in the target competition.
                    Dim tDr As DataRow() = DirectCast(DirectCast(dgvProgramRace.DataSource, BindingSource).DataSource, DataTable).Select("競技ID = " & competitionID & " AND 選手ID = " & dr1(0)("選手ID"))
                    If tDr.Length <> 0 Then
                        MessageBox.Show("指定した選手は既にエントリーがあります。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
                    End If

                    sql = "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) "
                    ' Same copy-insert as the team path, keyed by the source 記録ID.
                    sql &= "SELECT 選手ID, " & competitionID & ", 距離, 記録, NULL, " & dr("プログラムNO") & ", " & dr("組") & ", " & dr("レーン") & " FROM 記録DB WHERE 記録ID = " & member
                    dr("記録ID") = InsertAndGetIdentity(sql)
                    '元の選手のデータを見えないようにする
                    UpdateDatabase("UPDATE 記録DB SET 親記録ID = 記録ID WHERE 記録ID = " & dr("記録ID"))

                    dr("選手ID") = dr1(0)("選手ID") : dr("氏名") = dr1(0)("氏名") : dr("ﾌﾘｶﾞﾅ") = dr1(0)("ﾌﾘｶﾞﾅ")
                    dr("性別ID") = str_gender : dr("性別") = GetValuefromSQL("SELECT 性別 FROM 性別マスタ WHERE 性別ID = " & str_gender)
                    ' 学年 is looked up from the master by the source row's 学年ID, not copied as
                    ' text.
                    dr("年齢") = dr1(0)("年齢") : dr("学年ID") = dr1(0)("学年ID") : dr("学年") = GetValuefromSQL("SELECT 学年 FROM 学年マスタ WHERE 学年ID = " & dr1(0)("学年ID"))
                    ' クラスID comes from the member's source row, but the shown クラス uses the
                    ' competition's class clause.
                    dr("クラスID") = dr1(0)("クラスID") : dr("クラス") = GetValuefromSQL("SELECT クラス FROM クラスマスタ WHERE クラスID " & str_class)
                    dr("種目") = GetValuefromSQL("SELECT 種目 FROM 種目マスタ WHERE 種目ID = " & str_style)
                    dr("競技ID") = competitionID : dr("プログラムNO2") = GetValuefromSQL("SELECT プログラムNO FROM 競技DB WHERE 競技ID = " & competitionID)
                    dr("特別資格") = dr1(0)("特別資格") : dr("備考") = dr1(0)("備考")

                    ' Meet record lookup for the individual entry, by the competition's style,
                    ' gender and class.
                    Dim tb As DataTable = GetTableFromSQL("SELECT * FROM 大会記録DB WHERE 種目ID = " & str_style & " AND 性別ID = " & str_gender & " AND クラスID " & str_class)
                    If tb.Rows.Count > 0 Then
                        dr("無効") = tb.Rows(0)("無効") : dr("大会記録") = tb.Rows(0)("記録")
                    End If

                    dr("所属ID") = dr1(0)("所属ID") : dr("所属") = dr1(0)("所属")
                    dr("エントリー") = Single.Parse(entry) : dr("実泳種目ID") = str_style
                End If
                ' Both paths of this branch reach here, unless the duplicate check stopped the
                ' handler.
                dr.AcceptChanges()

                ' Re-checks the changed row, as in the first branch.
                CheckProgramError(dgvProgramRace.CurrentRow.Index)

                Dim dt1 As DataTable = DirectCast(dgvProgramSet.DataSource, BindingSource).DataSource
                Dim datarows1() As DataRow = dt1.Select("プログラムNO = " & dr("プログラムNO") & " AND 組 = " & dr("組"))
                ' Adds one entrant to this heat's set row.
                datarows1(0)("出場") += 1

                ' Refreshes the dependent views, as in the first branch.
                ResetView0()
                ResetView2()
                ResetView9()
                ResetView10()
            End If
        End If
    End Sub

End Class
