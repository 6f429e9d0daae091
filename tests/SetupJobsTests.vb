''' <summary>
''' 設定・表示・ヘルプの仕事（17〜23）：メイン画面のボタンの処理（または画面の処理）を呼び、出てくる画面を操作して確かめる
''' </summary>
Public Class SetupJobsTests

    ''' <summary>
    ''' メイン画面を出して大会を開く。Shown は起動フォルダの Data.mdb からヒントの設定を読むが、
    ''' 試験ホストの起動フォルダには Data.mdb がないので、その例外だけは見送る。
    ''' </summary>
    Private Shared Function OpenMain(file As String) As Swimmy.frmMain
        ' Unlike TestSupport.OpenMain, this helper neither restores PROVIDER on Load nor queues
        ' OnModal first. The When filter swallows only a missing file under the startup folder, so
        ' any other exception from Show still fails the test.
        Dim main As New Swimmy.frmMain
        Try
            main.Show()
        Catch ex As FileNotFoundException When ex.FileName.StartsWith(Application.StartupPath)
        End Try
        ' OpenFile is private, so it is called by reflection, and only after Show, so the meet
        ' loads into a form whose Load and Shown have already run.
        CallPrivate(main, "OpenFile", file)
        Return main
    End Function

    ''' <summary>
    ''' Controls.Find with searchAllChildren True also searches nested containers. Indexing element
    ''' 0 throws when no control has the name, and the cast throws when the type differs, so a
    ''' renamed control fails the test here.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Click(f As Form, name As String)
        ' PerformClick raises Click only when the button can be selected, so a hidden or disabled
        ' button silently does nothing.
        Find(Of Button)(f, name).PerformClick()
    End Sub

    ' 17 設定：全般のフラグは大会に、列幅のリセットは印刷マスタに書く（ヒントは起動フォルダの
    ' Data.mdb に書くので、その Load を通らないよう画面は出さずに処理を呼ぶ）
    <Fact>
    Public Sub Setup_SavesFlagsAndResetsColumnWidths()
        OpenSampleMeet()
        ' Screen 3 is given non-null widths so that the reset has something to clear. The final
        ' count expects every 印刷マスタ row to end with both 列幅1 and 列幅2 NULL.
        UpdateDatabase("UPDATE 印刷マスタ SET 列幅1 = '0,0,160', 列幅2 = '40' WHERE 画面ID = 3")
        ' The dialog is constructed but never shown. Find still works because its child controls
        ' exist from construction.
        Dim dlg As New Swimmy.dlgSetup(False, "試験大会")
        Find(Of CheckBox)(dlg, "chkLapTime25").Checked = True
        Find(Of CheckBox)(dlg, "chkBackup").Checked = False
        ' One handler is queued to answer OK to the first modal box raised by the two calls below.
        ' Any later box is closed by the timer without an answer.
        OnModal(Sub(box) box.DialogResult = DialogResult.OK)
        ' The reset runs before OK, so its effect on 印刷マスタ is checked together with the flags that
        ' btnOK_Click writes.
        CallPrivate(dlg, "btnResetColumnWidth_Click", dlg, EventArgs.Empty)
        CallPrivate(dlg, "btnOK_Click", dlg, EventArgs.Empty)
        Dim tbl As DataTable = GetTableFromSQL("SELECT * FROM 設定マスタ")
        ' The expected order is ラップタイム25 True from the checkbox set above, 同着新記録 False, and バックアップ
        ' False from the unchecked chkBackup.
        Assert.Equal(New Object() {True, False, False}, {tbl.Rows(0)("ラップタイム25"), tbl.Rows(0)("同着新記録"), tbl.Rows(0)("バックアップ")})
        Assert.Equal(0, GetValuefromSQL("SELECT COUNT(*) FROM 印刷マスタ WHERE 列幅1 IS NOT NULL OR 列幅2 IS NOT NULL"))
        ' btnOK_Click is expected to set the dialog's DialogResult to OK even though ShowDialog
        ' was never called.
        Assert.Equal(DialogResult.OK, dlg.DialogResult)
    End Sub

    ' 初期データ（泳法 1〜7）は削除できず、利用者が足した泳法は削除できる
    <Fact>
    Public Sub Setup_KeepsBuiltInMasterAndDeletesAddedOne()
        NewMeet()
        ' ID 8 sits after the seven built-in strokes, so in a grid listed by ID it is row index 7,
        ' the second index the loop below uses.
        UpdateDatabase("INSERT INTO 泳法マスタ (泳法ID, 泳法, 団体) VALUES (8, '潜水', FALSE)")
        Dim dlg As New Swimmy.dlgSetup(True, "試験大会")
        Dim dgv As DataGridView = OpenSetupGrid(dlg)
        ' Row 0 is a built-in stroke and row 7 the added one. Each pass expects exactly one box:
        ' エラー with the deletion cancelled for row 0, and 確認 with no cancel for row 7.
        For Each i As Integer In {0, 7}
            dgv.CurrentCell = dgv.Rows(i).Cells("泳法")
            Dim e As New DataGridViewRowCancelEventArgs(dgv.Rows(i))
            ' The list is cleared on each pass so that the assertion sees only the box raised by
            ' this deletion.
            ModalTitles.Clear()
            OnModal(Sub(box) box.DialogResult = DialogResult.OK)
            ' The handler is called directly with fresh event args. No delete key is pressed, so
            ' the grid itself removes nothing.
            CallPrivate(dlg, "dgvEvent_UserDeletingRow", dgv, e)
            Assert.Equal(i = 0, e.Cancel)
            Assert.Equal({If(i = 0, "エラー", "確認")}, ModalTitles)
        Next
        ' ID 8 must be gone and 1 to 7 must remain. The boxed values are compared element by
        ' element with the Object array.
        Assert.Equal(New Object() {1, 2, 3, 4, 5, 6, 7}, GetTableFromSQL("SELECT 泳法ID FROM 泳法マスタ ORDER BY 泳法ID").Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray())
    End Sub

    ' 泳法の新しい行にアポストロフィを含む名前を打つ：重複の確かめ（DataTable.Select）で落ちず、泳法マスタに入る
    <Fact>
    Public Sub Setup_StrokeNameWithApostrophe_IsAddedWithoutError()
        NewMeet()
        Dim dlg As New Swimmy.dlgSetup(True, "試験大会")
        Dim dgv As DataGridView = OpenSetupGrid(dlg)
        ModalTitles.Clear()
        ' Called without actions, OnModal only makes sure the timer runs, so any box raised while
        ' typing is recorded and closed.
        OnModal()
        ' NewRowIndex is the placeholder row, and starting an edit there creates the new stroke
        ' row.
        dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells("泳法")
        dgv.BeginEdit(True)
        ' Setting EditingControl.Text marks the cell dirty the way typing does. The query below
        ' doubles the apostrophe ('O''Neill') to match the name in SQL.
        dgv.EditingControl.Text = "O'Neill"
        ' Moving to row 0 commits the edit and leaves the new row, which is what saves it to
        ' 泳法マスタ.
        dgv.CurrentCell = dgv.Rows(0).Cells("泳法")
        Assert.Empty(ModalTitles)
        Assert.Equal(1, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 泳法マスタ WHERE 泳法 = 'O''Neill'")))
    End Sub

    ' 初期データの泳法に打ったキーで出る「初期データの編集はできません。」に i を打つ：画面は OK まで残り、
    ' プログラムは続く（Mono のメッセージボックスは i を3つ目のボタンのキーとして読み、ボタンが2つ以下だと例外で終わった）
    <Fact>
    Public Sub Setup_LetterITypedIntoTheRefusalMessage_LeavesItOpen()
        ' This class's own OpenMain is used here. The main form stays open until the end of the
        ' test.
        Dim main As Swimmy.frmMain = OpenMain(OpenSampleMeet())
        Dim dlg As New Swimmy.dlgSetup(True, "試験大会")
        Dim dgv As DataGridView = OpenSetupGrid(dlg)
        ' Row 1 is a built-in stroke, so a key typed into it raises the refusal message.
        dgv.CurrentCell = dgv.Rows(1).Cells("泳法")
        ' XplatUI and its PostMessage are not public in Mono's Windows Forms, so reflection picks
        ' the overload whose first parameter is an IntPtr handle.
        Dim post As Reflection.MethodInfo = Type.GetType("System.Windows.Forms.XplatUI, System.Windows.Forms").GetMethods(Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).First(Function(m) m.Name = "PostMessage" AndAlso m.GetParameters()(0).ParameterType Is GetType(IntPtr))
        Dim openAfterI As Boolean = False
        ' Later runs this from the box's own message loop. The posted character therefore reaches
        ' the box before the callback queued after it runs.
        OnModal(Later(Sub(box)
                          ' X が積むのと同じに、押されたキーの文字をメッセージボックスのループに積む
                          post.Invoke(Nothing, {box.ActiveControl.Handle, [Enum].ToObject(post.GetParameters()(1).ParameterType, &H102), New IntPtr(AscW("i"c)), IntPtr.Zero})
                          ' BeginInvoke queues behind the posted character, so openAfterI records
                          ' whether the box survived the i before PressOK closes it.
                          box.BeginInvoke(New MethodInvoker(Sub()
                                                                openAfterI = box.Visible
                                                                PressOK(box)
                                                            End Sub))
                      End Sub))
        ' The key-down for F goes straight into the grid's WndProc as if typed into the selected
        ' built-in cell. This raises the refusal box that the handler above acts on.
        CallPrivate(dgv, "WndProc", Message.Create(dgv.Handle, &H100, New IntPtr(Keys.F), IntPtr.Zero))
        Assert.True(openAfterI)
        ' The refused key must not have put the cell into edit mode.
        Assert.False(dgv.IsCurrentCellInEditMode)
        dlg.Close()
        main.Close()
    End Sub

    ' 団体種目の泳者：グリッドで消した行は除き、並びの順に 順序 1.. で保存する
    <Fact>
    Public Sub StyleDetail_SavesRelayLegsInGridOrder()
        NewMeet()
        ' Event 30 gets four legs, 順序 1 to 4, each using individual event 1.
        UpdateDatabase(New List(Of String) From {
            "INSERT INTO 種目マスタ (種目ID, 種目, 泳法ID, 距離ID) VALUES (30, 'ﾘﾚｰ100m(2)', 6, 3)",
            "INSERT INTO 団体種目DB VALUES (30, 1, 1), (30, 2, 1), (30, 3, 1), (30, 4, 1)"})
        Dim dlg As New Swimmy.dlgSetupStyleDetail(30, 100)
        OnModal(Later(Sub(f)
                          Dim dgv As DataGridView = Find(Of DataGridView)(f, "dgvStyleDetail")
                          ' Selecting row 0 and calling ProcessDeleteKey removes it as the Delete
                          ' key would, leaving three legs of event 1.
                          dgv.Rows(0).Selected = True
                          CallPrivate(dgv, "ProcessDeleteKey", Keys.Delete)
                          ' Appending to the bound DataTable adds a fourth leg for individual
                          ' event 8, so the saved order should read 1, 1, 1, 8.
                          CType(dgv.DataSource, DataTable).Rows.Add(8, "背泳ぎ25m", 25)
                          Click(f, "btnOK")
                      End Sub))
        ' ShowDialog blocks until btnOK closes the dialog, and the Later handler runs inside that
        ' dialog's loop.
        Assert.Equal(DialogResult.OK, dlg.ShowDialog())
        Assert.Equal(New Object() {1, 1, 1, 8}, GetTableFromSQL("SELECT 個人種目ID FROM 団体種目DB WHERE 種目ID = 30 ORDER BY 順序").Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray())
        ' One deletion plus one addition leaves four rows renumbered from 1, so the maximum 順序 is
        ' 4, not 5.
        Assert.Equal(4, GetValuefromSQL("SELECT MAX(順序) FROM 団体種目DB WHERE 種目ID = 30"))
    End Sub

    ' 18 大会設定：作成時の画面を読むだけで最後まで進め、大会ファイルも PROVIDER も変わらない
    <Fact>
    Public Sub SetupRace_ShowsMeetReadOnly()
        Dim file As String = OpenSampleMeet()
        Dim main As Swimmy.frmMain = OpenMain(file)
        ' The raw bytes are kept, so any byte the wizard writes to the file fails the last
        ' assertion.
        Dim before() As Byte = IO.File.ReadAllBytes(file)
        ' PROVIDER is copied so the test can check that the wizard leaves the connection string as
        ' it found it.
        Dim provider As String = PROVIDER
        Dim name As String = "", editable As Boolean = True
        ' The values are only captured inside the handler and asserted after the call, because a
        ' failing assertion inside Later would merely close the form.
        OnModal(Later(Sub(f)
                          name = Find(Of ComboBox)(f, "cmbRaceName").Text
                          editable = Find(Of ComboBox)(f, "cmbRaceName").Enabled
                          ' btnNext1 to btnNext6 are clicked in order to walk every page to the
                          ' end.
                          For i As Integer = 1 To 6
                              Click(f, "btnNext" & i)
                          Next
                      End Sub))
        CallPrivate(main, "btnSetupRace_Click", main, EventArgs.Empty)
        Assert.Equal("テスト水泳大会", name)
        Assert.False(editable)
        Assert.Equal(provider, PROVIDER)
        Assert.Equal(before, IO.File.ReadAllBytes(file))
        main.Close()
    End Sub

    ' 19 ライセンスキー：ID と料金を示し、誤ったキーは拒んで保存しない
    <Fact>
    Public Sub LicenseKey_ShowsIdAndFeeAndRefusesWrongKey()
        Dim main As Swimmy.frmMain = OpenMain(OpenSampleMeet())
        Dim id As String = "", amount As String = ""
        ModalTitles.Clear()
        OnModal(Later(Sub(f)
                          id = Find(Of TextBox)(f, "txtID").Text
                          amount = Find(Of TextBox)(f, "txtAmount").Text
                          ' The displayed ID is typed in as the key, which is expected to be
                          ' refused.
                          Find(Of TextBox)(f, "txtLicenceKey").Text = id
                          ' The refusal box finds no queued handler, so the timer records its
                          ' title and closes it. Cancel then ends the dialog.
                          Click(f, "btnOK")
                          Click(f, "btnCancel")
                      End Sub))
        CallPrivate(main, "btnLicenseKey_Click", main, EventArgs.Empty)
        Assert.Equal(GetValuefromSQL("SELECT ライセンスID FROM 大会マスタ"), id)
        ' In VB the backslash is not an escape character, so the expected text is literally
        ' backslash followed by 3980.
        Assert.Equal("\3980", amount)
        Assert.Contains("ライセンスキー", ModalTitles)
        ' ToString turns a DBNull into "", so both a NULL and an empty key pass.
        Assert.Equal("", GetValuefromSQL("SELECT ライセンスキー FROM 大会マスタ").ToString)
        main.Close()
    End Sub

    ' 20 パスワード：設定すると、大会を開くときに dlgPassword で聞かれる
    <Fact>
    Public Sub Password_SetThenOpeningAsksForIt()
        Dim file As String = OpenSampleMeet()
        Dim main As Swimmy.frmMain = OpenMain(file)
        OnModal(Later(Sub(f)
                          ' Both new-password fields match and the old-password field is left
                          ' empty.
                          Find(Of TextBox)(f, "txtPasswordNew1").Text = "abc"
                          Find(Of TextBox)(f, "txtPasswordNew2").Text = "abc"
                          Click(f, "btnOK")
                      End Sub))
        CallPrivate(main, "btnPassword_Click", main, EventArgs.Empty)
        Assert.Equal("abc", GetValuefromSQL("SELECT パスワード FROM 大会マスタ"))
        Dim asked As Form = Nothing
        ' This is queued before OpenFile, so the prompt that OpenFile opens is captured in asked
        ' and answered with abc.
        OnModal(Later(Sub(f)
                          asked = f
                          Find(Of TextBox)(f, "txtPassword").Text = "abc"
                          Click(f, "btnOK")
                      End Sub))
        CallPrivate(main, "OpenFile", file)
        Assert.IsType(Of Swimmy.dlgPassword)(asked)
        ' DialogResult OK shows the prompt accepted abc, rather than the timer closing it.
        Assert.Equal(DialogResult.OK, asked.DialogResult)
        main.Close()
    End Sub

    ' 空の新しいパスワードで解除する
    <Fact>
    Public Sub Password_RemovedWhenNewIsEmpty()
        OpenSampleMeet()
        ' The password is set directly so the dialog's old-password check has a value to match.
        UpdateDatabase("UPDATE 大会マスタ SET パスワード = 'abc'")
        OnModal(Later(Sub(f)
                          ' Only the old password is entered, and both new fields stay empty.
                          Find(Of TextBox)(f, "txtPasswordOld").Text = "abc"
                          Click(f, "btnOK")
                      End Sub))
        Assert.Equal(DialogResult.OK, New Swimmy.dlgSetupPassword().ShowDialog())
        ' An empty new password is expected to store NULL, not an empty string.
        Assert.Equal(DBNull.Value, GetValuefromSQL("SELECT パスワード FROM 大会マスタ"))
    End Sub

    ' 21 表示：列のチェックを外すと列を隠し、その列幅（0）が大会に残って開き直しても隠れたまま
    <Fact>
    Public Sub ViewPanel_HidesColumnAndKeepsItAfterReopen()
        Dim file As String = OpenSampleMeet()
        Dim main As Swimmy.frmMain = OpenMain(file)
        ' Clicking miView opens the view panel, which holds a checkbox per column plus a bulk
        ' toggle.
        Find(Of MenuStrip)(main, "msMenu").Items("miView").PerformClick()
        ' Cast(Of CheckBox) throws if the panel holds any other kind of control.
        Dim chk As CheckBox = Find(Of TableLayoutPanel)(main, "tlpMenuView").Controls.Cast(Of CheckBox).First(Function(c) c.Text = "ﾌﾘｶﾞﾅ")
        chk.Checked = False
        Dim dgv As DataGridView = Find(Of DataGridView)(main, "dgvOrderIndividual")
        Assert.False(dgv.Columns("ﾌﾘｶﾞﾅ").Visible)
        ' Reopening the same file reloads the widths from 印刷マスタ into the same grid object.
        CallPrivate(main, "OpenFile", file)
        Assert.False(dgv.Columns("ﾌﾘｶﾞﾅ").Visible)
        ' 列幅1 is a comma-separated list indexed by the column's Index, not its display position.
        ' With '40,0,120', a column at Index 1 reads 0.
        Assert.Equal("0", GetValuefromSQL("SELECT 列幅1 FROM 印刷マスタ WHERE 画面ID = 0").ToString.Split(","c)(dgv.Columns("ﾌﾘｶﾞﾅ").Index))
        main.Close()
    End Sub

    ' 列をすべて表示しているときの一括の箱は「すべて非表示」で、押すと列をすべて隠す
    <Fact>
    Public Sub ViewPanel_AllShownOffersHideAll()
        Dim main As Swimmy.frmMain = OpenMain(OpenSampleMeet())
        Find(Of MenuStrip)(main, "msMenu").Items("miView").PerformClick()
        ' The last box is the bulk toggle, and the others map to columns in order.
        Dim boxes As List(Of CheckBox) = Find(Of TableLayoutPanel)(main, "tlpMenuView").Controls.Cast(Of CheckBox).ToList()
        Assert.Equal("すべて非表示", boxes.Last().Text)
        ' OnClick raises Click as a mouse click would, including the checkbox's own toggle
        ' handling.
        CallPrivate(boxes.Last(), "OnClick", EventArgs.Empty)
        ' Every column box must end unchecked.
        Assert.All(boxes.Take(boxes.Count - 1), Sub(c) Assert.False(c.Checked))
        Assert.False(Find(Of DataGridView)(main, "dgvOrderIndividual").Columns("ﾌﾘｶﾞﾅ").Visible)
        main.Close()
    End Sub

    ' 列幅は印刷マスタを通って開き直しても同じ
    <Fact>
    Public Sub ColumnWidths_RoundTripThroughPrintMaster()
        Dim file As String = OpenSampleMeet()
        Dim main As Swimmy.frmMain = OpenMain(file)
        Dim dgv As DataGridView = Find(Of DataGridView)(main, "dgvOrderIndividual")
        ' No further step saves the width before the file is reopened, so setting Width alone must
        ' write it to 印刷マスタ.
        dgv.Columns("氏名").Width = 123
        CallPrivate(main, "OpenFile", file)
        Assert.Equal(123, dgv.Columns("氏名").Width)
        main.Close()
    End Sub

    ' 22 バージョン情報
    <Fact>
    Public Sub About_ShowsProductAndVersion()
        Dim main As Swimmy.frmMain = OpenMain(OpenSampleMeet())
        Dim version As String = ""
        ' The handler is not wrapped in Later, so it runs on the timer tick, reads the label and
        ' closes the form directly.
        OnModal(Sub(f)
                    version = Find(Of Label)(f, "lblVersion").Text
                    f.Close()
                End Sub)
        CallPrivate(main, "btnAbout_Click", main, EventArgs.Empty)
        ' The expected text is バージョン followed by the full four-part assembly version of the main
        ' program.
        Assert.Equal("バージョン " & GetType(Swimmy.frmMain).Assembly.GetName().Version.ToString(), version)
        main.Close()
    End Sub

    ' 23 ヘルプ：F1 で LoadHelp が実行フォルダの Help.txt を表示する（読めなければ「エラー」）
    <Fact>
    Public Sub Help_F1ShowsHelpText()
        Dim main As Swimmy.frmMain = OpenMain(OpenSampleMeet())
        ModalTitles.Clear()
        ' With nothing queued, the help form is recorded and closed. Exactly one title, ヘルプ, must
        ' appear, so an エラー box fails the test.
        OnModal()
        ' The KeyDown handler is called directly so that the test does not depend on keyboard
        ' focus.
        CallPrivate(main, "frmMain_KeyDown", main, New KeyEventArgs(Keys.F1))
        Assert.Equal({"ヘルプ"}, ModalTitles)
        main.Close()
    End Sub

    ' キー登録済みの大会では Load が OK で閉じる：Mono でもモニタリングの案内は出さずに OK を返す
    ' （キーは作らないので、その分岐と同じく Load の中で OK にして閉じる）
    <Fact>
    Public Sub LicenseKey_ClosedInLoad_ShowsNoMonitoringMessage()
        OpenSampleMeet()
        Dim dlg As New Swimmy.dlgLicenseKey
        ' Setting DialogResult and closing inside Load ends ShowDialog before the form stays
        ' visible long enough for a timer tick.
        AddHandler dlg.Load, Sub()
                                 dlg.DialogResult = DialogResult.OK
                                 dlg.Close()
                             End Sub
        ModalTitles.Clear()
        ' The timer is started so that a monitoring box, if any, would be recorded instead of
        ' blocking ShowDialog.
        OnModal()
        Assert.Equal(DialogResult.OK, dlg.ShowDialog())
        Assert.DoesNotContain("モニタリング試用募集中", ModalTitles)
    End Sub

End Class
