' Event handlers for the main form's run and setup menu panels: exporting per-affiliation entry
' CSV files to the desktop, running processing dialogs (program creation, program ordering,
' ranking), copying entry times, clearing data, switching the scoreboard and full-screen displays,
' and opening setup dialogs. Most handlers share one shape: guard on a non-empty view list, an
' enabled msMenu and a successful Validate, then act, then call the ResetView routines and
' reselect a view in tscbSelectView. Backup names come back either in a dialog's Tag or from
' CreateBackup, and the values "" and "Error" suppress the restore hint in the final message.
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports Spire.Pdf
Imports System.ComponentModel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one individual CSV per affiliation row of dgvOrderGroup and, when the team pane is
    ''' shown, one team CSV per affiliation as well, writing them to the desktop after confirmation
    ''' and overwrite checks.
    ''' </summary>
    Private Sub btnEntryFile_Click(sender As Object, e As EventArgs) Handles btnEntryFile.Click

        ' The Items.Count test runs first so VIEW_LIST_INDEX is not looked up when the list is
        ' empty; the export only runs from the view mapped to index 0.
        If tscbSelectView.Items.Count = 0 OrElse VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) <> 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub

        ' Gives up only when there are no individual rows and there is also no usable team data,
        ' either because the team pane is collapsed or because its table is empty.
        If DirectCast(DirectCast(dgvOrderIndividual.DataSource, BindingSource).DataSource, DataTable).Rows.Count = 0 Then
            If scOrderView2.Panel2Collapsed = True OrElse DirectCast(DirectCast(dgvOrderTeam.DataSource, BindingSource).DataSource, DataTable).Rows.Count = 0 Then
                MessageBox.Show("エントリーファイルの対象が見つかりませんでした。", "エントリーファイル作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        '所属の数だけファイル名が必要
        Dim lstFileName As New List(Of String)

        ' Names are added per group in a fixed order: the individual file, then the team file if
        ' shown. With groups A and B and the team pane open, the list is A-individual, A-team,
        ' B-individual, B-team, which the index arithmetic in the write loop relies on.
        For Each rowGroup As DataGridViewRow In dgvOrderGroup.Rows
            ' The grid's new-row placeholder sits after the data rows, so skipping it keeps each
            ' data row's index equal to its group position in lstFileName.
            If rowGroup.IsNewRow Then Continue For


            '個人ファイル名
            lstFileName.Add(strFileCompName & " - エントリーファイル個人(" & rowGroup.Cells("所属").Value.ToString & ").csv")

            '団体ファイル名
            If scOrderView2.Panel2Collapsed = False Then
                lstFileName.Add(strFileCompName & " - エントリーファイル団体(" & rowGroup.Cells("所属").Value.ToString & ").csv")
            End If
        Next

        '作成するファイルをメッセージに表記
        Dim msg As String = "以下のファイルをエントリーファイルとしてデスクトップ上に作成します。" & vbNewLine

        For Each strFileName As String In lstFileName
            msg &= vbNewLine & strFileName
        Next

        If MessageBox.Show(msg, "エントリーファイル作成", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        'ファイルが既に存在する場合の処理
        For Each strFileName As String In lstFileName

            ' The first existing file triggers a single prompt for the whole set; after consent
            ' every listed file that exists is deleted and the scan stops, so the user is asked at
            ' most once.
            If IO.File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFileName) = True Then
                If MessageBox.Show("一部またはすべてのファイルが既に存在します。" & vbNewLine & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub

                '既存のファイルは削除
                For Each strFileNameDel As String In lstFileName
                    If IO.File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFileNameDel) = True Then
                        Try
                            ' A failed delete aborts the whole export before any file is written,
                            ' so no partial set is produced.
                            IO.File.Delete(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFileNameDel)
                        Catch ex As Exception
                            MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    End If
                Next

                Exit For
            End If

        Next

        ' Each data row writes its individual file and optionally its team file; the loop index
        ' doubles as the position into lstFileName.
        For intIndexGroup As Integer = 0 To dgvOrderGroup.Rows.Count - 1

            If dgvOrderGroup.Rows(intIndexGroup).IsNewRow = True Then Continue For
            Dim strOutput As String

            '---------
            '個人ファイル
            '---------
            '項目名を出力
            strOutput = "所属"

            ' The outer loop walks on-screen positions and the inner loop finds the column whose
            ' DisplayIndex equals that position, so CSV columns follow the order the user sees
            ' rather than the column collection order.
            For intIndexColumn As Integer = 0 To dgvOrderIndividual.Columns.Count - 1
                For intIndex2 As Integer = 0 To dgvOrderIndividual.Columns.Count - 1

                    'カラムのDisplayIndexの順に項目を出力（DisplayIndexは列の位置に等しい）
                    If intIndexColumn <> dgvOrderIndividual.Columns(intIndex2).DisplayIndex Then Continue For

                    '所属は含まない
                    If New String() {"氏名", "ﾌﾘｶﾞﾅ", "生年月日", "性別", "特別資格", "備考"}.Contains(dgvOrderIndividual.Columns(intIndex2).Name) = False _
                        AndAlso IsInteger(dgvOrderIndividual.Columns(intIndex2).Name) = False Then Continue For

                    ' strOutput already starts with the affiliation header, so every included
                    ' column is preceded by a comma.
                    If strOutput <> "" Then strOutput &= ","

                    strOutput &= EncloseDoubleQuotesIfNeed(dgvOrderIndividual.Columns(intIndex2).HeaderText)
                Next
            Next

            strOutput &= vbNewLine


            'データ部分
            Dim tblOrder As DataTable = DirectCast(dgvOrderIndividual.DataSource, BindingSource).DataSource
            ' The affiliation ID is concatenated unquoted into the filter expression, so it is
            ' matched as a numeric value against the 所属ID column.
            Dim lstOrder As DataRow() = tblOrder.Select("所属ID = " & dgvOrderGroup.Rows(intIndexGroup).Cells("所属ID").Value)

            For Each row As DataRow In lstOrder

                ' msg is reused here as the line buffer for one player, starting with the
                ' affiliation name as the first field.
                msg = dgvOrderGroup.Rows(intIndexGroup).Cells("所属").Value.ToString

                For intIndexColumn As Integer = 0 To dgvOrderIndividual.Columns.Count - 1
                    For intIndex2 As Integer = 0 To dgvOrderIndividual.Columns.Count - 1

                        'カラムのDisplayIndexの順に項目を出力（DisplayIndexは列の位置に等しい）
                        If intIndexColumn <> dgvOrderIndividual.Columns(intIndex2).DisplayIndex Then Continue For

                        '所属は含まない
                        If New String() {"氏名", "ﾌﾘｶﾞﾅ", "生年月日", "性別", "特別資格", "備考"}.Contains(dgvOrderIndividual.Columns(intIndex2).Name) = False _
                            AndAlso IsInteger(dgvOrderIndividual.Columns(intIndex2).Name) = False Then Continue For

                        If msg <> "" Then msg &= ","

                        ' Columns with integer names hold numeric values; non-null ones are parsed
                        ' as Single and reformatted. With comma grouping, 1234.5 becomes
                        ' "1,234.50" and 65.3 becomes "65.30". Nulls and all other columns fall
                        ' through to plain ToString.
                        If IsInteger(dgvOrderIndividual.Columns(intIndex2).Name) = True AndAlso row(dgvOrderIndividual.Columns(intIndex2).Name) IsNot DBNull.Value Then
                            msg &= EncloseDoubleQuotesIfNeed(Single.Parse(row(dgvOrderIndividual.Columns(intIndex2).Name)).ToString("#,#0,00.00"))
                        Else
                            msg &= EncloseDoubleQuotesIfNeed(row(dgvOrderIndividual.Columns(intIndex2).Name).ToString)
                        End If
                    Next
                Next

                strOutput &= msg & vbNewLine
            Next

            ' With the team pane collapsed the list holds one name per group, so group g uses
            ' index g; otherwise its individual file is at 2g. Group 1 with teams shown writes
            ' index 2.
            CsvExport(strOutput, System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & lstFileName(If(scOrderView2.Panel2Collapsed, intIndexGroup, intIndexGroup * 2)))


            '---------
            '団体ファイル
            '---------
            If scOrderView2.Panel2Collapsed = False Then

                '---------
                '団体ファイル（大会部）
                '---------
                '項目名を出力
                strOutput = "所属"

                ' Team headers follow the column collection order, not DisplayIndex: first the
                ' fixed columns and integer-named columns, then a second block of the
                ' integer-named columns with "VIEW" appended.
                For intIndexColumn As Integer = 0 To dgvOrderTeam.Columns.Count - 1

                    If New String() {"競技", "エントリー", "備考"}.Contains(dgvOrderTeam.Columns(intIndexColumn).Name) = False _
                        AndAlso IsInteger(dgvOrderTeam.Columns(intIndexColumn).Name) = False Then Continue For

                    If strOutput <> "" Then strOutput &= ","

                    strOutput &= EncloseDoubleQuotesIfNeed(dgvOrderTeam.Columns(intIndexColumn).HeaderText)
                Next

                '同名で"VIEW"を付与した項目を出力
                For intIndexColumn As Integer = 0 To dgvOrderTeam.Columns.Count - 1

                    If IsInteger(dgvOrderTeam.Columns(intIndexColumn).Name) = False Then Continue For

                    If strOutput <> "" Then strOutput &= ","

                    strOutput &= EncloseDoubleQuotesIfNeed(dgvOrderTeam.Columns(intIndexColumn).HeaderText & "VIEW")
                Next

                strOutput &= vbNewLine


                'データ部分
                tblOrder = DirectCast(dgvOrderTeam.DataSource, BindingSource).DataSource
                lstOrder = tblOrder.Select("所属ID = " & dgvOrderGroup.Rows(intIndexGroup).Cells("所属ID").Value)

                For Each row As DataRow In lstOrder

                    msg = dgvOrderGroup.Rows(intIndexGroup).Cells("所属").Value.ToString

                    ' The loop bound comes from the DataTable while the column tests read
                    ' dgvOrderTeam, so grid columns are expected to line up position by position
                    ' with the table's columns.
                    For intIndexColumn As Integer = 0 To tblOrder.Columns.Count - 1

                        If New String() {"競技", "エントリー", "備考"}.Contains(dgvOrderTeam.Columns(intIndexColumn).Name) = False _
                            AndAlso IsInteger(dgvOrderTeam.Columns(intIndexColumn).HeaderText.Replace("ID", "")) = False Then Continue For

                        If msg <> "" Then msg &= ","

                        If dgvOrderTeam.Columns(intIndexColumn).Name = "エントリー" Then
                            ' A null entry value skips the field after its comma has already been
                            ' added, leaving an empty field so later columns stay aligned.
                            If row(intIndexColumn) Is DBNull.Value Then Continue For
                            msg &= EncloseDoubleQuotesIfNeed(Single.Parse(row(intIndexColumn)).ToString("#,#0,00.00"))
                        ElseIf IsInteger(dgvOrderTeam.Columns(intIndexColumn).HeaderText.Replace("ID", "")) = True Then
                            ' An empty member cell likewise leaves an empty field. Otherwise the
                            ' cell holds a player ID, looked up in the individual table; the first
                            ' match supplies name, kana, birth date and sex joined with
                            ' underscores.
                            If row(intIndexColumn).ToString = "" Then Continue For
                            Dim tblOrderIndividual As DataTable = DirectCast(dgvOrderIndividual.DataSource, BindingSource).DataSource
                            Dim lstOrderIndividual As DataRow() = tblOrderIndividual.Select("選手ID = " & row(intIndexColumn))
                            msg &= EncloseDoubleQuotesIfNeed(lstOrderIndividual(0)("氏名") & "_" & lstOrderIndividual(0)("ﾌﾘｶﾞﾅ") & "_" & lstOrderIndividual(0)("生年月日") & "_" & lstOrderIndividual(0)("性別"))
                        Else
                            msg &= EncloseDoubleQuotesIfNeed(row(intIndexColumn).ToString)
                        End If
                    Next

                    ' The second pass emits one field per member column with just the player's
                    ' name, matching the "VIEW" header block.
                    For intIndexColumn As Integer = 0 To tblOrder.Columns.Count - 1

                        If IsInteger(dgvOrderTeam.Columns(intIndexColumn).HeaderText.Replace("ID", "")) = False Then Continue For

                        If msg <> "" Then msg &= ","

                        If row(intIndexColumn).ToString = "" Then Continue For

                        Dim tblOrderIndividual As DataTable = DirectCast(dgvOrderIndividual.DataSource, BindingSource).DataSource
                        Dim lstOrderIndividual As DataRow() = tblOrderIndividual.Select("選手ID = " & row(intIndexColumn))
                        msg &= EncloseDoubleQuotesIfNeed(lstOrderIndividual(0)("氏名"))
                    Next

                    strOutput &= msg & vbNewLine
                Next

                ' The team file for group g sits right after its individual file, at index 2g + 1.
                CsvExport(strOutput, System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & lstFileName(intIndexGroup * 2 + 1))
            End If

        Next

        MessageBox.Show("ファイルの作成に成功しました。", "エントリーファイル作成", MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' Refreshes button availability each time the run panel becomes visible; the scoreboard and
    ''' full-screen buttons additionally need a valid selection mapped to view index 1.
    ''' </summary>
    Private Sub pnlMenuExe_VisibleChanged(sender As Object, e As EventArgs) Handles pnlMenuExe.VisibleChanged
        If pnlMenuExe.Visible = False Then Exit Sub

        btnExeProgram.Enabled = tscbSelectView.Items.Count <> 0
		btnExeProgramOrder.Enabled = tscbSelectView.Items.Count <> 0
		btnExeRanking.Enabled = tscbSelectView.Items.Count <> 0
		btnExeCopyEntryTime.Enabled = tscbSelectView.Items.Count <> 0
		btnExeDeleteAllData.Enabled = tscbSelectView.Items.Count <> 0
		btnScoreboard.Enabled = tscbSelectView.Items.Count <> 0 AndAlso tscbSelectView.SelectedIndex <> -1 AndAlso VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 1
		btnFullScreen.Enabled = tscbSelectView.Items.Count <> 0 AndAlso tscbSelectView.SelectedIndex <> -1 AndAlso VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 1

        ' The caption reflects the current scoreboard state, so the button reads as the mode it
        ' will switch to.
        If pnlProgramScoreboard.Visible = True Then
            btnScoreboard.Text = "通常表示"
        Else
            btnScoreboard.Text = "電光掲示板"
        End If
    End Sub

    Private Sub btnExeProgram_Click(sender As Object, e As EventArgs) Handles btnExeProgram.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub


        ' The Using block disposes the dialog on every exit path, including the early Exit Sub
        ' after the success message.
        Using dlgExeProgram As New dlgExeProgram

        If dlgExeProgram.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The dialog may have changed the underlying data, so every view is rebuilt before
            ' navigating.
            ResetView1()
            ResetView2()
            ResetView3()
            ResetView4()
            ResetView5()
            ResetView6()
            ResetView7()
            ResetView8()
            ResetView9()
            ResetView10()

            ' Clearing the selection first forces a selection change even when the target view is
            ' already selected, so it reloads.
            tscbSelectView.SelectedIndex = -1
            tscbSelectView.SelectedIndex = VIEW_LIST_INDEX(1)

            Dim strComment As String = "プログラムの作成が完了しました。"
            ' The dialog passes back the backup name through Tag; "" means none was made and
            ' "Error" means it failed, and both skip the restore hint.
            If dlgExeProgram.Tag <> "" AndAlso dlgExeProgram.Tag <> "Error" Then
                strComment &= vbNewLine & vbNewLine & "操作完了前の状態をバックアップとして保存しました。" & vbNewLine
                strComment &= "「ファイルメニュー」－「バックアップ復元」より復元することができます。" & vbNewLine
                strComment &= dlgExeProgram.Tag
            End If

            MessageBox.Show(strComment, "プログラム作成", MessageBoxButtons.OK)
            Exit Sub
        End If
        End Using

    End Sub

    ''' <summary>
    ''' Same flow as program creation, but with the program ordering dialog and its own completion
    ''' message.
    ''' </summary>
    Private Sub btnExeProgramOrder_Click(sender As Object, e As EventArgs) Handles btnExeProgramOrder.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub


        Using dlgExeProgramOrder As New dlgExeProgramOrder

        If dlgExeProgramOrder.ShowDialog = Windows.Forms.DialogResult.OK Then

            ResetView1()
            ResetView2()
            ResetView3()
            ResetView4()
            ResetView5()
            ResetView6()
            ResetView7()
            ResetView8()
            ResetView9()
            ResetView10()

            tscbSelectView.SelectedIndex = -1
            tscbSelectView.SelectedIndex = VIEW_LIST_INDEX(1)

            Dim strComment As String = "プログラムの整理が完了しました。"
            If dlgExeProgramOrder.Tag <> "" AndAlso dlgExeProgramOrder.Tag <> "Error" Then
                strComment &= vbNewLine & vbNewLine & "操作完了前の状態をバックアップとして保存しました。" & vbNewLine
                strComment &= "「ファイルメニュー」－「バックアップ復元」より復元することができます。" & vbNewLine
                strComment &= dlgExeProgramOrder.Tag
            End If

            MessageBox.Show(strComment, "プログラム整理", MessageBoxButtons.OK)
            Exit Sub
        End If
        End Using

    End Sub

    ''' <summary>
    ''' Same flow as the program dialogs, then moves the ranking grid's cursor to the affected
    ''' event.
    ''' </summary>
    Private Sub btnExeRanking_Click(sender As Object, e As EventArgs) Handles btnExeRanking.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub

        Using dlgExeRanking As New dlgExeRanking

        If dlgExeRanking.ShowDialog = Windows.Forms.DialogResult.OK Then

            ResetView1()
            ResetView2()
            ResetView3()
            ResetView4()
            ResetView5()
            ResetView6()
            ResetView7()
            ResetView8()
            ResetView9()
            ResetView10()

            tscbSelectView.SelectedIndex = -1
            tscbSelectView.SelectedIndex = VIEW_LIST_INDEX(2)

            'カーソルを最上部に移動
            If dlgExeRanking.chkAll.Checked = True Then
                ' When all events were processed the cursor goes to the first row; otherwise it
                ' goes to the row whose program number equals the one chosen in the dialog, if
                ' such a row exists.
                dgvRankingEvent.CurrentCell = dgvRankingEvent.Rows(0).Cells("プログラム")
            Else
                For Each row As DataGridViewRow In dgvRankingEvent.Rows
                    If row.Cells("プログラムNO").Value = dlgExeRanking.cmbExeRanking.SelectedValue Then
                        dgvRankingEvent.CurrentCell = row.Cells("プログラム")
                        Exit For
                    End If
                Next
            End If

            Dim strComment As String = "ランキングの作成が完了しました。"
            If dlgExeRanking.Tag <> "" AndAlso dlgExeRanking.Tag <> "Error" Then
                strComment &= vbNewLine & vbNewLine & "操作完了前の状態をバックアップとして保存しました。" & vbNewLine
                strComment &= "「ファイルメニュー」－「バックアップ復元」より復元することができます。" & vbNewLine
                strComment &= dlgExeRanking.Tag
            End If

            MessageBox.Show(strComment, "ランキング作成", MessageBoxButtons.OK)
            Exit Sub
        End If
        End Using

    End Sub

    ''' <summary>
    ''' Copies entry times into the result records via ExeCopyEntryTime after one or two
    ''' confirmations, then refreshes all views.
    ''' </summary>
    Private Sub btnExeCopyEntryTime_Click(sender As Object, e As EventArgs) Handles btnExeCopyEntryTime.Click
		If tscbSelectView.Items.Count = 0 Then Exit Sub
		If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub

		If MessageBox.Show("エントリータイムを記録にコピーします。" & vbNewLine & "これまでに入力された記録は上書きされますのでご注意ください。", "エントリータイムコピー", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then

            ' The backup is taken before the check for existing records, so cancelling the second
            ' prompt still leaves that backup behind.
            Dim strBackupName As String = CreateBackup(True)
            ' Any row with a non-null record means earlier input would be overwritten, which
            ' triggers the extra confirmation.
            Dim tblRecord As DataTable = GetTableFromSQL("SELECT * FROM 記録DB WHERE 記録 IS NOT NULL")

			If tblRecord.Rows.Count <> 0 Then
				If MessageBox.Show("既に記録が入力されている選手が存在します。" & vbNewLine & "本当に実行してよろしいですか？", "エントリータイムコピー", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then Exit Sub
			End If

            ExeCopyEntryTime()

            ResetView1()
            ResetView2()
            ResetView3()
            ResetView4()
            ResetView5()
            ResetView6()
            ResetView7()
            ResetView8()
            ResetView9()
            ResetView10()

            tscbSelectView.SelectedIndex = -1
            tscbSelectView.SelectedIndex = VIEW_LIST_INDEX(1)

            Dim strComment As String = "エントリータイムのコピーが完了しました。"
            If strBackupName <> "" AndAlso strBackupName <> "Error" Then
                strComment &= vbNewLine & vbNewLine & "操作完了前の状態をバックアップとして保存しました。" & vbNewLine
                strComment &= "「ファイルメニュー」－「バックアップ復元」より復元することができます。" & vbNewLine
                strComment &= strBackupName
            End If

            MessageBox.Show(strComment, "エントリータイムコピー", MessageBoxButtons.OK)
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Clears the competition data after a double confirmation, listing the affected views while
    ''' leaving out the three settings views.
    ''' </summary>
    Private Sub btnExeDeleteAllData_Click(sender As Object, e As EventArgs) Handles btnExeDeleteAllData.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub

        Dim strComment As String = "設定データを除くすべてのデータを削除します。" & vbNewLine
        strComment &= "入力した以下のデータがすべて削除されます。ご注意ください。" & vbNewLine & "※ ライセンスキーは削除されません。" & vbNewLine
        For Each strView As String In VIEW_LIST
            If strView = "資格級" OrElse strView = "標準記録" OrElse strView = "大会記録" Then Continue For
            strComment &= vbNewLine & strView
        Next

        If MessageBox.Show(strComment, "データの初期化", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then


            If MessageBox.Show("本当によろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then


                Dim strBackupName As String = CreateBackup(True)

				' All four DELETE statements are handed to UpdateDatabase as one list.
				Dim sql As New List(Of String) From {
					"DELETE FROM 記録DB",
					"DELETE FROM 所属マスタ",
					"DELETE FROM 選手マスタ",
					"DELETE FROM 団体オーダーDB"
				}
				UpdateDatabase(sql)

                ' Unlike the run handlers this also rebuilds view 0, since the deleted
                ' affiliations and players feed it, and then navigates to view 0.
                ResetView0()
                ResetView1()
                ResetView2()
                ResetView3()
                ResetView4()
                ResetView5()
                ResetView6()
                ResetView7()
                ResetView8()
                ResetView9()
                ResetView10()

                tscbSelectView.SelectedIndex = -1
                tscbSelectView.SelectedIndex = VIEW_LIST_INDEX(0)

                strComment = "データの初期化が完了しました。" & vbNewLine & vbNewLine

                If strBackupName <> "" AndAlso strBackupName <> "Error" Then
                    strComment &= vbNewLine & vbNewLine & "操作完了前の状態をバックアップとして保存しました。" & vbNewLine
                    strComment &= "「ファイルメニュー」－「バックアップ復元」より復元することができます。" & vbNewLine
                    strComment &= strBackupName
                End If

                MessageBox.Show(strComment, "データの初期化", MessageBoxButtons.OK)
                Exit Sub
            End If

        End If
    End Sub

    ''' <summary>
    ''' Toggles the scoreboard panel over the program view; BringToFront keeps it above sibling
    ''' controls when shown.
    ''' </summary>
    Private Sub btnScoreboard_Click(sender As Object, e As EventArgs) Handles btnScoreboard.Click
		If btnScoreboard.Visible = False Then Exit Sub
		If tscbSelectView.Items.Count = 0 OrElse VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) <> 1 Then Exit Sub
		If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub

		' An empty race grid means there is nothing to put on the scoreboard, so the mode is not
		' entered.
		If dgvProgramRace.Rows.Count = 0 Then
			MessageBox.Show("表示できる情報がありません。", "電光掲示板モード", MessageBoxButtons.OK)
		Else
            pnlProgramScoreboard.Visible = Not pnlProgramScoreboard.Visible
            pnlProgramScoreboard.BringToFront()
        End If
    End Sub

	Private Sub btnFullScreen_Click(sender As Object, e As EventArgs) Handles btnFullScreen.Click
		If btnFullScreen.Visible = False Then Exit Sub
		If tscbSelectView.Items.Count = 0 OrElse VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) <> 1 Then Exit Sub
		If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub

		' Hides the menu and status bars, then cycles the window through a normal bordered state
		' before applying a borderless maximized state, so the maximize is applied afresh to a
		' window without a frame.
		msMenu.Visible = False
		ssStatus.Visible = False
		Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
		Me.WindowState = FormWindowState.Normal
		Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
		Me.WindowState = FormWindowState.Maximized

		' The full-screen grid is a separate control made visible on top of the maximized form.
		dgvProgramFullScreen.Visible = True

		MessageBox.Show("ESCキーでフルスクリーンモードを解除", "フルスクリーンモード", MessageBoxButtons.OK)
	End Sub

    ''' <summary>
    ''' Setup buttons other than general setup require at least one view in the list.
    ''' </summary>
    Private Sub pnlMenuSetup_VisibleChanged(sender As Object, e As EventArgs) Handles pnlMenuSetup.VisibleChanged
        If pnlMenuSetup.Visible = False Then Exit Sub

        btnSetupRace.Enabled = tscbSelectView.Items.Count <> 0
		btnLicenseKey.Enabled = tscbSelectView.Items.Count <> 0
		btnPassword.Enabled = tscbSelectView.Items.Count <> 0
    End Sub

	''' <summary>
	''' Opens the general setup dialog for the current competition file, or for a default label when
	''' none is open, and keeps the user on the same view afterwards.
	''' </summary>
	Private Sub btnSetup_Click(sender As Object, e As EventArgs) Handles btnSetup.Click
		If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub

        Dim strFileName As String = "デフォルトの大会ファイル"
        If strFileCompName <> "" Then strFileName = strFileCompName

        Using dlgSetup As New dlgSetup(False, strFileName)
		If dlgSetup.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The index is saved because the ResetView calls below may change the selection, and
            ' it is restored through -1 to force a reload.
            Dim selectedViewIndex As Integer = tscbSelectView.SelectedIndex

            ResetView0()
            ResetView1()
            ResetView2()
            ResetView3()
            ResetView4()
            ResetView5()
            ResetView6()
            ResetView7()
            ResetView8()
            ResetView9()
            ResetView10()

            tscbSelectView.SelectedIndex = -1
            tscbSelectView.SelectedIndex = selectedViewIndex
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Opens the per-competition setup dialog, which may repoint PROVIDER at another database; the
    ''' saved value is restored afterwards so the main form keeps using its own database.
    ''' </summary>
    Private Sub btnSetupRace_Click(sender As Object, e As EventArgs) Handles btnSetupRace.Click
		If tscbSelectView.Items.Count = 0 Then Exit Sub
		If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub

        '個別データベース（PROVIDER）を退避
        Dim strProvider As String = PROVIDER

        '大会ファイルごとに設定
        Dim dlgNew As New dlgNew(False)
        ' Without a Using block the dialog is disposed explicitly after it closes.
        dlgNew.ShowDialog()
        dlgNew.Dispose()

		'メインデータベースに戻す
        PROVIDER = strProvider
    End Sub


    ''' <summary>
    ''' Runs the license check under the same guards as the other setup buttons.
    ''' </summary>
    Private Sub btnLicenseKey_Click(sender As Object, e As EventArgs) Handles btnLicenseKey.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub

		If CheckCharge() Then
		End If
	End Sub

	''' <summary>
	''' Shows the password setup dialog modally and disposes it once it closes.
	''' </summary>
	Private Sub btnPassword_Click(sender As Object, e As EventArgs) Handles btnPassword.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub
        If Me.Validate = False Then Exit Sub

        Dim dlgSetupPassword As New dlgSetupPassword
        dlgSetupPassword.ShowDialog()
        dlgSetupPassword.Dispose()
	End Sub

End Class
