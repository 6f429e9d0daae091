Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

''' <summary>
''' 賞状・復元・終了・エクスポート・エントリーファイル（shared/JOBS.md 5, 6, 7, 10, 11）：メイン画面を出して大会を開き、
''' ボタンの処理を呼んで、出てくる画面を利用者と同じ順に操作する。ライセンスの要る仕事は確認の後ろから始める。
''' 書き出しはデスクトップに作られるので、試験の大会（試験大会）のファイルは前後で消す。
''' </summary>
Public Class ExportJobsTests
    Implements IDisposable

    Private ReadOnly desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    Private main As Swimmy.frmMain

    Public Sub New()
        Directory.CreateDirectory(desktop)
        DeleteOutput()
        ModalTitles.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If main IsNot Nothing AndAlso Not main.IsDisposed Then main.Close()
        DeleteOutput()
    End Sub

    Private Sub DeleteOutput()
        For Each f As String In Directory.GetFiles(desktop, "試験大会 - *")
            File.Delete(f)
        Next
    End Sub

    ''' <summary>起動して大会を開く（起動フォルダの Data.mdb の代わりに、Load の後は試験の大会を読ませる）</summary>
    Private Sub StartMain(file As String)
        OnModal()
        main = New Swimmy.frmMain
        AddHandler main.Load, Sub() PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file
        main.Show()
        CallPrivate(main, "OpenFile", file)
    End Sub

    Private Sub ShowView(view As Integer)
        main.tscbSelectView.SelectedIndex = VIEW_LIST_INDEX.IndexOf(view)
    End Sub

    ''' <summary>メニューのボタン（ButtonEx はフォーカスを取らないので、クリックの処理を呼ぶ）</summary>
    Private Sub Click(name As String)
        CallPrivate(main, name & "_Click", main, EventArgs.Empty)
    End Sub

    Private Shared Sub PressOK(box As Form)
        box.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>画面の操作はその画面のメッセージループで（中で開く画面も OnModal が拾える）</summary>
    Private Shared Function Later(action As Action(Of Form)) As Action(Of Form)
        Return Sub(f) f.BeginInvoke(New MethodInvoker(Sub() action(f)))
    End Function

    ''' <summary>ライセンスキーの画面（出るときにモニタリング募集のメッセージを出す）をキーを入れずに閉じる</summary>
    Private Shared Sub CloseLicence()
        OnModal(Later(Sub(licence)
                          WaitFor(Function() ModalTitles.Contains("モニタリング試用募集中"), 5)
                          licence.Close()
                      End Sub), Sub(box) box.Close())
    End Sub

    ''' <summary>ファイルを開く画面（Mono の OpenFileDialog）でファイル名を入れて開く</summary>
    Private Shared Function ChooseFile(file As String) As Action(Of Form)
        Return Sub(f)
                   Dim all As Func(Of Control, IEnumerable(Of Control)) = Nothing
                   all = Function(c) c.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(all(k)))
                   all(f).OfType(Of ComboBox).First(Function(c) c.Text.StartsWith("*.")).Text = file
                   all(f).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
               End Sub
    End Function

    Private Function OnDesktop(name As String) As String
        Return Path.Combine(desktop, "試験大会 - " & name)
    End Function

    Private Shared Function Cells(row As IRow) As String()
        Return row.Cells.Select(Function(c) c.ToString()).ToArray()
    End Function

    Private Shared Function Rows(sql As String) As String()
        Return GetTableFromSQL(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
    End Function

    ''' <summary>組・レーンの作成、エントリータイムのコピー、プログラム1のランキング（実行メニューの仕事）</summary>
    Private Shared Sub SwimProgramOne()
        Dim exe As New Swimmy.dlgExeProgram
        exe.Show()
        OnModal(AddressOf PressOK)
        exe.btnOK.PerformClick()
        WaitFor(Function() exe.IsDisposed)
        Swimmy.ModuleExe.ExeCopyEntryTime()
        Dim rank As New Swimmy.dlgExeRanking
        rank.Show()
        rank.cmbExeRanking.SelectedValue = 1
        OnModal()
        rank.btnOK.PerformClick()
        WaitFor(Function() rank.IsDisposed)
    End Sub

    ' 10 エクスポート：団体種目のない大会では、所属別結果の団体の欄は閉じていて、団体のシートは作らない
    <Fact>
    Public Sub Export_ResultsOfAMeetWithoutRelaysHaveNoRelaySheet()
        Dim meet As String = OpenSampleMeet()
        UpdateDatabase(New List(Of String) From {"DELETE FROM 団体オーダーDB",
            "DELETE FROM 記録DB WHERE 競技ID IN (SELECT 競技ID FROM 競技DB WHERE 種目ID IN (SELECT 種目ID FROM 団体種目DB))",
            "DELETE FROM 競技DB WHERE 種目ID IN (SELECT 種目ID FROM 団体種目DB)",
            "DELETE FROM 開催種目DB WHERE 種目ID IN (SELECT 種目ID FROM 団体種目DB)"})
        StartMain(meet)
        ShowView(3)
        Assert.True(main.scResultView2.Panel2Collapsed)
        OnModal(AddressOf PressOK, AddressOf PressOK)
        CallPrivate(main, "FileExportResult")
        Using fs As FileStream = File.OpenRead(OnDesktop("所属別結果(北高校水泳部).xls"))
            Assert.Equal(1, New HSSFWorkbook(fs).NumberOfSheets)
        End Using
    End Sub

    ' 6 復元：選んだバックアップを大会に戻し、戻す前の状態もバックアップに残す
    <Fact>
    Public Sub Restore_PutsTheBackupBackAndKeepsTheCurrentState()
        StartMain(OpenSampleMeet())
        Dim backup As String = CreateBackup(True)
        UpdateDatabase("DELETE FROM 所属マスタ WHERE 所属ID = 1")
        ' バックアップの名前は秒まで：戻す前のバックアップが別の名前になるように
        Threading.Thread.Sleep(1100)
        OnModal(AddressOf PressOK, ChooseFile(Path.Combine(DATABASE_PATH, "BK", backup)))
        Click("btnRestore")
        Assert.Equal(3, main.dgvOrderGroup.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Count())
        Assert.Equal(2, Directory.GetFiles(Path.Combine(DATABASE_PATH, "BK")).Length)
    End Sub

    ' 印刷用プログラム（印刷のプレビューからの Excel 出力）：ライセンスの確認の後ろから、組・レーンの並んだ .xlsx を作る
    <Fact>
    Public Sub ProgramExcel_IsAnXlsxOfTheHeats()
        OpenSampleMeet()
        SwimProgramOne()
        StartMain(strFilePath)
        ShowView(1)
        Dim dlg As New Swimmy.dlgPrintPreview(main)
        dlg.Show()
        OnModal(AddressOf PressOK)
        CallPrivate(dlg, "FileExportProgram")
        dlg.Close()
        Using fs As FileStream = File.OpenRead(OnDesktop("印刷用プログラム.xlsx"))
            Dim sheet As ISheet = New XSSFWorkbook(fs).GetSheetAt(0)
            Assert.StartsWith("No.1 ", sheet.GetRow(0).GetCell(0).ToString())
            Assert.Contains("山田 花子", Enumerable.Range(0, 12).SelectMany(Function(r) Cells(sheet.GetRow(r))))
        End Using
    End Sub

End Class
