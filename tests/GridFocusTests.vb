''' <summary>
''' 表のフォーカスと新しい行（stubs/DataGridViewFocus.vb、DataGridViewNewRowValue.vb）：表を押すとその表にフォーカスが移って
''' 左のメニューの切り取りが効き、新規作成の競技方法の表に入ると新しい行にプログラムNOが付く
''' </summary>
Public Class GridFocusTests

    ''' <summary>
    ''' Exercises grid focus, new-row defaults, Escape and Enter handling, and row checks in the
    ''' application's grids. It sets current cells and editor text directly and sends mouse and key
    ''' input through the grids' protected methods. Wizard tests share NewMeetWizard, which also
    ''' copies Data.mdb into the startup folder that CloseWizard deletes, and ToProgramPage, which
    ''' FileJobsTests also calls through CallPrivate. Other tests start from NewMeet or OpenMain and
    ''' check the saved rows with SQL once the grid has committed them.
    ''' </summary>
    <Fact>
    Public Sub ClickOnAnEntryTime_FocusesTheGrid_SoTheMenuCutTakesIt()
        OpenSampleMeet()
        Dim main As New Swimmy.frmMain
        Dim provider As String = Swimmy.ModuleMain.PROVIDER
        ' The provider set by OpenSampleMeet is put back during Load, so whatever Load does,
        ' PROVIDER ends up pointing at the sample meet.
        AddHandler main.Load, Sub() Swimmy.ModuleMain.PROVIDER = provider
        OnModal()
        main.Show()
        Application.DoEvents()
        OnModal(Sub(f)
                    ' Only the dialog's top-level controls are searched here; the editable combo
                    ' is the file-name box.
                    f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Swimmy.ModuleMain.strFilePath
                    f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                End Sub)
        CallPrivate(main, "btnOpen_Click", main, EventArgs.Empty)
        ' 所属の表にフォーカスがある状態で、選手の表の自由形50m（山田 花子、0:38.50）を押す
        main.dgvOrderGroup.Focus()
        Dim grid As Swimmy.DataGridViewEX = main.dgvOrderIndividual
        ' Cell of column '2' in row 0; the click lands 5 pixels inside its top-left corner.
        Dim cell As Drawing.Rectangle = grid.GetCellDisplayRectangle(grid.Columns("2").Index, 0, False)
        Dim click As New MouseEventArgs(MouseButtons.Left, 1, cell.X + 5, cell.Y + 5, 0)
        ' Down and up go through the protected overrides, so the grid's own focus handling runs
        ' without real input.
        CallPrivate(grid, "OnMouseDown", click)
        CallPrivate(grid, "OnMouseUp", click)
        CallPrivate(main, "btnCut_Click", main, EventArgs.Empty)
        Assert.Equal(DBNull.Value, grid.Rows(0).Cells("2").Value)
        ' The cut time reaches the clipboard in seconds: 0:38.50 becomes '38.5'.
        Assert.Equal("38.5", Clipboard.GetText())
        main.Close()
    End Sub

    <Fact>
    Public Sub NewMeetWizard_EnteringTheProgramGridsNewRow_NumbersIt()
        Dim d As Swimmy.dlgNew = NewMeetWizard()
        Try
            ToProgramPage(d)
            ' 競技方法の表の新しい行に入る（DefaultValuesNeeded は新しい行と他の行のプログラムNOを比べる）
            Dim grid As Swimmy.DataGridViewEX = d.dgvRace2Individual
            grid.Focus()
            grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("種目")
            ' Entering the new row numbered the first row 1.
            Assert.Equal(1, CInt(grid.Rows(0).Cells("プログラムNO").Value))
        Finally
            CloseWizard(d)
        End Try
    End Sub

    ''' <summary>競技方法の表：新しい行でプログラムNOを打ち、ESC を押すと入力だけが取り消され、行は新しい行に戻る（画面は閉じない）</summary>
    <Fact>
    Public Sub NewMeetWizard_EscInTheProgramGridsNewRow_CancelsTheEdit()
        Dim d As Swimmy.dlgNew = NewMeetWizard()
        Try
            ToProgramPage(d)
            Dim grid As Swimmy.DataGridViewEX = d.dgvRace2Individual
            grid.Focus()
            grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("プログラムNO")
            grid.BeginEdit(True)
            grid.EditingControl.Text = "5"
            PressKey(grid.EditingControl, Keys.Escape)
            Assert.False(grid.IsCurrentCellInEditMode)
            ' After Escape only the new row remains, and its cell shows the default 1 again, not
            ' the typed 5.
            Assert.Equal(1, grid.Rows.Count)
            Assert.Equal(1, CInt(grid.CurrentCell.Value))
        Finally
            CloseWizard(d)
        End Try
    End Sub

    ''' <summary>新規作成1ページ目のクラスの表：打ったクラス名が Enter ごとに確定して保存され、カンマ入りはメッセージのあと ESC で取り消せる</summary>
    <Fact>
    Public Sub NewMeetWizard_ClassesTypedWithEnter_AreSaved()
        Dim d As Swimmy.dlgNew = NewMeetWizard()
        Try
            Dim grid As Swimmy.DataGridViewEX = d.dgvClass1Individual
            grid.Focus()
            ModalTitles.Clear()
            OnModal(AddressOf PressOK)
            ' 'A,B' contains a comma, so Enter raises the error answered by PressOK and Escape
            ' drops the entry. The other two names are committed by Enter alone.
            For Each name As String In {"A,B", "OpenA", "OpenB"}
                grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("クラス")
                grid.BeginEdit(True)
                grid.EditingControl.Text = name
                PressKey(grid.EditingControl, Keys.Enter)
                If name = "A,B" Then PressKey(grid.EditingControl, Keys.Escape)
            Next
            Assert.Equal({"エラー"}, ModalTitles)
            d.btnNext1.PerformClick()
            Assert.Equal("OpenA,OpenB", String.Join(",", GetTableFromSQL("SELECT クラス FROM クラスマスタ ORDER BY クラスID").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString())))
        Finally
            CloseWizard(d)
        End Try
    End Sub

    ''' <summary>過去の大会のある状態で新規作成の画面を開き、大会名と会場を入れる</summary>
    Private Function NewMeetWizard() As Swimmy.dlgNew
        OpenSampleMeet()   ' 過去の大会（大会名・会場の一覧）
        ' CloseWizard deletes this copy, so callers pair the two in Try/Finally.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data.mdb"), Path.Combine(Application.StartupPath, "Data.mdb"), True)
        Dim d As New Swimmy.dlgNew(True)
        d.Show()
        d.cmbRaceName.Text = "新しい大会"
        d.cmbRacePlace.Text = "市民プール"
        Return d
    End Function

    Private Sub CloseWizard(d As Swimmy.dlgNew)
        d.Close()
        File.Delete(Path.Combine(Application.StartupPath, "Data.mdb"))
    End Sub

    ''' <summary>キーを押したときと同じに、編集中のテキストボックスからキーを処理させる</summary>
    Private Sub PressKey(box As Control, key As Keys)
        ' The key code goes in wParam, and lParam is left zero.
        Dim msg As Message = Message.Create(box.Handle, &H100, New IntPtr(key), IntPtr.Zero)   ' WM_KEYDOWN
        box.PreProcessMessage(msg)
        Application.DoEvents()
    End Sub

    ''' <summary>クラスのサンプルを読み、競技（自由形50m）を入れて競技方法のページへ進む</summary>
    Private Sub ToProgramPage(d As Swimmy.dlgNew)
        ' Registered before the click, because the sample dialog opens during it.
        OnModal(Sub(f) CType(f, Swimmy.dlgClassSample).btnOK.PerformClick())
        d.btnClassSample.PerformClick()
        d.btnNext1.PerformClick()
        d.btnNext2.PerformClick()
        ' 開催競技：自由形50m（女子・男子、タイム決勝、全クラス）
        Dim dt As DataTable = CType(d.dgvRace1Individual.DataSource, DataTable)
        Dim classes As List(Of DataColumn) = dt.Columns.Cast(Of DataColumn).Where(Function(c) IsInteger(c.ColumnName)).ToList()
        Dim row As DataRow = dt.NewRow()
        row("種目ID") = 2 : row("性別ID") = 1 : row("レースID") = 1
        For Each c In classes : row(c) = True : Next
        row("クラス") = String.Join(",", classes.Select(Function(c) c.ColumnName))
        dt.Rows.Add(row)
        For Each blank In dt.Select("種目ID IS NULL") : blank.Delete() : Next
        d.btnNext3.PerformClick()
    End Sub

    ''' <summary>リレーの泳者の表（詳細）：新しい行で一覧から選んだ種目が、2人目以降も確定して保存される</summary>
    <Fact>
    Public Sub RelayLegsChosenInTheNewRow_AreSaved()
        NewMeet()
        ' The later count looks for rows with 種目ID 90 in 団体種目DB.
        Dim d As New Swimmy.dlgSetupStyleDetail(90, 50)
        Try
            d.Show()
            Dim grid As Swimmy.DataGridViewEX = CType(d.Controls.Find("dgvStyleDetail", True)(0), Swimmy.DataGridViewEX)
            grid.Focus()
            For Each style As String In {"自由形25m", "背泳ぎ25m"}
                grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("種目")
                grid.BeginEdit(True)
                Dim box As ComboBox = CType(grid.EditingControl, ComboBox)
                box.SelectedIndex = box.FindStringExact(style)
                ' 一覧を閉じて表を押す（.NET では選んだ行が確定前の行になり、下に新しい行が出る）
                Dim r As Drawing.Rectangle = grid.GetCellDisplayRectangle(grid.Columns("種目").Index, grid.CurrentCellAddress.Y, False)
                CallPrivate(grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, r.X + 5, r.Y + 5, 0))
            Next
            OnModal()
            ' Focus moves to OK before the click, as it would when a user clicks it. Two rows must
            ' then be saved.
            CType(d.Controls.Find("btnOK", True)(0), Button).Focus()
            CType(d.Controls.Find("btnOK", True)(0), Button).PerformClick()
            Assert.Equal(2, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 団体種目DB WHERE 種目ID = 90")))
        Finally
            d.Close()
        End Try
    End Sub

    ''' <summary>種目の表：新しい行に種目名を打って同じ行の泳法を押すと、行は確定せずにそのセルへ移る</summary>
    <Fact>
    Public Sub SetupEventNameTypedThenStrokeClicked_StaysInTheRow()
        NewMeet()
        Dim dlg As New Swimmy.dlgSetup(True, "試験大会")
        Try
            Dim grid As Swimmy.DataGridViewEX = OpenSetupGrid(dlg, 2)
            grid.Focus()
            Dim intRow As Integer = grid.NewRowIndex
            grid.CurrentCell = grid.Rows(intRow).Cells("種目")
            grid.BeginEdit(True)
            grid.EditingControl.Text = "潜水50m"
            OnModal()
            Dim r As Drawing.Rectangle = grid.GetCellDisplayRectangle(grid.Columns("泳法").Index, intRow, False)
            CallPrivate(grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, r.X + 5, r.Y + 5, 0))
            Application.DoEvents()
            ' The current cell moved to 泳法 in the same row, and no event was saved yet.
            Assert.Equal(New Drawing.Point(grid.Columns("泳法").Index, intRow), grid.CurrentCellAddress)
            Assert.Equal(0, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 種目マスタ WHERE 種目 = '潜水50m'")))
        Finally
            OnModal()
            dlg.Close()
        End Try
    End Sub

    ''' <summary>泳法の表：新しい行に登録済みの泳法を打って離れ、「既に登録があります（ESCキーでキャンセル）」のあと ESC を押すと、追加した行が取り消されて新しい行に戻る</summary>
    <Fact>
    Public Sub SetupDuplicateStrokeThenEsc_CancelsTheAddedRow()
        NewMeet()
        Dim dlg As New Swimmy.dlgSetup(True, "試験大会")
        Try
            Dim grid As Swimmy.DataGridViewEX = OpenSetupGrid(dlg)
            CallPrivate(grid, "CreateHandle")
            grid.Focus()
            Dim intRow As Integer = grid.NewRowIndex
            grid.CurrentCell = grid.Rows(intRow).Cells("泳法")
            grid.BeginEdit(True)
            grid.EditingControl.Text = "自由形"
            OnModal(AddressOf PressOK)
            ' Leaving the row raises the duplicate message answered by PressOK. Escape then
            ' cancels the added row.
            grid.CurrentCell = grid.Rows(0).Cells("泳法")
            PressKey(grid, Keys.Escape)
            ' 別の行へ移れ、追加した行は新しい行に戻っている
            grid.CurrentCell = grid.Rows(0).Cells("泳法")
            Assert.Equal(intRow, grid.NewRowIndex)
            ' Only the 自由形 that was already registered exists.
            Assert.Equal(1, CInt(GetValuefromSQL("SELECT COUNT(*) FROM 泳法マスタ WHERE 泳法 = '自由形'")))
        Finally
            OnModal()
            dlg.Close()
        End Try
    End Sub

    ''' <summary>プログラム12（メドレーリレー200m 男子）の途中記録の200mに打った記録は、Enter で途中記録の表が次の競技（2行）に替わっても記録DBへ入り、表はフォーカスを保つ</summary>
    <Fact>
    Public Sub RelayFinalTimeBeforeARaceWithFewerLaps_IsSavedWithEnter()
        Dim main As Swimmy.frmMain = OpenMain()
        OnModal(Later(Sub(f) CType(f, Swimmy.dlgExeProgram).btnOK.PerformClick()), AddressOf PressOK, AddressOf PressOK)
        CallPrivate(main, "btnExeProgram_Click", main, EventArgs.Empty)
        ' First row of programme 12 with a swimmer, so it has a 記録ID to check.
        Dim relay As DataGridViewRow = main.dgvProgramRace.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("プログラムNO").Value = 12 AndAlso r.Cells("選手ID").Value IsNot DBNull.Value)
        main.dgvProgramRace.CurrentCell = relay.Cells("記録")
        Dim lap As DataGridView = main.dgvProgramLap
        lap.Focus()
        ' The last lap row is the 200m split.
        lap.CurrentCell = lap.Rows(lap.Rows.Count - 1).Cells("記録")
        lap.BeginEdit(True)
        lap.EditingControl.Text = "2:02.50"
        PressKey(lap.EditingControl, Keys.Enter)
        Assert.Equal(202.5, CDbl(GetValuefromSQL("SELECT 記録 FROM 記録DB WHERE 記録ID = " & relay.Cells("記録ID").Value)))
        ' After Enter the lap grid shows the next race, with two rows.
        Assert.Equal(2, lap.Rows.Count)
        Assert.True(lap.ContainsFocus)
        main.Close()
    End Sub

    ''' <summary>申込一覧：途中の所属（みなとスイミング）を所属の削除で消したあと、新しい行に打った所属が保存される</summary>
    <Fact>
    Public Sub ClubTypedAfterDeletingAMiddleClub_IsSaved()
        Dim main As Swimmy.frmMain = OpenMain()
        Dim groups As Swimmy.DataGridViewEX = main.dgvOrderGroup
        groups.Focus()
        groups.CurrentCell = groups.Rows(1).Cells("所属")
        ' Sets ContextMenuStrip's non-public source_control field as if the menu had opened over
        ' the club grid, so the delete handler acts on that grid.
        GetType(ContextMenuStrip).GetField("source_control", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(main.cmsMenuOrder, groups)
        OnModal(AddressOf PressOK)
        CallPrivate(main, "tsmiOrderDelete_Click", main, EventArgs.Empty)
        groups.CurrentCell = groups.Rows(groups.NewRowIndex).Cells("所属")
        groups.BeginEdit(True)
        groups.EditingControl.Text = "HigashiSC"
        groups.CurrentCell = groups.Rows(0).Cells("所属")
        ' Leaving the new row saved the typed club.
        Assert.NotNull(GetValuefromSQL("SELECT 所属ID FROM 所属マスタ WHERE 所属 = 'HigashiSC'"))
        main.Close()
    End Sub

    ''' <summary>競技方法の表：新しい行に No. だけ入れて1行目へ移ろうとし、「性別が設定されていません。（ESCキーでキャンセル）」のあと ESC を押すと、行が取り消されて新しい行に戻る</summary>
    <Fact>
    Public Sub NewMeetWizard_ProgramRowRefusedThenEsc_CancelsTheRow()
        Dim d As Swimmy.dlgNew = NewMeetWizard()
        Try
            ToProgramPage(d)
            Dim grid As Swimmy.DataGridViewEX = d.dgvRace2Individual
            grid.Focus()
            ' 1行目：自由形50m 女子 タイム決勝
            grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("種目")
            For Each choice As String() In {({"種目", "自由形50m"}), ({"性別", "女子"}), ({"レース", "タイム決勝"})}
                grid.CurrentCell = grid.CurrentRow.Cells(choice(0))
                grid.BeginEdit(True)
                CType(grid.EditingControl, ComboBox).SelectedIndex = CType(grid.EditingControl, ComboBox).FindStringExact(choice(1))
            Next
            grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("プログラムNO")
            grid.BeginEdit(True)
            grid.EditingControl.Text = "5"
            ' Leaving raises the sex-not-set message answered by PressOK. Escape then cancels the
            ' row.
            OnModal(AddressOf PressOK)
            grid.CurrentCell = grid.Rows(0).Cells("プログラムNO")
            PressKey(grid, Keys.Escape)
            Assert.Equal(1, CType(grid.DataSource, DataTable).Rows.Count)
            ' One data row remains, and the new row is back at index 1.
            Assert.Equal(1, grid.NewRowIndex)
        Finally
            CloseWizard(d)
        End Try
    End Sub

End Class
