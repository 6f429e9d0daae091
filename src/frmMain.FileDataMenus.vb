' Handles the form's keyboard shortcuts, its main menu strip, the view selector, and the File and
' Data menu panels. Key combinations and the view buttons run the same click handlers as the panel
' buttons. Those handlers share a few pieces of state: tscbSelectView (no items means no
' competition is loaded), msMenu.Enabled (while false, the file-level actions are blocked), and
' VIEW_LIST_INDEX, which maps a combo position to a view number. Opening, creating, restoring and
' importing replace the working data through strFileCompName, strFilePath, dateFileUpdate and
' PROVIDER. Restore and import then call ResetView0 to ResetView10 and cycle the combo selection
' so the visible view reloads.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shortcuts call the button handlers directly, so each handler repeats its own guards instead
    ''' of relying on the button's Enabled state.
    ''' </summary>
    Private Sub frmMain_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Control.ModifierKeys is compared with "=", not masked, so extra modifiers prevent a
        ' match: Ctrl+Shift+N matches no branch.
        If (Control.ModifierKeys = Keys.Control) And (e.KeyCode = Keys.N) Then
            btnNew_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Control) And (e.KeyCode = Keys.O) Then
            btnOpen_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Control) And (e.KeyCode = Keys.P) Then
            btnPrint_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = (Keys.Control Or Keys.Shift)) And (e.KeyCode = Keys.P) Then
            btnPrintAward_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Control) And (e.KeyCode = Keys.R) Then
            btnRestore_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Alt) And (e.KeyCode = Keys.F4) Then
            btnExit_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Control) And (e.KeyCode = Keys.X) Then
            btnCut_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Control) And (e.KeyCode = Keys.C) Then
            btnCopy_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Control) And (e.KeyCode = Keys.V) Then
            btnPaste_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Control) And (e.KeyCode = Keys.I) Then
            btnImport_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Control) And (e.KeyCode = Keys.E) Then
            btnExport_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = (Keys.Control Or Keys.Shift)) And (e.KeyCode = Keys.E) Then
            btnEntryFile_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Alt) And (e.KeyCode = Keys.P) Then
            btnExeProgram_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Alt) And (e.KeyCode = Keys.O) Then
            btnExeProgramOrder_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Alt) And (e.KeyCode = Keys.R) Then
            btnExeRanking_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Alt) And (e.KeyCode = Keys.C) Then
            btnExeCopyEntryTime_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Alt) And (e.KeyCode = Keys.I) Then
            btnExeDeleteAllData_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Alt) And (e.KeyCode = Keys.S) Then
            btnScoreboard_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = Keys.Alt) And (e.KeyCode = Keys.F) Then
            btnFullScreen_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = (Keys.Control Or Keys.Shift)) And (e.KeyCode = Keys.S) Then
            btnSetup_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = (Keys.Control Or Keys.Shift)) And (e.KeyCode = Keys.C) Then
            btnSetupRace_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = (Keys.Control Or Keys.Shift)) And (e.KeyCode = Keys.K) Then
            btnLicenseKey_Click("", New EventArgs())
        ElseIf (Control.ModifierKeys = (Keys.Control Or Keys.Shift)) And (e.KeyCode = Keys.L) Then
            btnPassword_Click("", New EventArgs())
        ElseIf (e.KeyCode = Keys.F1) Then
            btnHelp_Click("", New EventArgs())
        End If
    End Sub

#Region "*** メインメニュー操作関連 ***"

    ''' <summary>
    ''' メインメニュークリック
    ''' </summary>
    Private Sub ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles miFile.Click, miData.Click, miExe.Click, miSetup.Click, miView.Click, miHelp.Click
        'すべてのメニューを非表示にする
        pnlMenuFile.Visible = False
        ' All six panels are hidden first, so at most one menu panel is visible after the click.
        pnlMenuData.Visible = False
        pnlMenuExe.Visible = False
        pnlMenuSetup.Visible = False
        pnlMenuView.Visible = False
        pnlMenuHelp.Visible = False

        ' The panel name comes from the menu item name with its first two characters dropped, e.g.
        ' "miData" gives "Data" and then "pnlMenuData". Each menu item's name must therefore match
        ' a panel under pnlMenu.
        Dim pnlMenuItem As Panel = FindControl(pnlMenu, "pnlMenu" & (DirectCast(sender, ToolStripMenuItem)).Name.Substring(2))
        pnlMenuItem.Visible = True
    End Sub

    ''' <summary>
    ''' Every view panel is looked up by name in Me.Controls as "pnlView" plus its view number.
    ''' VIEW_LIST_INDEX must therefore have at least VIEW_LIST.Length entries, and the panels must
    ''' be direct children of the form.
    ''' </summary>
    Private Sub tscbSelectView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscbSelectView.SelectedIndexChanged
        For i As Integer = 0 To VIEW_LIST.Length - 1
            CType(Me.Controls("pnlView" & VIEW_LIST_INDEX(i).ToString), Panel).Visible = False
        Next

        ' SelectedIndex is -1 while restore or import cycle the selection; in that case every view
        ' panel stays hidden and only SetMenu runs.
        If tscbSelectView.SelectedIndex <> -1 Then
            CType(Me.Controls("pnlView" & VIEW_LIST_INDEX(tscbSelectView.SelectedIndex).ToString), Panel).Visible = True
            SetpdDocument()
        End If

        SetMenu()
    End Sub

    ''' <summary>
    ''' The digits after "btnMenu" are the combo position, not the view number, e.g. btnMenu03
    ''' selects position 3, which shows the panel for VIEW_LIST_INDEX(3).
    ''' </summary>
    Private Sub btnMenu_Click(sender As Object, e As EventArgs) Handles btnMenu00.Click, btnMenu01.Click, btnMenu02.Click, btnMenu03.Click, btnMenu04.Click, btnMenu05.Click, btnMenu06.Click, btnMenu07.Click, btnMenu08.Click, btnMenu09.Click, btnMenu10.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        Dim btn As Button = DirectCast(sender, Button)
        tscbSelectView.SelectedIndex = Integer.Parse(btn.Name.Replace("btnMenu", ""))
    End Sub

#Region "*** ファイルメニュー ***"

    ''' <summary>
    ''' The button states are recomputed each time the panel is shown, so they follow whether a
    ''' competition is loaded at that moment.
    ''' </summary>
    Private Sub pnlMenuFile_VisibleChanged(sender As Object, e As EventArgs) Handles pnlMenuFile.VisibleChanged
        If pnlMenuFile.Visible = False Then Exit Sub

        btnPrint.Enabled = tscbSelectView.Items.Count <> 0
        btnPrintAward.Enabled = tscbSelectView.Items.Count <> 0
        btnRestore.Enabled = tscbSelectView.Items.Count <> 0
    End Sub

    ''' <summary>
    ''' 大会新規作成クリック
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' Validate commits any pending edit in the focused control, and it returns False when
        ' validation cancels; then nothing happens.
        If msMenu.Enabled = False Then Exit Sub
        If Not Validate() Then Exit Sub

        ' PROVIDER is saved because the dialog can change it; on anything but OK it is put back so
        ' the open competition stays connected.
        Dim bkProvider As String = PROVIDER

        Dim dlg As New dlgNew(True)

        ' A backup is taken both before and after the switch, so the old data and the newly opened
        ' data each get one.
        If dlg.ShowDialog() = DialogResult.OK Then
            'バックアップ
            CreateBackup(False)

            ' Replace removes every ".mdb" in the name, not only the extension; e.g. "Spring.mdb"
            ' gives "Spring".
            strFileCompName = Path.GetFileName(dlg.FileName).Replace(".mdb", "")
            strFilePath = dlg.FileName
            dateFileUpdate = File.GetLastWriteTime(dlg.FileName)

            OpenFile(dlg.FileName)

            'バックアップ
            CreateBackup(True)
        Else
            PROVIDER = bkProvider
        End If

    End Sub

    ''' <summary>
    ''' 大会を開くクリック
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        If msMenu.Enabled = False Then Exit Sub
        If Not Validate() Then Exit Sub

        Dim ofd As New OpenFileDialog()

        ' The folder is created first so the dialog's InitialDirectory always exists.
        If System.IO.Directory.Exists(DATABASE_PATH) = False Then
            System.IO.Directory.CreateDirectory(DATABASE_PATH)
        End If

        ofd.InitialDirectory = DATABASE_PATH
        ofd.FileName = "*.mdb"
        ofd.Filter = My.Application.Info.ProductName & " データ(*.mdb)|*.mdb"
        ofd.FilterIndex = 1
        ofd.Title = "大会データを開く"
        'ダイアログを閉じる前に現在のディレクトリを復元するようにする
        ofd.RestoreDirectory = True
        '存在しないファイルの名前が指定されたとき警告を表示する
        ofd.CheckFileExists = True
        '存在しないパスが指定されたとき警告を表示する
        ofd.CheckPathExists = True

        If ofd.ShowDialog() = DialogResult.OK Then
            'バックアップ
            CreateBackup(False)

            ' パスワードで取り消されたときに戻すため、開いていた大会を覚えておく
            Dim strOldName As String = strFileCompName, strOldPath As String = strFilePath, dateOld As Date = dateFileUpdate
            ' The new name, path and time are set before OpenFile runs; the old values kept above
            ' are restored if the open is cancelled.
            strFileCompName = Path.GetFileName(ofd.FileName).Replace(".mdb", "")
            strFilePath = ofd.FileName
            dateFileUpdate = File.GetLastWriteTime(ofd.FileName)

            OpenFile(ofd.FileName)
            ' 取り消されると OpenFile は PROVIDER を元に戻して抜けるので、開いていた大会のままにする
            If Not PROVIDER.EndsWith(ofd.FileName) Then
                strFileCompName = strOldName : strFilePath = strOldPath : dateFileUpdate = dateOld
                Exit Sub
            End If

            'ランキングをダウンロード
            Dim dtSetup As DataTable = GetTableFromSQL("SELECT * FROM 大会マスタ")
            ' Rows(0) requires 大会マスタ to hold at least one row; only the year of 日付1 is passed on.
            CheckDownloadRank(CDate(dtSetup.Rows(0).Item("日付1")).Year)
            'ライセンスキーの確認
            If dtSetup.Rows(0).Item("ライセンスキー").ToString = "" Then
                ' CheckPayment runs only when the stored license key is empty, and it receives the
                ' first date and the competition name.
                CheckPayment(dtSetup.Rows(0).Item("日付1"), dtSetup.Rows(0).Item("大会"))
            End If

            Dim tblFile As DataTable
            '学年リストを更新
            Dim dr As DataRow
            ' The grade list is rebuilt from scratch in 学年ID order, so grades from the previous
            ' competition do not remain. btnNew_Click does not run this step, the rank download or
            ' the license check.
            LIST_GRADE = New List(Of String)
            tblFile = GetTableFromSQL("SELECT * FROM 学年マスタ ORDER BY 学年ID")
            For Each dr In tblFile.Rows
                LIST_GRADE.Add(dr("学年"))
            Next
        End If


    End Sub

    ''' <summary>
    ''' 帳票印刷クリック
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub

        ' The preview dialog is shown only when CheckPrinter returns True.
        Dim dlg As New dlgPrintPreview(Me)

        If CheckPrinter() Then
            dlg.ShowDialog()
        End If

    End Sub

    Private Sub btnPrintAward_Click(sender As Object, e As EventArgs) Handles btnPrintAward.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub

        'createfile dir
        If System.IO.Directory.Exists(DATABASE_PATH) = False Then
            System.IO.Directory.CreateDirectory(DATABASE_PATH)
        End If
        'テンプレートを作成
        If System.IO.File.Exists(DATABASE_PATH & "\テンプレート.xls") = False Then
            System.IO.File.Copy(Application.StartupPath & "\テンプレート.xls", DATABASE_PATH & "\テンプレート.xls")
        End If
        'テンプレートのバックアップを作成
        If System.IO.Directory.Exists(DATABASE_PATH & "\BKtmp") = False Then
            System.IO.Directory.CreateDirectory(DATABASE_PATH & "\BKtmp")
        End If
        ' The backup name carries the template's last write time as 14 digits (year, month, day,
        ' hour, minute, second). An unchanged template keeps the same name, so it is not copied
        ' again.
        Dim fileName As String = "テンプレート" & System.IO.File.GetLastWriteTime(DATABASE_PATH & "\テンプレート.xls").ToString("yyyyMMddHHmmss") & ".xls"
        If System.IO.File.Exists(DATABASE_PATH & "\BKtmp\" & fileName) = False Then
            System.IO.File.Copy(DATABASE_PATH & "\テンプレート.xls", DATABASE_PATH & "\BKtmp\" & fileName)
        End If

        Dim dlg As New dlgPrintPreviewAward(Me)

        If CheckPrinter() Then
            dlg.ShowDialog()
        End If
    End Sub

    Private Sub btnRestore_Click(sender As Object, e As EventArgs) Handles btnRestore.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub
        If Not Validate() Then Exit Sub

        Dim ret As DialogResult = MessageBox.Show("過去のバックアップファイルを用いて復元します。" & vbCrLf & "現在の状態はバックアップファイルに保存されます。", "復元", _
                                  MessageBoxButtons.OKCancel, MessageBoxIcon.Information)

        If ret = DialogResult.OK Then
            Dim ofd As New OpenFileDialog()

            ' ファイル選択ダイアログ
            ofd.InitialDirectory = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal), My.Application.Info.ProductName, "BK")
            ofd.FileName = "*.dat"
            ofd.Filter = My.Application.Info.ProductName & " バックアップデータ(*.dat)|*.dat"
            ofd.FilterIndex = 1
            ofd.Title = "バックアップファイルを開く"
            'ダイアログを閉じる前に現在のディレクトリを復元するようにする
            ofd.RestoreDirectory = True
            '存在しないファイルの名前が指定されたとき警告を表示する
            ofd.CheckFileExists = True
            '存在しないパスが指定されたとき警告を表示する
            ofd.CheckPathExists = True


            If ofd.ShowDialog() = DialogResult.OK Then
                ' Views are reset only when RestoreBackup returns True; a failed or cancelled
                ' restore leaves the current display as it is.
                If RestoreBackup(ofd.FileName) Then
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

                    ' Setting -1 and then 0 makes SelectedIndexChanged fire even if position 0 was
                    ' already selected, so the first view reloads with the restored data.
                    tscbSelectView.SelectedIndex = -1
                    tscbSelectView.SelectedIndex = 0
                End If

            End If
        End If

    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        If msMenu.Enabled = False Then Exit Sub
        ' Close is reached only after pending edits validate, so a rejected cell value keeps the
        ' form open.
        If Not Validate() Then Exit Sub

        Me.Close()
    End Sub

#End Region


#Region "*** データメニュー ***"

    Private Sub pnlMenuData_VisibleChanged(sender As Object, e As EventArgs) Handles pnlMenuData.VisibleChanged
        If pnlMenuData.Visible = False Then Exit Sub

        btnCut.Enabled = tscbSelectView.Items.Count <> 0
        btnCopy.Enabled = tscbSelectView.Items.Count <> 0
        btnPaste.Enabled = tscbSelectView.Items.Count <> 0

        ' AndAlso stops evaluation when nothing is selected, so VIEW_LIST_INDEX is never read at
        ' -1. Import is offered only for views 0, 7 and 8.
        btnImport.Enabled = tscbSelectView.Items.Count <> 0 AndAlso tscbSelectView.SelectedIndex <> -1 AndAlso (VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 0 OrElse VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 7 OrElse VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 8)
        btnExport.Enabled = tscbSelectView.Items.Count <> 0
        ' The entry file action is offered only for view 0.
        btnEntryFile.Enabled = tscbSelectView.Items.Count <> 0 AndAlso tscbSelectView.SelectedIndex <> -1 AndAlso VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 0
    End Sub


    Private Sub btnCut_Click(sender As Object, e As EventArgs) Handles btnCut.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub

        Dim dgv As DataGridView = GetDataGridView()
        If dgv Is Nothing Then Exit Sub
        If dgv.CurrentCell Is Nothing Then Exit Sub
        ' Clipboard.SetText throws on an empty string, so empty cells exit here; DBNull cells also
        ' exit, since DBNull.ToString returns an empty string.
        If dgv.CurrentCell.Value Is Nothing OrElse dgv.CurrentCell.Value.ToString = "" Then Exit Sub

        'クリップボードにテキストをコピー
        Clipboard.SetText(dgv.CurrentCell.Value.ToString)

        'ReadOnlyだったらカットしない
        If dgv.ReadOnly Then Exit Sub
        ' Read-only is checked at grid, column and cell level. If any level is read-only, cut
        ' behaves like copy and leaves the value in place.
        If dgv.Columns(dgv.CurrentCell.ColumnIndex).ReadOnly Then Exit Sub
        If dgv.CurrentCell.ReadOnly Then Exit Sub

        'セルをnullで更新
        dgv.CurrentCell.Value = DBNull.Value
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub

        Dim dgv As DataGridView = GetDataGridView()
        If dgv Is Nothing Then Exit Sub
        If dgv.CurrentCell Is Nothing Then Exit Sub
        ' Same guard as cut: nothing is copied from an empty or null cell, so the clipboard keeps
        ' its previous content.
        If dgv.CurrentCell.Value Is Nothing OrElse dgv.CurrentCell.Value.ToString = "" Then Exit Sub

        'クリップボードにテキストをコピー
        Clipboard.SetText(dgv.CurrentCell.Value.ToString)
    End Sub

    Private Sub btnPaste_Click(sender As Object, e As EventArgs) Handles btnPaste.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub

        Dim dgv As DataGridView = GetDataGridView()
        If dgv Is Nothing Then Exit Sub

        ' Unlike copy, an empty current cell is allowed, because pasting fills it.
        If dgv.CurrentCell Is Nothing Then Exit Sub
        'ReadOnlyだったら貼付かない
        If dgv.ReadOnly Then Exit Sub
        ' The column is checked by exact type with "Is", so only plain combo and check box columns
        ' are excluded from paste.
        Dim dgc As DataGridViewColumn = dgv.Columns(dgv.CurrentCell.ColumnIndex)
        'ComboBoxColumnなら貼付かない
        If dgc.GetType Is GetType(DataGridViewComboBoxColumn) OrElse _
           dgc.GetType Is GetType(DataGridViewCheckBoxColumn) OrElse _
           dgc.ReadOnly Then Exit Sub
        If dgv.CurrentCell.ReadOnly Then Exit Sub

        Dim errDescription As String
        ' The clipboard text is converted using the column name, plus a flag that is True only
        ' when the column's display format is exactly "#,#0,00.00". CheckError then validates the
        ' converted value with the same arguments.
        Dim value As String = GetDatabaseValue(Clipboard.GetText(), dgc.Name, dgc.DefaultCellStyle.Format = "#,#0,00.00")
        errDescription = CheckError(dgc.Name, value, dgc.DefaultCellStyle.Format = "#,#0,00.00")

        ' A non-empty error text means the value is rejected; the message is shown and the cell is
        ' not changed.
        If errDescription <> "" Then
            MessageBox.Show(errDescription, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' In dgvProgramRace, and in any view whose number is 2, rows without a 氏名 are skipped
        ' without a message.
        If dgv Is dgvProgramRace AndAlso dgv.CurrentRow.Cells("氏名").Value Is DBNull.Value Then Exit Sub

        If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 2 AndAlso dgv.CurrentRow.Cells("氏名").Value Is DBNull.Value Then Exit Sub

        'セルを更新
        dgv.CurrentCell.Value = value
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) <> 0 AndAlso VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) <> 7 AndAlso VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) <> 8 Then Exit Sub

        If msMenu.Enabled = False Then Exit Sub
        If Not Validate() Then Exit Sub

        ' The dialog receives the view number, not the combo position.
        Dim dlg As New dlgImport(VIEW_LIST_INDEX(tscbSelectView.SelectedIndex))

        If dlg.ShowDialog() = DialogResult.OK Then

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

            ' The current position is saved, cleared to -1, then set back, so SelectedIndexChanged
            ' fires and the same view redisplays with the imported data.
            Dim sIndex As Integer
            sIndex = tscbSelectView.SelectedIndex
            tscbSelectView.SelectedIndex = -1
            tscbSelectView.SelectedIndex = sIndex

        End If

    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        If tscbSelectView.Items.Count = 0 Then Exit Sub
        If msMenu.Enabled = False Then Exit Sub
        If Not Validate() Then Exit Sub

        ' For view 0 or 6, "<>0 AndAlso <>6" is False, so Not makes it True and OrElse skips
        ' CheckCharge. Every other view exports only when CheckCharge returns True; e.g. view 3
        ' makes the inner test True, Not gives False, and CheckCharge decides.
        If Not (VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) <> 0 AndAlso VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) <> 6) OrElse CheckCharge() Then
            If VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 0 Then
                FileExportOrder()
            ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 1 Then
                FileExportProgram()
            ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 2 Then
                FileExportRanking()
            ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 3 Then
                FileExportResult()
            ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 4 Then
                FileExportTeam()
            ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 5 Then
                FileExportLevel()
            ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 6 Then
                FileExportEntry()
            ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 7 Then
                FileExportStandard()
            ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 8 Then
                FileExportRecord()
            ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 9 Then
                FileExportWin()
            ElseIf VIEW_LIST_INDEX(tscbSelectView.SelectedIndex) = 10 Then
                FileExportSchedule()
            Else
                Exit Sub
            End If
        End If

    End Sub

#End Region


#End Region

End Class
