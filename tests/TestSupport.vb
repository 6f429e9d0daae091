Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 試験の下ごしらえ：Data.mdb から試験用の大会を作って開き、出てくるモーダル画面を順に操作する。
''' </summary>
Friend Module TestSupport

    ''' <summary>
    ''' 一時フォルダを DATABASE_PATH にして Data.mdb を写した大会を開いた状態にする（大会ファイルのパスを返す）。
    ''' </summary>
    Function NewMeet(Optional name As String = "試験大会") As String
        ' Mono's Form constructor leaves a Graphics of a window to the finalizer, and one freed on the finalizer thread
        ' while a window paints breaks cairo's list of X surfaces (a heap corruption). The last test's are freed here
        ' while this thread waits; test.runsettings makes the nursery large, so that few are left to a GC mid-test.
        GC.Collect(0) : GC.WaitForPendingFinalizers()
        ' A GUID names each meet's folder, so one test does not see another's files.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "swimmy-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' These module fields are shared state read by the program. The assembly disables test
        ' parallelization, so each test can rewrite them in turn.
        Swimmy.ModuleMain.DATABASE_PATH = dir
        Dim file As String = Path.Combine(dir, name & ".mdb")
        ' Data.mdb is copied from the test output folder, and the copy fails if it was not
        ' deployed there.
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data.mdb"), file)
        Swimmy.ModuleMain.PROVIDER = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file
        Swimmy.ModuleMain.strFilePath = file
        Swimmy.ModuleMain.strFileCompName = name
        Return file
    End Function

    ''' <summary>
    ''' 試験用の大会（tests/Meet.sql：新規作成の画面で作り、申込を入れた大会を書き出したもの）を開いた状態にする。
    ''' </summary>
    Function OpenSampleMeet() As String
        Dim file As String = NewMeet()
        ' NewMeet's copy is deleted so that sqlite3 builds a new database from Meet.sql at the
        ' same path, leaving PROVIDER and strFilePath pointing at it.
        IO.File.Delete(file)
        Dim info As New ProcessStartInfo("sqlite3", """" & file & """ "".read '" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Meet.sql") & "'""") With {.UseShellExecute = False}
        ' WaitForExit blocks until sqlite3 ends, so the database is in place when the path is
        ' returned.
        Process.Start(info).WaitForExit()
        Return file
    End Function

    ''' <summary>メイン画面を出して試験用の大会を開く（ヒントなどのモーダル画面は閉じる）</summary>
    Function OpenMain(Optional setup As String = "") As Swimmy.frmMain
        OpenSampleMeet()
        ' setup is one SQL statement run on the sample meet before the form exists, for example
        ' DELETE FROM 所属マスタ.
        If setup <> "" Then Assert.True(UpdateDatabase(setup))
        Dim main As New Swimmy.frmMain
        ' frmMain_Load points PROVIDER at Data.mdb beside the exe (here the test host's folder); Shown reads it
        Dim provider As String = Swimmy.ModuleMain.PROVIDER
        ' The lambda captures the provider from before Show and writes it back when Load fires.
        AddHandler main.Load, Sub() Swimmy.ModuleMain.PROVIDER = provider
        ' No actions are queued, so hint boxes and any other modal forms raised while showing are
        ' closed.
        OnModal()
        main.Show()
        ' DoEvents lets Shown and timer ticks run before the meet is opened.
        Application.DoEvents()
        CallPrivate(main, "OpenFile", Swimmy.ModuleMain.strFilePath)
        Return main
    End Function

    ''' <summary>
    ''' One action is taken per newly seen modal form, in queue order. Nothing empties the queue
    ''' between tests, so leftovers go to the next modal form, even in a later test.
    ''' </summary>
    Private ReadOnly handlers As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' A form stays in the set once handled, so a modal form that remains open across ticks is
    ''' given to one action only.
    ''' </summary>
    Private ReadOnly seen As New HashSet(Of Form)
    ''' <summary>
    ''' A Windows Forms timer ticks only while its creating thread pumps messages, which ShowDialog
    ''' and DoEvents do.
    ''' </summary>
    Private timer As Timer
    Private timerThread As Threading.Thread

    ''' <summary>モーダル画面を閉じずに拾った順に記録する（メッセージボックスの題名など）</summary>
    Public ReadOnly ModalTitles As New List(Of String)

    ''' <summary>
    ''' 次に開くモーダル画面（ShowDialog、MessageBox）を順に actions に渡す。渡す先のない画面は閉じる。
    ''' </summary>
    Sub OnModal(ParamArray actions() As Action(Of Form))
        For Each a In actions
            handlers.Enqueue(a)
        Next
        ' タイマーは作ったスレッドのメッセージループでしか動かないので、試験のスレッドごとに作る
        If timerThread IsNot Threading.Thread.CurrentThread Then
            If timer IsNot Nothing Then timer.Dispose()
            timerThread = Threading.Thread.CurrentThread
            timer = New Timer With {.Interval = 50}
            AddHandler timer.Tick, AddressOf Tick
            timer.Start()
        End If
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        ' ToList takes a snapshot, because actions may open or close forms while the loop runs.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f) Then
                seen.Add(f)
                ' Every new modal form is recorded by title whether or not an action handles it.
                ModalTitles.Add(f.Text)
                If handlers.Count > 0 Then
                    ' 操作が失敗した（順番の違う画面など）ときは閉じる：開いたままだと ShowDialog が戻らず、試験が止まる
                    Try
                        ' The action is dequeued before it runs, so one that throws is still used
                        ' up.
                        handlers.Dequeue()(f)
                    Catch
                        f.Close()
                    End Try
                Else
                    ' Closing the form lets ShowDialog return, so the test goes on to its
                    ' assertions.
                    f.Close()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 画面の操作を OnModal のタイマーの外（その画面のメッセージループ）で行う：操作の中で開く画面も OnModal が拾える。
    ''' 操作が失敗したときは試験が止まらないよう画面を閉じる（結果の確かめで落ちる）。
    ''' </summary>
    Function Later(action As Action(Of Form)) As Action(Of Form)
        ' BeginInvoke posts the action to the form's own loop, so the tick returns first and a
        ' form opened by the action is caught on a later tick.
        Return Sub(f) f.BeginInvoke(New MethodInvoker(Sub()
                                                          Try
                                                              action(f)
                                                          Catch ex As Exception
                                                              ' The error goes to stderr and the form is closed,
                                                              ' so the test fails on its own assertions rather
                                                              ' than hanging.
                                                              Console.Error.WriteLine(ex)
                                                              f.Close()
                                                          End Try
                                                      End Sub))
    End Function

    ''' <summary>メッセージボックスなどを OK で閉じる</summary>
    Sub PressOK(box As Form)
        ' Setting DialogResult on a modal form closes it.
        box.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>画面の Private なイベント処理などを呼ぶ</summary>
    Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
        ' GetMethod by name alone throws AmbiguousMatchException for an overloaded name and
        ' returns Nothing for a wrong one. Exceptions thrown by the method arrive wrapped in
        ' TargetInvocationException.
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    ''' <summary>設定の画面の競技のページを開き、その表を返す（list：泳法・距離・種目の一覧の何番目か）</summary>
    Function OpenSetupGrid(dlg As Swimmy.dlgSetup, Optional list As Integer = 0) As Swimmy.DataGridViewEX
        Dim tc As TabControl = CType(dlg.Controls.Find("tcSetup", True)(0), TabControl)
        ' Tab 1 is selected and its change handler is called directly, so the grid fills even
        ' though the dialog is never shown.
        tc.SelectedIndex = 1
        CallPrivate(dlg, "tcSetup_SelectedIndexChanged", tc, EventArgs.Empty)
        ' list picks which list cmbEvent shows in the grid; 0 keeps the default.
        If list > 0 Then CType(dlg.Controls.Find("cmbEvent", True)(0), ComboBox).SelectedIndex = list
        Return CType(dlg.Controls.Find("dgvEvent", True)(0), Swimmy.DataGridViewEX)
    End Function

    ''' <summary>条件が満たされるまでメッセージを回して待つ（作業スレッドを使う画面用）</summary>
    Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30)
        Dim limit As Date = Now.AddSeconds(seconds)
        ' The condition is checked before each 20 ms pump. After the limit the loop just gives up,
        ' so callers must assert the condition themselves.
        Do Until condition() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

End Module
