''' <summary>
''' 表のフォーカスと新しい行（stubs/DataGridViewFocus.vb、DataGridViewNewRowValue.vb）：表を押すとその表にフォーカスが移って
''' 左のメニューの切り取りが効き、新規作成の競技方法の表に入ると新しい行にプログラムNOが付く
''' </summary>
Public Class GridFocusTests

    <Fact>
    Public Sub ClickOnAnEntryTime_FocusesTheGrid_SoTheMenuCutTakesIt()
        OpenSampleMeet()
        Dim main As New Swimmy.frmMain
        Dim provider As String = Swimmy.ModuleMain.PROVIDER
        AddHandler main.Load, Sub() Swimmy.ModuleMain.PROVIDER = provider
        OnModal()
        main.Show()
        Application.DoEvents()
        OnModal(Sub(f)
                    f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Swimmy.ModuleMain.strFilePath
                    f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                End Sub)
        CallPrivate(main, "btnOpen_Click", main, EventArgs.Empty)
        ' 所属の表にフォーカスがある状態で、選手の表の自由形50m（山田 花子、0:38.50）を押す
        main.dgvOrderGroup.Focus()
        Dim grid As Swimmy.DataGridViewEX = main.dgvOrderIndividual
        Dim cell As Drawing.Rectangle = grid.GetCellDisplayRectangle(grid.Columns("2").Index, 0, False)
        Dim click As New MouseEventArgs(MouseButtons.Left, 1, cell.X + 5, cell.Y + 5, 0)
        CallPrivate(grid, "OnMouseDown", click)
        CallPrivate(grid, "OnMouseUp", click)
        CallPrivate(main, "btnCut_Click", main, EventArgs.Empty)
        Assert.Equal(DBNull.Value, grid.Rows(0).Cells("2").Value)
        Assert.Equal("38.5", Clipboard.GetText())
        main.Close()
    End Sub

    <Fact>
    Public Sub NewMeetWizard_EnteringTheProgramGridsNewRow_NumbersIt()
        OpenSampleMeet()   ' 過去の大会（大会名・会場の一覧）
        Dim startupData As String = Path.Combine(Application.StartupPath, "Data.mdb")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data.mdb"), startupData, True)
        Dim d As New Swimmy.dlgNew(True)
        Try
            d.Show()
            d.cmbRaceName.Text = "新しい大会"
            d.cmbRacePlace.Text = "市民プール"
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
            ' 競技方法の表の新しい行に入る（DefaultValuesNeeded は新しい行と他の行のプログラムNOを比べる）
            Dim grid As Swimmy.DataGridViewEX = d.dgvRace2Individual
            grid.Focus()
            grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells("種目")
            Assert.Equal(1, CInt(grid.Rows(0).Cells("プログラムNO").Value))
        Finally
            d.Close()
            File.Delete(startupData)
        End Try
    End Sub

End Class
