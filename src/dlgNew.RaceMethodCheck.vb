' Validates the individual and team race grids of the new-program dialog and returns False when
' the caller should stop. The checks run in stages. Held events that have no matching grid entry
' only raise an OK/Cancel warning. Grid rows that are not held events, classes not allowed for an
' event, program numbers shared by individual and team rows, and duplicated entries each show an
' error and return False at once. The held-event stage reads the grid rows, while the
' program-number and duplicate stages read the DataTables bound to the two grids.
Partial Public Class dlgNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the stages in order and stops at the first one that fails. Only the first stage lets
    ''' the user choose to continue.
    ''' </summary>
    Private Function CheckData4() As Boolean
        Dim ErrorMessage As String
        Dim dtb As DataTable
        Dim dtb_ As DataTable

        ' When _Enabled is off, every check is skipped and the data is accepted as it is.
        If Not _Enabled Then
            Return True
        End If

        ' Both grids must be bound to DataTables. dtb holds the individual rows and dtb_ the team
        ' rows, and both are read again in the later program-number and duplicate stages.
        dtb = CType(dgvRace2Individual.DataSource, DataTable)
        dtb_ = CType(dgvRace2Team.DataSource, DataTable)

        ErrorMessage = ""

        Dim dtbEventUsed As DataTable

        ' Held individual events (団体 = FALSE), each with a sex ID, a race ID and a comma-separated
        ' class list.
        Dim selectEventUsed As String = "SELECT S.種目ID, S.種目, E.性別ID, E.レースID, E.クラス FROM ((開催種目DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 泳法マスタ SW ON SW.泳法ID = S.泳法ID) WHERE 団体 = FALSE ORDER BY 開催種目ID"
        dtbEventUsed = GetTableFromSQL(selectEventUsed)

        Dim dtbClass As DataTable = GetTableFromSQL("SELECT * FROM クラスマスタ WHERE 団体 = FALSE ORDER BY クラスID")

        ' With no individual classes defined, a placeholder class 0 with an empty name is added so
        ' the name lookup for class "0" below still finds a row.
        If dtbClass.Rows.Count = 0 Then
            dtbClass.Rows.Add(0, "", False)
        End If

        For Each dr As DataRow In dtbEventUsed.Rows
            ' 性別ID and レースID are 1-based indexes into listSex and listRace. One entry can name
            ' several values joined by "・", and each value must be covered separately, so one held
            ' event expands into sex × race × class combinations.
            For Each drSex In listSex(dr("性別ID") - 1).ToString.Split("・")
                For Each drRace In listRace(dr("レースID") - 1).ToString.Split("・")
                    ' An empty class list stands for class "0", which matches a grid column named
                    ' "0".
                    For Each drClass In dr("クラス").ToString.Split(",")
                        If drClass = "" Then
                            drClass = "0"
                        End If

                        ' Only class columns present in the grid are checked. A combination is
                        ' missing when no row has that event, sex and race with a value in that
                        ' class column; for example, event 5 held for classes "1,2" with only
                        ' column "1" filled adds one line naming class 2.
                        If dtb.Columns.Contains(drClass) Then
                            If (dtb.Select("種目ID = " & dr("種目ID") & " AND 性別 = '" & drSex & "' AND レース = '" & drRace & "' AND [" & drClass & "] IS NOT NULL")).Length = 0 Then
                                ErrorMessage &= dr("種目") & " " & drSex & " " & drRace & " " & dtbClass.Select("クラスID = " & drClass)(0)("クラス") & vbNewLine
                            End If
                        End If
                    Next
                Next
            Next
        Next

        ' Repeats the coverage check for team events, using the team grid's table and the team
        ' class master.
        selectEventUsed = "SELECT S.種目ID, S.種目, E.性別ID, E.レースID, E.クラス FROM ((開催種目DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 泳法マスタ SW ON SW.泳法ID = S.泳法ID) WHERE 団体 = TRUE ORDER BY 開催種目ID"
        dtbEventUsed = GetTableFromSQL(selectEventUsed)

        dtbClass = GetTableFromSQL("SELECT * FROM クラスマスタ WHERE 団体 = TRUE ORDER BY クラスID")

        ' Same placeholder as for individual classes, so a class "0" lookup on team events still
        ' finds a row.
        If dtbClass.Rows.Count = 0 Then
            dtbClass.Rows.Add(0, "", True)
        End If

        For Each dr As DataRow In dtbEventUsed.Rows
            For Each drSex In listSex(dr("性別ID") - 1).ToString.Split("・")
                For Each drRace In listRace(dr("レースID") - 1).ToString.Split("・")
                    For Each drClass In dr("クラス").ToString.Split(",")
                        If drClass = "" Then
                            drClass = "0"
                        End If

                        If dtb_.Columns.Contains(drClass) Then
                            If (dtb_.Select("種目ID = " & dr("種目ID") & " AND 性別 = '" & drSex & "' AND レース = '" & drRace & "' AND [" & drClass & "] IS NOT NULL")).Length = 0 Then
                                ErrorMessage &= dr("種目") & " " & drSex & " " & drRace & " " & dtbClass.Select("クラスID = " & drClass)(0)("クラス") & vbNewLine
                            End If
                        End If
                    Next
                Next
            Next
        Next

        ' Missing combinations only warn: OK goes on to the remaining stages, and Cancel returns
        ' False.
        If ErrorMessage <> "" Then
            ErrorMessage = "以下の競技が設定されていません。" & vbNewLine &
                           "このまま処理を続けてよろしいですか？" & vbNewLine & vbNewLine &
                           ErrorMessage

            If MessageBox.Show(ErrorMessage, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                Return False
            End If
        End If

        ErrorMessage = ""

        ' Held events joined with the sex and race names used for new programs, so grid rows can
        ' be matched against them by name.
        Dim sSQL As String = "SELECT E.*, S.性別, R.レース FROM ((開催種目DB E LEFT JOIN 新規作成用性別マスタ S ON S.性別ID = E.性別ID) "
        sSQL &= "LEFT JOIN 新規作成用レースマスタ R ON R.レースID = E.レースID)"

        Dim dtbBase As DataTable = GetTableFromSQL(sSQL)

        Dim dr_() As DataRow

        For Each dgv As DataGridViewRow In dgvRace2Individual.Rows
            If dgv.IsNewRow Then
                Continue For
            End If

            ' Sex and race are matched with LIKE '%…%', so a grid value contained in a longer held
            ' name still matches. No match means the row is not a held event.
            dr_ = dtbBase.Select("種目ID = " & dgv.Cells("種目ID").Value & " AND 性別 LIKE '%" & dgv.Cells("性別").Value & "%' AND レース LIKE '%" & dgv.Cells("レース").Value & "%'")

            If dr_.Count = 0 Then
                ErrorMessage &= dgv.Index + 1 & " " & dgv.Cells("種目").Value & vbNewLine
            Else
                ' Only the first matched held event is used. An empty class list there allows any
                ' class, so the class columns are not checked.
                If dr_(0)("クラス").ToString <> "" Then
                    For Each dgvc As DataGridViewColumn In dgvRace2Individual.Columns
                        ' Class columns are the ones whose names are integers; cells holding
                        ' DBNull are ignored.
                        If Not IsInteger(dgvc.Name) OrElse dgv.Cells(dgvc.Name).Value Is DBNull.Value Then
                            Continue For
                        End If

                        ' A filled class column whose name is not in the held event's class list
                        ' is reported by its header text.
                        If Not dr_(0)("クラス").ToString.Split(",").Contains(dgvc.Name) Then
                            ErrorMessage &= dgv.Index + 1 & " " & dgv.Cells("種目").Value & " " & dgv.Cells("性別").FormattedValue & " " & dgv.Cells("レース").FormattedValue & " " & dgvc.HeaderText & vbNewLine
                        End If
                    Next

                End If
            End If
        Next

        ' Same held-event and class check for team rows.
        For Each dgv As DataGridViewRow In dgvRace2Team.Rows
            If dgv.IsNewRow Then
                Continue For
            End If

            dr_ = dtbBase.Select("種目ID = " & dgv.Cells("種目ID").Value & " AND 性別 LIKE '%" & dgv.Cells("性別").Value & "%' AND レース LIKE '%" & dgv.Cells("レース").Value & "%'")

            If dr_.Count = 0 Then
                ErrorMessage &= dgv.Index + 1 & " " & dgv.Cells("種目").Value & vbNewLine
            Else
                If dr_(0)("クラス").ToString <> "" Then
                    For Each dgvc As DataGridViewColumn In dgvRace2Team.Columns
                        If Not IsInteger(dgvc.Name) OrElse dgv.Cells(dgvc.Name).Value Is DBNull.Value Then
                            Continue For
                        End If

                        If Not dr_(0)("クラス").ToString.Split(",").Contains(dgvc.Name) Then
                            ErrorMessage &= dgv.Index + 1 & " " & dgv.Cells("種目").Value & " " & dgv.Cells("性別").FormattedValue & " " & dgv.Cells("レース").FormattedValue & " " & dgvc.HeaderText & vbNewLine
                        End If
                    Next

                End If
            End If
        Next

        ' Unlike the first warning, these errors cannot be overridden.
        If ErrorMessage <> "" Then
            MessageBox.Show("開催種目でない競技が含まれています。" & vbNewLine & vbNewLine & ErrorMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return False
        End If

        ' Deleted rows are skipped because their field values cannot be read. The first program
        ' number found in both an individual and a team row is reported, and the check stops
        ' there.
        For Each dr As DataRow In dtb.Rows
            If dr.RowState = DataRowState.Deleted Then
                Continue For
            End If

            For Each dr_In As DataRow In dtb_.Rows
                If dr_In.RowState = DataRowState.Deleted Then
                    Continue For
                End If

                If dr("プログラムNO") = dr_In("プログラムNO") Then
                    ErrorMessage = dr("プログラムNO") & " " & dr("種目") & " " & dr("性別") & " " & dr("レース") & vbNewLine
                    ErrorMessage &= dr_In("プログラムNO") & " " & dr_In("種目") & " " & dr_In("性別") & " " & dr_In("レース") & vbNewLine

                    MessageBox.Show("個人競技と団体競技を同一No.にすることはできません。" & vbNewLine & vbNewLine & ErrorMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If
            Next
        Next

        ' Duplicate check on individual rows; only the first clash found is shown.
        For Each dr As DataRow In dtb.Rows
            If dr.RowState = DataRowState.Deleted Then
                Continue For
            End If

            Dim drs() As DataRow

            ' Eight columns means the table has only the fixed columns plus the single class
            ' column "0". In that case rows clash whenever their event, sex and race IDs all
            ' match; the array literal only supplies that count.
            If dtb.Columns.Count = {"プログラムNO", "種目ID", "種目", "性別ID", "性別", "レースID", "レース", "0"}.Length Then
                drs = dtb.Select("種目ID = " & dr("種目ID") & " AND 性別ID = " & dr("性別ID") & " AND レースID = " & dr("レースID"))

                If drs.Length > 1 Then
                    ErrorMessage = ""

                    For Each drDup As DataRow In drs
                        ' The row's position in the table plus one is the number shown to the
                        ' user.
                        Dim idx As Integer = dtb.Rows.IndexOf(drDup)
                        ErrorMessage &= (idx + 1) & " " & drDup("種目") & " " & drDup("性別") & " " & drDup("レース") & vbNewLine
                    Next

                    MessageBox.Show("登録した競技が重複しています。" & vbNewLine & vbNewLine & ErrorMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If
            Else
                ' With several class columns, rows clash only when they share event, sex and race
                ' IDs and both have a value in the same class column. For example, two rows for
                ' event 3, sex 1, race 2 that fill columns "1" and "2" respectively pass, but two
                ' that both fill "1" fail.
                For Each dc As DataColumn In dtb.Columns
                    If Not IsInteger(dc.ColumnName) Then
                        Continue For
                    End If

                    drs = dtb.Select("種目ID = " & dr("種目ID") & " AND 性別ID = " & dr("性別ID") & " AND レースID = " & dr("レースID") & " AND ([" & dc.ColumnName & "] IS NOT NULL OR [" & dc.ColumnName & "] <> '')")

                    If drs.Length > 1 Then
                        ErrorMessage = ""

                        For Each drDup As DataRow In drs
                            Dim idx As Integer = dtb.Rows.IndexOf(drDup)
                            ErrorMessage &= (idx + 1) & " " & drDup("種目") & " " & drDup("性別") & " " & drDup("レース") & dc.Caption & vbNewLine
                        Next

                        MessageBox.Show("登録した競技が重複しています。" & vbNewLine & vbNewLine & ErrorMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Return False
                    End If
                Next
            End If
        Next

        ' The same duplicate rules applied to the team rows.
        For Each dr As DataRow In dtb_.Rows
            If dr.RowState = DataRowState.Deleted Then
                Continue For
            End If

            Dim drs() As DataRow

            If dtb_.Columns.Count = {"プログラムNO", "種目ID", "種目", "性別ID", "性別", "レースID", "レース", "0"}.Length Then
                drs = dtb_.Select("種目ID = " & dr("種目ID") & " AND 性別ID = " & dr("性別ID") & " AND レースID = " & dr("レースID"))

                If drs.Length > 1 Then
                    ErrorMessage = ""

                    For Each drDup As DataRow In drs
                        Dim idx As Integer = dtb_.Rows.IndexOf(drDup)
                        ErrorMessage &= (idx + 1) & " " & drDup("種目") & " " & drDup("性別") & " " & drDup("レース") & vbNewLine
                    Next

                    MessageBox.Show("登録した競技が重複しています。" & vbNewLine & vbNewLine & ErrorMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If
            Else
                For Each dc As DataColumn In dtb_.Columns
                    If Not IsInteger(dc.ColumnName) Then
                        Continue For
                    End If

                    drs = dtb_.Select("種目ID = " & dr("種目ID") & " AND 性別ID = " & dr("性別ID") & " AND レースID = " & dr("レースID") & " AND ([" & dc.ColumnName & "] IS NOT NULL OR [" & dc.ColumnName & "] <> '')")

                    If drs.Length > 1 Then
                        ErrorMessage = ""

                        For Each drDup As DataRow In drs
                            Dim idx As Integer = dtb_.Rows.IndexOf(drDup)
                            ErrorMessage &= (idx + 1) & " " & drDup("種目") & " " & drDup("性別") & " " & drDup("レース") & " " & dc.Caption & vbNewLine
                        Next

                        MessageBox.Show("登録した競技が重複しています。" & vbNewLine & vbNewLine & ErrorMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Return False
                    End If
                Next
            End If
        Next

        ' Reached only when every stage passed or the first stage's warning was accepted.
        Return True
    End Function

End Class
