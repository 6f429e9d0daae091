' Shows a print preview laid over the main form and exports frmPrint's program grid to an Excel
' workbook. Load copies the main form's bounds and resets zoom and page state, while WndProc and
' the Move handler keep both windows together. udPage and the mouse wheel move CurrentPage within
' 1..MaximumPage and re-render the preview, and Paint copies MaximumPage into udPage.
' FileExportProgram drives Excel through late-bound COM, picks one of three layouts from
' intPrintType, scales grid column widths onto narrow sheet columns and fills one worksheet per
' page. It sets MaximumPage before SetWorkSheet writes that count into each page footer.
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop

''' <summary>
''' Constructed with the main form it overlays; Load and the Move handler both read that form, so it
''' must be given before the dialog is shown.
''' </summary>
Public Class dlgPrintPreview

    '=========================================================
    ' Excel出力設定
    '=========================================================
    Private Const EXCEL_COLUMN_WIDTH As Single = 1.5
    ''' <summary>
    ''' Scaled widths of the visible grid columns are fitted to this many cells: singMagnification
    ''' is this count divided by the summed pixel widths, e.g. 38 / 380 = 0.1, so a 120-pixel column
    ''' spans 12 cells of EXCEL_COLUMN_WIDTH.
    ''' </summary>
    Private Const EXCEL_COLUMN_COUNT As Integer = 38
    ''' <summary>
    ''' Together with EXCEL_ROW_COUNT this fixes the page height at 15.5 × 48 = 744 points; each
    ''' sheet row gets 744 / intPrintRowCount, e.g. 744 / 24 = 31 points, so pages keep the same
    ''' total height whatever the row count.
    ''' </summary>
    Private Const EXCEL_ROW_HEIGHT As Single = 15.5
    Private Const EXCEL_ROW_COUNT As Integer = 48

    ' タイトルバー無しでウィンドウの移動を無効化するためのWindowsAPI
    Private Const WM_SYSCOMMAND As Integer = &H112
    ''' <summary>
    ''' The low four bits of WParam in WM_SYSCOMMAND are used by the system, so WndProc masks them
    ''' with &amp;HFFF0 before comparing; a caption drag such as &amp;HF012 matches SC_MOVE as well.
    ''' </summary>
    Private Const SC_MOVE As Integer = &HF010
    ''' <summary>
    ''' When False, WndProc swallows the move command so the dialog cannot be dragged. Load sets it
    ''' True only when the main form is in the Normal window state, so a dialog over a maximized or
    ''' minimized main form stays put.
    ''' </summary>
    Private MoveFlag As Boolean = False

    ''' <summary>
    ''' Setting Result to zero and returning without the base call consumes the move command; every
    ''' other message, and any move while MoveFlag is True, gets the default handling.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Windowsに送られるメッセージを処理するメソッド
        If Not MoveFlag AndAlso
                m.Msg = WM_SYSCOMMAND AndAlso (m.WParam.ToInt32 And &HFFF0) = SC_MOVE Then
            ' ウインドウの移動
            m.Result = IntPtr.Zero
        Else
            ' 移動じゃなければ、元のメソッドを実行
            MyBase.WndProc(m)
        End If
    End Sub

    '=========================================================
    ' 成員定数
    '=========================================================
    Private Const HINT_SETUP_PRINT As String = "プログラムまたはランキング画面の印刷のみ有効です。"

    '=========================================================
    ' 成員変数
    '=========================================================
    Private _frm As frmMain

    '=========================================================
    ' コンストラクタ
    '=========================================================
    Public Sub New(frm As frmMain)

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _frm = frm

    End Sub

    '=========================================================
    ' 印刷プレビューロード
    '=========================================================
    Private Sub dlgPrintPreview_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' 位置とサイズを合わせる
        Top = _frm.Top
        ' Bounds are copied before the form is first displayed so the dialog covers the main form
        ' exactly; the Move handler keeps them matched afterwards.
        Left = _frm.Left
        Height = _frm.Height
        Width = _frm.Width

        ' Evaluated only here, so a later change of the main form's window state does not change
        ' MoveFlag while the dialog is open.
        MoveFlag = (_frm.WindowState = FormWindowState.Normal)

        ' The Excel button is offered only for index 1 of frmPrint.tscbSelectView; btnExcel_Click
        ' itself does not check the index.
        btnExcel.Visible = (frmPrint.tscbSelectView.SelectedIndex = 1)

        ' ここで各項目を初期化
        ' Mono's preview control keeps the print controller an earlier preview left on pdDocument
        ' (its pages go to that closed preview); a plain one lets this preview put in its own.
        pdDocument.PrintController = New Printing.StandardPrintController
        ppcPreview.Document = pdDocument
        ppcPreview.AutoZoom = True
        ' Tag doubles as the zoom-toggle flag read by ppcPreview_Click: True means the next click
        ' doubles Zoom. It is reset to True wherever AutoZoom is switched back on, so the toggle
        ' restarts from the fitted size.
        ppcPreview.Tag = True
        ' Minimum is set before Value so 1 is in range; if assigning the value raises
        ' udPage_ValueChanged, that handler writes the same page into CurrentPage and invalidates
        ' the preview.
        CurrentPage = 1
        udPage.Minimum = 1
        udPage.Value = CurrentPage

        ' プレビュー再描画
        ppcPreview.InvalidatePreview()

        ' ツールチップ生成
        SetToolTipMenu()
    End Sub

    ''' <summary>
    ''' Keeps the dialog and the main form at the same size and position, whichever of the two
    ''' moved.
    ''' </summary>
    Private Sub dlgPrintPreview_Move(sender As Object, e As System.EventArgs) Handles Me.Move
        ' Move can come before the constructor has stored the main form, and (under Mono, while
        ' the dialog is already Visible) before Load has put the dialog over it.
        If _frm Is Nothing OrElse ppcPreview.Document Is Nothing Then Exit Sub

        ' While the dialog is visible and the main form is Normal, the dialog leads and the main
        ' form follows. Otherwise, e.g. when the main form is maximized or the dialog is not yet
        ' visible, any move of the dialog is undone by copying the main form's bounds back.
        If Visible AndAlso _frm.WindowState = FormWindowState.Normal Then
            ' ウィンドウの移動に合わせて、親フォームも移動
            _frm.Top = Top
            _frm.Left = Left
            _frm.Height = Height
            _frm.Width = Width
        Else
            ' 印刷プレビュー画面を表示後に、
            ' 親フォームでウィンドウの状態や移動、リサイズがあった場合は追従
            Top = _frm.Top
            Left = _frm.Left
            Height = _frm.Height
            Width = _frm.Width
        End If
    End Sub

    Private Sub dlgPrintPreview_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Disposing on close releases the form and the components it owns at once; this instance
        ' cannot be shown again afterwards.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Selects the whole displayed number when the box gets focus, so a typed page number replaces
    ''' the old one instead of being appended to it.
    ''' </summary>
    Private Sub udPage_Enter(sender As System.Object, e As System.EventArgs) Handles udPage.Enter
        '全選択
        Me.udPage.Select(0, udPage.Value.ToString.Length)
    End Sub

    Private Sub udPage_ValueChanged(sender As System.Object, e As System.EventArgs) Handles udPage.ValueChanged
        ' Typing or spinning to another page stores it in CurrentPage and asks the preview to
        ' render again.
        CurrentPage = udPage.Value

        ppcPreview.InvalidatePreview()
    End Sub

    '=========================================================
    ' ページ設定
    '=========================================================
    Private Sub btnSetupPage_Click(sender As Object, e As System.EventArgs) Handles btnSetupPage.Click
        ' A False result from ShowDialogSetupPage leaves the preview as it is; on success zoom
        ' goes back to fitting the page and the click toggle restarts from doubling, since new
        ' settings can change the page size.
        If Not ShowDialogSetupPage() Then Exit Sub

        ' プレビュー再描画
        ppcPreview.AutoZoom = True
        ppcPreview.Tag = True
        ppcPreview.InvalidatePreview()
    End Sub

    '=========================================================
    ' 印刷設定
    '=========================================================
    Private Sub btnSetupPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnSetupPrint.Click
        ' Only views 1 and 2 of tscbSelectView open the print setup; for any other view the click
        ' does nothing, and the tooltip set in SetToolTipMenu is the only hint the user gets.
        If frmPrint.tscbSelectView.SelectedIndex <> 1 AndAlso frmPrint.tscbSelectView.SelectedIndex <> 2 Then Exit Sub

        Dim frm As New dlgSetupPrint(frmPrint.tscbSelectView.SelectedIndex)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The chosen index becomes intPrintType, which FileExportProgram reads to pick layout
            ' 0, 1 or 2; a cancelled dialog leaves it unchanged.
            intPrintType = frm.cmbType.SelectedIndex

            ' プレビュー再描画
            ppcPreview.AutoZoom = True
            ppcPreview.Tag = True
            ppcPreview.InvalidatePreview()
        End If
    End Sub

    '=========================================================
    ' 印刷
    '=========================================================
    Private Sub btnPrint_Click(sender As Object, e As System.EventArgs) Handles btnPrint.Click
        ' A False result from CheckCharge stops here before anything is printed.
        If Not CheckCharge() Then Exit Sub

        Print()
    End Sub

    '=========================================================
    ' Excel出力
    '=========================================================
    Private Sub btnExcel_Click(sender As System.Object, e As System.EventArgs) Handles btnExcel.Click
        ' Same CheckCharge gate as printing. The panel and preview are disabled for the export
        ' because FileExportProgram calls DoEvents, and disabled controls ignore the clicks that
        ' would otherwise be processed mid-export.
        If Not CheckCharge() Then Exit Sub

        pnlPrintPreview.Enabled = False
        ppcPreview.Enabled = False

        ' Starting range only; FileExportProgram widens Maximum to MaximumPage × 2 + 1 once the
        ' page count is known and advances Value as sheets are prepared.
        pbWait.Minimum = 1
        pbWait.Maximum = 2
        pbWait.Value = 1

        '進捗表示（仮）

        ' プログラム出力
        FileExportProgram()

        ' Puts the bar back at its start after the export returns normally, including when the
        ' user cancelled or the grid was empty.
        pbWait.Value = 1

        '進捗表示解除（仮）

        pnlPrintPreview.Enabled = True
        ppcPreview.Enabled = True

    End Sub

    '=========================================================
    ' 終了ボタンクリック
    '=========================================================
    Private Sub btnExit_Click(sender As Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    '=========================================================
    ' プレビュー
    '=========================================================
    Private Sub ppcPreview_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles ppcPreview.Paint
        ' MaximumPage stays 0 until a page count is known, so the limit is copied only when
        ' non-zero; doing it in Paint picks up the count after each re-render.
        If MaximumPage <> 0 Then
            udPage.Maximum = MaximumPage
        End If
    End Sub

    Private Sub ppcPreview_Click(sender As Object, e As System.EventArgs) Handles ppcPreview.Click
        ' Clicks alternate between doubling and halving Zoom, so two clicks return to the previous
        ' zoom.
        ' Mono の PrintPreviewControl は AutoZoom 中の倍率を Zoom に入れない（0 のまま）ので、そのときは等倍から
        If ppcPreview.Zoom <= 0 Then ppcPreview.Zoom = 1
        ' Tag is an Object, so this test depends on late-bound conversion to Boolean. From Zoom
        ' 0.5, one click gives 1.0 and the next gives 0.5 again.
        If ppcPreview.Tag Then
            ppcPreview.Zoom *= 2
        Else
            ppcPreview.Zoom /= 2
        End If
        ppcPreview.Tag = Not ppcPreview.Tag
    End Sub

    Private Sub ppcPreview_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ppcPreview.MouseWheel
        ' Wheel up (positive Delta) steps to the previous page and wheel down to the next,
        ' stopping at 1 and at MaximumPage. Changing udPage.Value also raises udPage_ValueChanged,
        ' which updates CurrentPage and invalidates the preview as well.
        If e.Delta > 0 Then
            If udPage.Value > 1 Then
                udPage.Value -= 1
                CurrentPage = udPage.Value
                ppcPreview.InvalidatePreview()
            End If
        ElseIf e.Delta < 0 Then
            ' While MaximumPage is still 0 this test fails, so the wheel cannot move past the
            ' first page.
            If udPage.Value < MaximumPage Then
                udPage.Value += 1
                CurrentPage = udPage.Value
                ppcPreview.InvalidatePreview()
            End If
        End If
    End Sub

    '=========================================================
    ' Excel出力
    '=========================================================
    Private Sub FileExportProgram()
        ' Excelを起動

        If frmPrint.dgvProgramRace.Rows.Count = 0 Then
            ' An empty grid is reported before Excel is started, so no workbook is created.
            MessageBox.Show("エクセル出力の対象が見つかりませんでした。", "エクスポート", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' 確認
        Dim strFilePath As String
        Dim strFileName As String
        ' The file name is built from strFileCompName; the user confirms it in the next dialog,
        ' and Cancel ends the export before any file or Excel is touched.
        strFileName = strFileCompName & " - 印刷用プログラム.xlsx"
        If MessageBox.Show("以下のファイルをExcelファイルとしてデスクトップ上に作成します。" & ControlChars.CrLf & _
                           "（作成には数分の時間を要します。）" & ControlChars.CrLf & _
                           ControlChars.CrLf & _
                           strFileName, "エクセル出力", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then _
            Exit Sub

        ' Full path on the current user's desktop; an existing file there is deleted first because
        ' the workbook is saved under this exact name.
        strFilePath = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & strFileName

        If IO.File.Exists(strFilePath) Then
            If MessageBox.Show(strFileName & " は既に存在します。" & ControlChars.CrLf & "上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Exit Sub
            Try
                ' A failed delete, e.g. when the file is open in another program, shows the error
                ' text and ends the export without starting Excel.
                IO.File.Delete(strFilePath)
            Catch ex As Exception
                MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If


        ' Margins come from pdDocument's default page settings and are handed unchanged to each
        ' sheet's PageSetup. topContent, the height left between the top and bottom margins, sizes
        ' the row count later: with Bounds.Height 1169 and margins of 100 each it is 969.
        Dim leftMargin As Single = pdDocument.DefaultPageSettings.Margins.Left
        Dim rightMargin As Single = pdDocument.DefaultPageSettings.Margins.Right
        Dim topMargin As Single = pdDocument.DefaultPageSettings.Margins.Top
        Dim bottomMargin As Single = pdDocument.DefaultPageSettings.Margins.Bottom
        ' ページ内での印字可能な高さを求める
        Dim topContent As Single = pdDocument.DefaultPageSettings.Bounds.Height - topMargin - bottomMargin

        ' Excel is started by ProgID and bound late, so every property and method on these Object
        ' variables is resolved at run time and Excel must be installed. Each of the three layout
        ' branches below quits it in its Finally block.
        Dim objExcel As Object = CreateObject("Excel.Application")

        ' Shared by the three layout branches; their Finally blocks release whatever these hold
        ' when the branch ends.
        Dim objTargetBook As Object = Nothing
        Dim objTargetSheet As Object = Nothing

        ' Layout 0: one column of heat blocks across the full sheet width.
        If intPrintType = 0 Then
            ' Excelのセル幅を取得

            Dim singColumnWidthMM As Single = 0.0
            ' Sums the pixel widths of the visible columns except プログラムNO and 組, which are written
            ' as block headers rather than as table columns. The same filter is repeated in every
            ' later column loop, so the scaled spans line up with this total.
            For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                If Not grid.Visible Then Continue For
                If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For

                singColumnWidthMM += grid.Width
            Next
            Dim singMagnification As Single = EXCEL_COLUMN_COUNT / singColumnWidthMM

            ' singPrintColumnWidth is the number of sheet columns actually used, the sum of the
            ' rounded spans, which can differ from 38. Math.Round rounds halves to even: widths
            ' 125, 125 and 130 at 0.1 give 12 + 12 + 13 = 37.
            Dim singPrintColumnWidth As Single = 0.0
            For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                If Not grid.Visible Then Continue For
                If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For

                singPrintColumnWidth += Math.Round((grid.Width * singMagnification))
            Next

            Try
                ' 行の取得
                Using printFont As Font = New Font("Arial", 15 * singMagnification * 13.1F)
                    ' printFont is never drawn; its Height decides how many rows fit and its Size
                    ' is applied to every written cell. The size follows the scale, e.g. 15 × 0.1
                    ' × 13.1 = 19.65 points. Assigning to Integer rounds, so 969 / (30 × 1.2) =
                    ' 26.9 gives 27 rows.
                    Dim intPrintRowCount As Integer = topContent / (printFont.Height * 1.2F)

                    ' A heat block takes intLaneCount + 3 rows: two header rows, one per lane and
                    ' a blank row after the last lane. With 27 rows and 8 lanes, 27 \ 11 = 2
                    ' blocks fit and the row count is cut to 22, so pages end on a block boundary.
                    Dim intOneProgramRowCount As Integer = intPrintRowCount \ (intLaneCount + 3)
                    intPrintRowCount = intOneProgramRowCount * (intLaneCount + 3)

                    ' Pages are heats divided by blocks per page, rounded up. Heats come from an
                    ' integer division of grid rows by lanes: 50 rows with 8 lanes make 6 heats,
                    ' and 6 / 2 blocks gives 3 pages.
                    MaximumPage = Math.Ceiling((frmPrint.dgvProgramRace.Rows.Count \ intLaneCount) / intOneProgramRowCount)
                    ' The bar advances twice for the first sheet and twice for each later one, 2 ×
                    ' MaximumPage steps from a start of 1, so it ends at this Maximum; e.g. 3
                    ' pages give 7.
                    pbWait.Maximum = MaximumPage * 2 + 1
                    objTargetBook = objExcel.Workbooks.add
                    ' The workbook's first sheet becomes the last page. Worksheets.Add inserts a
                    ' new sheet before the active one and activates it, so adding pages
                    ' MaximumPage − 1 down to 1 leaves them ordered 1, 2, … from the left and
                    ' Worksheets(n) is page n.
                    SetWorkSheet(objTargetBook.Worksheets(1), MaximumPage, leftMargin, rightMargin, topMargin, bottomMargin)
                    ' ページ分繰り返し
                    For i As Integer = MaximumPage - 1 To 1 Step -1
                        ' Worksheets.Add on the application works on the active workbook, the one
                        ' just created.
                        objTargetSheet = objExcel.Worksheets.Add
                        SetWorkSheet(objTargetSheet, i, leftMargin, rightMargin, topMargin, bottomMargin)
                    Next

                    ' DoEvents lets the progress bar repaint during the long COM work.
                    pbWait.Value += 1
                    Application.DoEvents()

                    Dim intTotalColumn As Integer
                    Dim intRowMax As Integer
                    Dim intColumnMax As Integer

                    ' intTotalColumn holds the 1-based page (sheet) index being filled. Column
                    ' widths and row heights are set on a sheet before any of its cells are
                    ' written, here for the first and below whenever the loop moves on.
                    intTotalColumn = 1
                    objTargetSheet = objTargetBook.Worksheets(intTotalColumn)
                    With objTargetSheet
                        For intColumnMax = 1 To singPrintColumnWidth
                            .Columns(intColumnMax).ColumnWidth = EXCEL_COLUMN_WIDTH
                        Next
                        For intRowMax = 1 To intPrintRowCount
                            .Rows(intRowMax).RowHeight = EXCEL_ROW_HEIGHT * EXCEL_ROW_COUNT / intPrintRowCount
                        Next
                    End With

                    pbWait.Value += 1
                    Application.DoEvents()

                    ' intRow is the next sheet row on the current page and intCol the next sheet
                    ' column within the current grid row. Grid rows are expected in heat order
                    ' with intLaneCount rows per heat, since heat starts are found by intCount Mod
                    ' intLaneCount.
                    Dim intRow As Integer = 1
                    Dim intCol As Integer = 1
                    For intCount As Integer = 0 To frmPrint.dgvProgramRace.Rows.Count - 1
                        intCol = 1
                        ' The first lane of a heat opens a block: 組 goes in the second header row,
                        ' and the program title goes in the first only when the program number
                        ' differs from the previous grid row, so later heats of the same program
                        ' leave that row blank.
                        If intCount Mod intLaneCount = 0 Then
                            With objTargetSheet.Cells(intRow + 1, intCol)
                                .Font.Size = printFont.Size
                                objTargetSheet.Cells(intRow + 1, intCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells("組").FormattedValue
                            End With
                            If intCount = 0 OrElse _
                            frmPrint.dgvProgramRace.Rows(intCount - 1).Cells("プログラムNO").Value <> frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").Value Then
                                ' プログラムNOと種目名
                                Dim drsProgramInfo() As DataRow
                                ' Looks up the title in dgvProgramEvent's table with a filter
                                ' built from the formatted program number; the first match is
                                ' used, so that number must be present in the table.
                                drsProgramInfo = CType(frmPrint.dgvProgramEvent.DataSource, DataTable).Select("プログラムNO = " & frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").FormattedValue)
                                With objTargetSheet.Cells(intRow, intCol)
                                    .Font.Size = printFont.Size
                                    objTargetSheet.Cells(intRow, intCol) = "No." & drsProgramInfo(0).Item("プログラムNO") & " " & drsProgramInfo(0).Item("プログラム")
                                End With
                            End If

                            ' Skips the two header rows; lane rows start below them.
                            intRow += 2
                        End If

                        ' Each visible column other than プログラムNO and 組 takes a merged span
                        ' singGridWidthMM cells wide starting at intCol, left to right in grid
                        ' column order.
                        For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                            If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For
                            If Not grid.Visible Then Continue For

                            Dim singGridWidthMM As Integer = Math.Round(grid.Width * singMagnification)

                            ' For rows whose 団体 value is true, the six listed columns stay empty,
                            ' but intCol still advances past them at the end of this loop, so
                            ' every row keeps the same column positions. A "(" goes in the first
                            ' cell after the 氏名 span.
                            If frmPrint.dgvProgramRace.Rows(intCount).Cells("団体").FormattedValue Then
                                If {"ﾌﾘｶﾞﾅ", "性別", "年齢", "クラス", "所属", "エントリー"}.Contains(grid.Name) Then
                                Else
                                    With objTargetSheet.Cells(intRow, intCol)
                                        .Font.Size = printFont.Size
                                        objTargetSheet.Cells(intRow, intCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells(grid.Name).FormattedValue
                                    End With
                                    objTargetSheet.Range(GetColumnName(intCol) & intRow & ":" & GetColumnName(intCol + singGridWidthMM - 1) & intRow).MergeCells = True
                                    objTargetSheet.Cells(intRow, intCol).HorizontalAlignment = GetAlignment(grid)
                                    objTargetSheet.Cells(intRow, intCol).ShrinkToFit = True
                                    If grid.Name = "氏名" Then
                                        With objTargetSheet.Cells(intRow, intCol + singGridWidthMM)
                                            .Font.Size = printFont.Size
                                            objTargetSheet.Cells(intRow, intCol + singGridWidthMM) = "("
                                        End With
                                    End If
                                End If
                            Else
                                With objTargetSheet.Cells(intRow, intCol)
                                    .Font.Size = printFont.Size
                                    objTargetSheet.Cells(intRow, intCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells(grid.Name).FormattedValue
                                End With
                                objTargetSheet.Range(GetColumnName(intCol) & intRow & ":" & GetColumnName(intCol + singGridWidthMM - 1) & intRow).MergeCells = True
                                objTargetSheet.Cells(intRow, intCol).HorizontalAlignment = GetAlignment(grid)
                                objTargetSheet.Cells(intRow, intCol).ShrinkToFit = True
                            End If

                            ' For 記録 on a 団体 row, the クラス value fills a span as wide as the scaled
                            ' クラス column ending just left of 記録, with ")" in the cell before that
                            ' span; e.g. 記録 at column 30 and a クラス span of 4 put the value in
                            ' 26–29 and ")" in 25. The 記録 cell gets the m:ss.00 format in every
                            ' row.
                            If grid.Name = "記録" Then
                                If frmPrint.dgvProgramRace.Rows(intCount).Cells("団体").FormattedValue Then
                                    Dim singColGridWidthMM As Single = Math.Round(frmPrint.dgvProgramRace.Columns("クラス").Width * singMagnification)
                                    With objTargetSheet.Cells(intRow, intCol - singColGridWidthMM)
                                        .Font.Size = printFont.Size
                                        objTargetSheet.Cells(intRow, intCol - singColGridWidthMM) = frmPrint.dgvProgramRace.Rows(intCount).Cells("クラス").FormattedValue
                                    End With
                                    objTargetSheet.Range(GetColumnName(intCol - singColGridWidthMM) & intRow & ":" & GetColumnName(intCol - 1) & intRow).MergeCells = True
                                    objTargetSheet.Cells(intRow, intCol - singColGridWidthMM).HorizontalAlignment = GetAlignment(grid)
                                    objTargetSheet.Cells(intRow, intCol).ShrinkToFit = True
                                    With objTargetSheet.Cells(intRow, intCol - singColGridWidthMM - 1)
                                        .Font.Size = printFont.Size
                                        objTargetSheet.Cells(intRow, intCol - singColGridWidthMM - 1) = ")"
                                    End With
                                End If
                                objTargetSheet.Cells(intRow, intCol).NumberFormatLocal = "m:ss.00"
                            End If

                            intCol += singGridWidthMM
                        Next

                        ' A top and bottom border from column A to the last used column outlines
                        ' the lane row; LineStyle 1 is Excel's continuous line.
                        objTargetSheet.Range(GetColumnName(1) & intRow & ":" & GetColumnName(intCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = 1
                        objTargetSheet.Range(GetColumnName(1) & intRow & ":" & GetColumnName(intCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1

                        intRow += 1

                        ' After the last lane of a heat one more row is skipped, the blank row
                        ' counted in intLaneCount + 3.
                        If (intCount + 1) Mod intLaneCount = 0 Then
                            intRow += 1
                        End If

                        ' When the page's rows are used up, the next sheet is sized and filled
                        ' from row 1. On the last sheet the loop stops instead, and any grid rows
                        ' still left are not written.
                        If intRow > intPrintRowCount Then
                            intRow = 1
                            If intTotalColumn = MaximumPage Then Exit For

                            pbWait.Value += 1
                            Application.DoEvents()

                            intTotalColumn += 1
                            objTargetSheet = objTargetBook.Worksheets(intTotalColumn)
                            For intColumnMax = 1 To singPrintColumnWidth
                                objTargetSheet.Columns(intColumnMax).ColumnWidth = EXCEL_COLUMN_WIDTH
                            Next
                            For intRowMax = 1 To intPrintRowCount
                                objTargetSheet.Rows(intRowMax).RowHeight = EXCEL_ROW_HEIGHT * EXCEL_ROW_COUNT / intPrintRowCount
                            Next

                            pbWait.Value += 1
                            Application.DoEvents()
                        End If
                    Next
                    ' Empty heat frames fill the rest of the last page: for each block still free,
                    ' intCol is recomputed to find the right edge, the header rows are skipped and
                    ' borders drawn for intLaneCount lane rows. With 22 rows per page and data
                    ' ending at row 12, one frame covers rows 14–21 and intRow reaches 23.
                    Do While intRow <= intPrintRowCount
                        intCol = 1
                        For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                            If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For
                            If Not grid.Visible Then Continue For

                            Dim singGridWidthMM As Integer = Math.Round(grid.Width * singMagnification)
                            intCol += singGridWidthMM
                        Next

                        intRow += 2

                        For intLane As Integer = 1 To intLaneCount
                            With objTargetSheet
                                objTargetSheet.Range(GetColumnName(1) & intRow & ":" & GetColumnName(intCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = 1
                                objTargetSheet.Range(GetColumnName(1) & intRow & ":" & GetColumnName(intCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1
                            End With

                            intRow += 1
                        Next

                        intRow += 1
                    Loop
                End Using

                ' With alerts off Excel cannot stop on a prompt during SaveAs; the target file was
                ' already removed above.
                objExcel.DisplayAlerts = False
                objTargetBook.SaveAs(strFilePath)
            Catch
                Throw
            Finally
                ' Sheet and workbook references are released before Quit and the application
                ' object last; GC.Collect then finalizes wrappers still held by temporaries such
                ' as Cells and Range results, so the Excel process can exit.
                FinalReleaseComObject(objTargetSheet)
                FinalReleaseComObject(objTargetBook)

                objTargetSheet = Nothing
                objTargetBook = Nothing

                ' Excelを終了（Excelを閉じる）
                objExcel.Quit()
                ' COM オブジェクト参照カウントを解放する
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objExcel)
                ' メモリを開放する
                objExcel = Nothing
                System.GC.Collect()
            End Try
        ElseIf intPrintType = 1 Then
            ' Layout 1: two half-width columns of heat blocks side by side on each sheet, filled
            ' left half first, then right half, then the next sheet.
            Dim singColumnWidthMM As Single = 0.0
            For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                If Not grid.Visible Then Continue For
                If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For

                singColumnWidthMM += grid.Width
            Next
            ' Two copies of the table plus a 40-pixel gap share the 38 cells: a total of 380
            ' pixels gives 38 / 800 = 0.0475.
            Dim singMagnification As Single = EXCEL_COLUMN_COUNT / (singColumnWidthMM * 2 + 40)
            Dim singPrintColumnWidth As Single = 0.0
            For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                If Not grid.Visible Then Continue For
                If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For

                singPrintColumnWidth += Math.Round(grid.Width * singMagnification)
            Next
            ' Total used width is twice the rounded half plus the rounded gap; halves of 18 cells
            ' and a gap of Math.Round(1.9) = 2 give 38.
            singPrintColumnWidth = singPrintColumnWidth * 2 + Math.Round(40 * singMagnification)

            Try
                ' 行の取得
                Using printFont As Font = New Font("Arial", 15 * singMagnification * 13.1F * 1.4F)
                    ' The font is 1.4 times the layout 0 formula and each row gets 1.2 × 1.2 of
                    ' the font height, so fewer, taller rows fit for a given scale.
                    Dim intPrintRowCount As Integer = topContent / (printFont.Height * 1.2F * 1.2F)

                    Dim intOneProgramRowCount As Integer = intPrintRowCount \ (intLaneCount + 3)
                    intPrintRowCount = intOneProgramRowCount * (intLaneCount + 3)

                    ' Each page holds twice as many heats because of the two halves, so heats are
                    ' divided by intOneProgramRowCount × 2.
                    MaximumPage = Math.Ceiling((frmPrint.dgvProgramRace.Rows.Count \ intLaneCount) / (intOneProgramRowCount * 2))
                    pbWait.Maximum = MaximumPage * 2 + 1

                    objTargetBook = objExcel.Workbooks.add
                    SetWorkSheet(objTargetBook.Worksheets(1), MaximumPage, leftMargin, rightMargin, topMargin, bottomMargin)
                    ' ページ分繰り返し
                    For i As Integer = MaximumPage - 1 To 1 Step -1
                        objTargetSheet = objExcel.Worksheets.Add
                        SetWorkSheet(objTargetSheet, i, leftMargin, rightMargin, topMargin, bottomMargin)
                    Next

                    pbWait.Value += 1
                    Application.DoEvents()

                    Dim intTotalColumn As Integer
                    Dim intRowMax As Integer
                    Dim intColumnMax As Integer

                    intTotalColumn = 1
                    objTargetSheet = objTargetBook.Worksheets(intTotalColumn)
                    With objTargetSheet
                        For intColumnMax = 1 To singPrintColumnWidth
                            .Columns(intColumnMax).ColumnWidth = EXCEL_COLUMN_WIDTH
                        Next
                        For intRowMax = 1 To intPrintRowCount
                            .Rows(intRowMax).RowHeight = EXCEL_ROW_HEIGHT * EXCEL_ROW_COUNT / intPrintRowCount
                        Next
                    End With

                    pbWait.Value += 1
                    Application.DoEvents()

                    Dim intRow As Integer = 1
                    Dim intCellCol As Integer = 1
                    Dim intCellHalf As Integer = 0
                    For intCount As Integer = 0 To frmPrint.dgvProgramRace.Rows.Count - 1
                        ' Start column of the current half: 1 on the left, and on the right 1 +
                        ' half width + gap. With a total of 38 and a gap of 2 the half is 18, so
                        ' the right half starts at column 21.
                        intCellCol = (1 + intCellHalf * ((singPrintColumnWidth - Math.Round(40 * singMagnification)) / 2 + Math.Round(40 * singMagnification)))

                        If intCount Mod intLaneCount = 0 Then
                            With objTargetSheet.Cells(intRow + 1, intCellCol)
                                .Font.Size = printFont.Size
                                objTargetSheet.Cells(intRow + 1, intCellCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells("組").FormattedValue
                            End With
                            If intCount = 0 OrElse _
                            frmPrint.dgvProgramRace.Rows(intCount - 1).Cells("プログラムNO").Value <> frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").Value Then
                                ' プログラムNOと種目名
                                Dim drsProgramInfo() As DataRow
                                drsProgramInfo = CType(frmPrint.dgvProgramEvent.DataSource, DataTable).Select("プログラムNO = " & frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").FormattedValue)
                                With objTargetSheet.Cells(intRow, intCellCol)
                                    .Font.Size = printFont.Size
                                    objTargetSheet.Cells(intRow, intCellCol) = "No." & drsProgramInfo(0).Item("プログラムNO") & " " & drsProgramInfo(0).Item("プログラム")
                                End With
                            End If

                            intRow += 2
                        End If

                        For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                            If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For
                            If Not grid.Visible Then Continue For

                            Dim singGridWidthMM As Integer = Math.Round(grid.Width * singMagnification)

                            If frmPrint.dgvProgramRace.Rows(intCount).Cells("団体").FormattedValue Then
                                If {"ﾌﾘｶﾞﾅ", "性別", "年齢", "クラス", "所属", "エントリー"}.Contains(grid.Name) Then
                                Else
                                    With objTargetSheet.Cells(intRow, intCellCol)
                                        .Font.Size = printFont.Size
                                        objTargetSheet.Cells(intRow, intCellCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells(grid.Name).FormattedValue
                                    End With
                                    objTargetSheet.Range(GetColumnName(intCellCol) & intRow & ":" & GetColumnName(intCellCol + singGridWidthMM - 1) & intRow).MergeCells = True
                                    objTargetSheet.Cells(intRow, intCellCol).HorizontalAlignment = GetAlignment(grid)
                                    objTargetSheet.Cells(intRow, intCellCol).ShrinkToFit = True
                                    If grid.Name = "氏名" Then
                                        With objTargetSheet.Cells(intRow, intCellCol + singGridWidthMM)
                                            .Font.Size = printFont.Size
                                            objTargetSheet.Cells(intRow, intCellCol + singGridWidthMM) = "("
                                        End With
                                    End If
                                End If
                            Else
                                With objTargetSheet.Cells(intRow, intCellCol)
                                    .Font.Size = printFont.Size
                                    objTargetSheet.Cells(intRow, intCellCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells(grid.Name).FormattedValue
                                End With
                                objTargetSheet.Range(GetColumnName(intCellCol) & intRow & ":" & GetColumnName(intCellCol + singGridWidthMM - 1) & intRow).MergeCells = True
                                objTargetSheet.Cells(intRow, intCellCol).HorizontalAlignment = GetAlignment(grid)
                                objTargetSheet.Cells(intRow, intCellCol).ShrinkToFit = True
                            End If

                            If grid.Name = "記録" Then
                                If frmPrint.dgvProgramRace.Rows(intCount).Cells("団体").FormattedValue Then
                                    Dim singColGridWidthMM As Single = Math.Round(frmPrint.dgvProgramRace.Columns("クラス").Width * singMagnification)
                                    With objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM)
                                        .Font.Size = printFont.Size
                                        objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM) = frmPrint.dgvProgramRace.Rows(intCount).Cells("クラス").FormattedValue
                                    End With
                                    objTargetSheet.Range(GetColumnName(intCellCol - singColGridWidthMM) & intRow & ":" & GetColumnName(intCellCol - 1) & intRow).MergeCells = True
                                    objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM).HorizontalAlignment = GetAlignment(grid)
                                    objTargetSheet.Cells(intRow, intCellCol).ShrinkToFit = True
                                    With objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM - 1)
                                        .Font.Size = printFont.Size
                                        objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM - 1) = ")"
                                    End With
                                End If

                                objTargetSheet.Cells(intRow, intCellCol).NumberFormatLocal = "m:ss.00"
                            End If

                            intCellCol += singGridWidthMM
                        Next

                        ' Borders start at the current half's first column, the same value
                        ' computed for intCellCol at the top of the loop.
                        objTargetSheet.Range(GetColumnName(1 + intCellHalf * ((singPrintColumnWidth - Math.Round(40 * singMagnification)) / 2 + Math.Round(40 * singMagnification))) & intRow & ":" & _
                                             GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = 1
                        objTargetSheet.Range(GetColumnName(1 + intCellHalf * ((singPrintColumnWidth - Math.Round(40 * singMagnification)) / 2 + Math.Round(40 * singMagnification))) & intRow & ":" & _
                                             GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1

                        intRow += 1

                        If (intCount + 1) Mod intLaneCount = 0 Then
                            intRow += 1
                        End If

                        ' Running out of rows in the left half moves to row 1 of the right half;
                        ' running out in the right half moves to the next sheet, or stops the loop
                        ' on the last one.
                        If intRow > intPrintRowCount Then
                            intRow = 1
                            If intCellHalf = 0 Then
                                intCellHalf = 1
                            Else
                                intCellHalf = 0

                                If intTotalColumn = MaximumPage Then Exit For

                                pbWait.Value += 1
                                Application.DoEvents()

                                intTotalColumn += 1
                                objTargetSheet = objTargetBook.Worksheets(intTotalColumn)
                                For intColumnMax = 1 To singPrintColumnWidth
                                    objTargetSheet.Columns(intColumnMax).ColumnWidth = EXCEL_COLUMN_WIDTH
                                Next
                                For intRowMax = 1 To intPrintRowCount
                                    objTargetSheet.Rows(intRowMax).RowHeight = EXCEL_ROW_HEIGHT * EXCEL_ROW_COUNT / intPrintRowCount
                                Next

                                pbWait.Value += 1
                                Application.DoEvents()
                            End If
                        End If
                    Next
                    ' Draws empty frames until the right half of the last page is full; the loop
                    ' keeps going while still in the left half and switches halves when that half
                    ' fills.
                    Do While intCellHalf <> 1 OrElse intRow <= intPrintRowCount
                        intCellCol = (1 + intCellHalf * ((singPrintColumnWidth - Math.Round(40 * singMagnification)) / 2 + Math.Round(40 * singMagnification)))
                        For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                            If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For
                            If Not grid.Visible Then Continue For

                            Dim singGridWidthMM As Integer = Math.Round(grid.Width * singMagnification)
                            intCellCol += singGridWidthMM
                        Next

                        intRow += 2

                        For intLane As Integer = 1 To intLaneCount
                            With objTargetSheet
                                objTargetSheet.Range(GetColumnName(1 + intCellHalf * ((singPrintColumnWidth - Math.Round(40 * singMagnification)) / 2 + Math.Round(40 * singMagnification))) & intRow & ":" & _
                                                     GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = 1
                                objTargetSheet.Range(GetColumnName(1 + intCellHalf * ((singPrintColumnWidth - Math.Round(40 * singMagnification)) / 2 + Math.Round(40 * singMagnification))) & intRow & ":" & _
                                                     GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1
                            End With

                            intRow += 1
                        Next

                        intRow += 1

                        If intCellHalf = 0 AndAlso intRow > intPrintRowCount Then
                            intCellHalf = 1
                            intRow = 1
                        End If
                    Loop
                End Using

                objExcel.DisplayAlerts = False
                objTargetBook.SaveAs(strFilePath)
            Catch
                Throw
            Finally
                FinalReleaseComObject(objTargetSheet)
                FinalReleaseComObject(objTargetBook)

                objTargetSheet = Nothing
                objTargetBook = Nothing

                ' Excelを終了（Excelを閉じる）
                objExcel.Quit()
                ' COM オブジェクト参照カウントを解放する
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objExcel)
                ' メモリを開放する
                objExcel = Nothing
                System.GC.Collect()
            End Try
        ElseIf intPrintType = 2 Then
            ' Excelのセル幅を取得
            Dim singColumnWidthMM As Single = 0.0
            For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                If Not grid.Visible Then Continue For
                If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For

                singColumnWidthMM += grid.Width
            Next
            ' Layout 2 mixes both: heats of 団体 programs are written full width with
            ' singMagnificationG, as in layout 0, and all other heats in two halves with
            ' singMagnification, as in layout 1.
            Dim singMagnification As Single = EXCEL_COLUMN_COUNT / (singColumnWidthMM * 2 + 40)
            Dim singMagnificationG As Single = EXCEL_COLUMN_COUNT / singColumnWidthMM
            Dim singPrintColumnWidth As Single = 0.0
            Dim singPrintColumnWidthG As Single = 0.0
            For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                If Not grid.Visible Then Continue For
                If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For

                singPrintColumnWidth += Math.Round(grid.Width * singMagnification)
                singPrintColumnWidthG += Math.Round(grid.Width * singMagnificationG)
            Next
            singPrintColumnWidth = singPrintColumnWidth * 2 + Math.Round(40 * singMagnification)
            ' The sheet is sized to the wider of the two layouts so full-width and half-width
            ' heats fit the same columns.
            If singPrintColumnWidthG > singPrintColumnWidth Then
                singPrintColumnWidth = singPrintColumnWidthG
            End If

            Try
                ' 行の取得
                Using printFont As Font = New Font("Arial", 15 * singMagnification * 13.1F * 1.4F)
                    Dim intPrintRowCount As Integer = topContent / (printFont.Height * 1.2F * 1.2F)

                    Dim intOneProgramRowCount As Integer = intPrintRowCount \ (intLaneCount + 3)
                    intPrintRowCount = intOneProgramRowCount * (intLaneCount + 3)

                    ' ページ数計算を変更
                    Dim sglLen As New List(Of Single)
                    Dim intListLen As Integer = -1
                    Dim intNewProgramStart As Integer = 0
                    Dim intNewProgramEnd As Integer = 0
                    Dim singLenSumG As Single = 0.0
                    ' Block height per heat: 1 for a 団体 heat, which takes a full-width block, and
                    ' 0.5 for others, since two of them share a block side by side.
                    Dim sglGVisible As Single = 0.5
                    Dim query As String
                    ' プログラムNO
                    Dim strProgramNO As DataTable
                    ' Collects the program numbers whose 団体 flag is true, through the joins on
                    ' 種目マスタ and 泳法マスタ; a program counts as 団体 when its number appears in this
                    ' table.
                    query = "SELECT プログラムNO FROM ((競技DB E "
                    query = query & "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) LEFT JOIN 泳法マスタ SW ON SW.泳法ID = ST.泳法ID) "
                    query = query & "WHERE 団体 = TRUE GROUP BY プログラムNO ORDER BY プログラムNO "
                    strProgramNO = GetTableFromSQL(query)
                    ' プログラムの最初かどうか
                    If frmPrint.dgvProgramRace.Rows.Count > 0 Then
                        ' Marks the first grid row's program before the pass below.
                        Dim drs() As DataRow = strProgramNO.Select("プログラムNO = " & frmPrint.dgvProgramRace.Rows(0).Cells("プログラムNO").FormattedValue)
                        ' 選択している種目は団体かどうか
                        If drs.Length <> 0 Then
                            sglGVisible = 1
                        End If
                    End If
                    ' 空行
                    For intCount As Integer = 0 To frmPrint.dgvProgramRace.Rows.Count
                        ' One pass, running one index past the last row, closes each run of equal
                        ' program numbers: the run adds one sglLen entry per heat, its row count \
                        ' intLaneCount, with its block height. Before a 団体 run is added the sum is
                        ' rounded up so it starts a fresh block; e.g. 3 other heats add 1.5, then
                        ' 2 団体 heats give Ceiling(1.5) + 2 = 4 blocks.
                        If intCount = frmPrint.dgvProgramRace.Rows.Count OrElse frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").FormattedValue <> intListLen Then
                            If sglGVisible = 1 Then
                                singLenSumG = Math.Ceiling(singLenSumG)
                            End If
                            singLenSumG += ((intCount - intNewProgramStart) \ intLaneCount) * sglGVisible
                            For intAdd = 1 To (intCount - intNewProgramStart) \ intLaneCount
                                sglLen.Add(sglGVisible)
                            Next
                            intNewProgramStart = intCount
                            sglGVisible = 0.5
                            If intCount = frmPrint.dgvProgramRace.Rows.Count Then
                                Exit For
                            End If
                            intListLen = frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").FormattedValue
                        End If
                        ' Any row of the run whose program number is in the 団体 table sets the
                        ' run's block height to 1; it falls back to 0.5 when the next run opens.
                        Dim drs() As DataRow = strProgramNO.Select("プログラムNO = " & frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").FormattedValue)
                        If drs.Length <> 0 Then
                            sglGVisible = 1
                        End If
                    Next

                    ' Pages are total block height divided by blocks per page, rounded up; 4
                    ' blocks with 2 per page give 2 pages.
                    MaximumPage = Math.Ceiling(singLenSumG / (intPrintRowCount \ (intLaneCount + 3)))
                    pbWait.Maximum = MaximumPage * 2 + 1

                    objTargetBook = objExcel.Workbooks.add
                    SetWorkSheet(objTargetBook.Worksheets(1), MaximumPage, leftMargin, rightMargin, topMargin, bottomMargin)
                    ' ページ分繰り返し
                    For i As Integer = MaximumPage - 1 To 1 Step -1
                        objTargetSheet = objExcel.Worksheets.Add
                        SetWorkSheet(objTargetSheet, i, leftMargin, rightMargin, topMargin, bottomMargin)
                    Next

                    pbWait.Value += 1
                    Application.DoEvents()

                    Dim intTotalColumn As Integer
                    Dim intRowMax As Integer
                    Dim intColumnMax As Integer

                    intTotalColumn = 1
                    objTargetSheet = objTargetBook.Worksheets(intTotalColumn)
                    With objTargetSheet
                        For intColumnMax = 1 To singPrintColumnWidth
                            .Columns(intColumnMax).ColumnWidth = EXCEL_COLUMN_WIDTH
                        Next
                        For intRowMax = 1 To intPrintRowCount
                            .Rows(intRowMax).RowHeight = EXCEL_ROW_HEIGHT * EXCEL_ROW_COUNT / intPrintRowCount
                        Next
                    End With

                    pbWait.Value += 1
                    Application.DoEvents()

                    Dim intRow As Integer = 1
                    Dim intCellCol As Integer = 1
                    Dim intCellHalf As Integer = 0
                    Dim intPrintCount As Integer = frmPrint.dgvProgramRace.Rows.Count - 1
                    For intCount As Integer = 0 To intPrintCount
                        ' sglLen holds one entry per heat in grid order, so intCount \
                        ' intLaneCount picks this row's heat, and a value of 1 selects the
                        ' full-width path.
                        If sglLen.Item(intCount \ intLaneCount) = 1 Then
                            ' A full-width heat that follows half-width heats resumes on the left
                            ' below the deeper half, at intNewProgramEnd, moving to the next sheet
                            ' if that row lies past the page.
                            If intCellHalf = 1 Then
                                intRow = intNewProgramEnd
                                intCellHalf = 0
                                If intRow > intPrintRowCount Then
                                    intRow = 1
                                    If intTotalColumn = MaximumPage Then Exit For

                                    pbWait.Value += 1
                                    Application.DoEvents()

                                    intTotalColumn += 1
                                    objTargetSheet = objTargetBook.Worksheets(intTotalColumn)
                                    For intColumnMax = 1 To singPrintColumnWidth
                                        objTargetSheet.Columns(intColumnMax).ColumnWidth = EXCEL_COLUMN_WIDTH
                                    Next
                                    For intRowMax = 1 To intPrintRowCount
                                        objTargetSheet.Rows(intRowMax).RowHeight = EXCEL_ROW_HEIGHT * EXCEL_ROW_COUNT / intPrintRowCount
                                    Next

                                    pbWait.Value += 1
                                    Application.DoEvents()
                                End If
                            End If
                            intCellCol = 1
                            If intCount Mod intLaneCount = 0 Then
                                With objTargetSheet.Cells(intRow + 1, intCellCol)
                                    .Font.Size = printFont.Size
                                    objTargetSheet.Cells(intRow + 1, intCellCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells("組").FormattedValue
                                End With
                                If intCount = 0 OrElse _
                                frmPrint.dgvProgramRace.Rows(intCount - 1).Cells("プログラムNO").Value <> frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").Value Then
                                    ' プログラムNOと種目名
                                    Dim drsProgramInfo() As DataRow
                                    drsProgramInfo = CType(frmPrint.dgvProgramEvent.DataSource, DataTable).Select("プログラムNO = " & frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").FormattedValue)
                                    With objTargetSheet.Cells(intRow, intCellCol)
                                        .Font.Size = printFont.Size
                                        objTargetSheet.Cells(intRow, intCellCol) = "No." & drsProgramInfo(0).Item("プログラムNO") & " " & drsProgramInfo(0).Item("プログラム")
                                    End With
                                End If

                                intRow += 2
                            End If

                            For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                                If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For
                                If Not grid.Visible Then Continue For

                                ' Full-width heats use the layout 0 scale so the table spans the
                                ' whole sheet width.
                                Dim singGridWidthMM As Integer = Math.Round(grid.Width * singMagnificationG)

                                If frmPrint.dgvProgramRace.Rows(intCount).Cells("団体").FormattedValue Then
                                    If {"ﾌﾘｶﾞﾅ", "性別", "年齢", "クラス", "所属", "エントリー"}.Contains(grid.Name) Then
                                    Else
                                        With objTargetSheet.Cells(intRow, intCellCol)
                                            .Font.Size = printFont.Size
                                            objTargetSheet.Cells(intRow, intCellCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells(grid.Name).FormattedValue
                                        End With
                                        objTargetSheet.Range(GetColumnName(intCellCol) & intRow & ":" & GetColumnName(intCellCol + singGridWidthMM - 1) & intRow).MergeCells = True
                                        objTargetSheet.Cells(intRow, intCellCol).HorizontalAlignment = GetAlignment(grid)
                                        objTargetSheet.Cells(intRow, intCellCol).ShrinkToFit = True
                                        If grid.Name = "氏名" Then
                                            With objTargetSheet.Cells(intRow, intCellCol + singGridWidthMM)
                                                .Font.Size = printFont.Size
                                                objTargetSheet.Cells(intRow, intCellCol + singGridWidthMM) = "("
                                            End With
                                        End If
                                    End If
                                Else
                                    With objTargetSheet.Cells(intRow, intCellCol)
                                        .Font.Size = printFont.Size
                                        objTargetSheet.Cells(intRow, intCellCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells(grid.Name).FormattedValue
                                    End With
                                    objTargetSheet.Range(GetColumnName(intCellCol) & intRow & ":" & GetColumnName(intCellCol + singGridWidthMM - 1) & intRow).MergeCells = True
                                    objTargetSheet.Cells(intRow, intCellCol).HorizontalAlignment = GetAlignment(grid)
                                    objTargetSheet.Cells(intRow, intCellCol).ShrinkToFit = True
                                End If

                                If grid.Name = "記録" Then
                                    If frmPrint.dgvProgramRace.Rows(intCount).Cells("団体").FormattedValue Then
                                        Dim singColGridWidthMM As Single = Math.Round(frmPrint.dgvProgramRace.Columns("クラス").Width * singMagnificationG)
                                        With objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM)
                                            .Font.Size = printFont.Size
                                            objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM) = frmPrint.dgvProgramRace.Rows(intCount).Cells("クラス").FormattedValue
                                        End With
                                        objTargetSheet.Range(GetColumnName(intCellCol - singColGridWidthMM) & intRow & ":" & GetColumnName(intCellCol - 1) & intRow).MergeCells = True
                                        objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM).HorizontalAlignment = GetAlignment(grid)
                                        objTargetSheet.Cells(intRow, intCellCol).ShrinkToFit = True
                                        With objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM - 1)
                                            .Font.Size = printFont.Size
                                            objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM - 1) = ")"
                                        End With
                                    End If

                                    objTargetSheet.Cells(intRow, intCellCol).NumberFormatLocal = "m:ss.00"
                                End If

                                intCellCol += singGridWidthMM
                            Next

                            objTargetSheet.Range(GetColumnName(1) & intRow & ":" & GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = 1
                            objTargetSheet.Range(GetColumnName(1) & intRow & ":" & GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1

                            intRow += 1

                            If (intCount + 1) Mod intLaneCount = 0 Then
                                intRow += 1
                            End If

                            If intRow > intPrintRowCount Then
                                intRow = 1
                                If intTotalColumn = MaximumPage Then Exit For

                                pbWait.Value += 1
                                Application.DoEvents()

                                intTotalColumn += 1
                                objTargetSheet = objTargetBook.Worksheets(intTotalColumn)
                                For intColumnMax = 1 To singPrintColumnWidth
                                    objTargetSheet.Columns(intColumnMax).ColumnWidth = EXCEL_COLUMN_WIDTH
                                Next
                                For intRowMax = 1 To intPrintRowCount
                                    objTargetSheet.Rows(intRowMax).RowHeight = EXCEL_ROW_HEIGHT * EXCEL_ROW_COUNT / intPrintRowCount
                                Next

                                pbWait.Value += 1
                                Application.DoEvents()
                            End If
                        Else
                            ' In the left half, at the top of a page or at the first heat after a
                            ' 団体 heat, a new run of half-width heats starts here. The sglLen
                            ' lookup at heat index − 1 runs only when intRow is not 1, and intRow
                            ' is 1 for the very first grid row, so index −1 is not read.
                            If intCellHalf = 0 AndAlso (intRow = 1 OrElse intCount Mod intLaneCount = 0 AndAlso sglLen.Item(intCount \ intLaneCount - 1) = 1) Then
                                intNewProgramStart = intRow
                                intNewProgramEnd = 0
                                ' Scans ahead for the next 団体 heat to decide where the left half
                                ' ends: one found intIndex heats ahead leaves Ceiling(intIndex /
                                ' 2) blocks to the left half. On a 44-row page with 11-row blocks,
                                ' a start at row 1 and a 団体 heat 3 heats ahead give 2 × 11 + 1 =
                                ' 23: two heats fill the left, the third goes right, and the 団体
                                ' heat resumes at row 23.
                                For intIndex As Integer = 0 To (intPrintRowCount \ (intLaneCount + 3)) * 2 - 1
                                    If sglLen.Count > intIndex + intCount \ intLaneCount AndAlso sglLen.Item(intIndex + intCount \ intLaneCount) = 1 Then
                                        intNewProgramEnd = Math.Ceiling(intIndex / 2) * (intLaneCount + 3) + intNewProgramStart
                                        Exit For
                                    End If
                                    ' If no 団体 heat has been found by the last half-width slot
                                    ' left on the page, the left half gets every remaining block:
                                    ' with 4 blocks per page and a start at row 12 the end is 3 ×
                                    ' 11 + 12 = 45, one past the page. A 団体 heat found later in
                                    ' the scan still replaces that end.
                                    If intIndex = (intPrintRowCount \ (intLaneCount + 3)) * 2 - 1 - (intNewProgramStart \ (intLaneCount + 3)) * 2 Then
                                        intNewProgramEnd = Math.Ceiling((intIndex + 1) / 2) * (intLaneCount + 3) + intNewProgramStart
                                    End If
                                Next
                            End If
                            If intCellHalf = 0 Then
                                intCellCol = 1
                            Else
                                ' The right half is aligned to the right edge: it starts at
                                ' singPrintColumnWidth − half width + 1, e.g. 40 − 19 + 1 = 22 for
                                ' a 40-column sheet and a gap of 2.
                                intCellCol = singPrintColumnWidth - (singPrintColumnWidth - Math.Round(40 * singMagnification)) \ 2 + 1
                            End If
                            If intCount Mod intLaneCount = 0 Then
                                With objTargetSheet.Cells(intRow + 1, intCellCol)
                                    .Font.Size = printFont.Size
                                    objTargetSheet.Cells(intRow + 1, intCellCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells("組").FormattedValue
                                End With
                                If intCount = 0 OrElse _
                                frmPrint.dgvProgramRace.Rows(intCount - 1).Cells("プログラムNO").Value <> frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").Value Then
                                    ' プログラムNOと種目名
                                    Dim drsProgramInfo() As DataRow
                                    drsProgramInfo = CType(frmPrint.dgvProgramEvent.DataSource, DataTable).Select("プログラムNO = " & frmPrint.dgvProgramRace.Rows(intCount).Cells("プログラムNO").FormattedValue)
                                    With objTargetSheet.Cells(intRow, intCellCol)
                                        .Font.Size = printFont.Size
                                        objTargetSheet.Cells(intRow, intCellCol) = "No." & drsProgramInfo(0).Item("プログラムNO") & " " & drsProgramInfo(0).Item("プログラム")
                                    End With
                                End If

                                intRow += 2
                            End If

                            For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                                If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For
                                If Not grid.Visible Then Continue For

                                ' Half-width heats use the two-halves scale even when the sheet is
                                ' sized for the wider full-width table.
                                Dim singGridWidthMM As Integer = Math.Round(grid.Width * singMagnification)

                                If frmPrint.dgvProgramRace.Rows(intCount).Cells("団体").FormattedValue Then
                                    If {"ﾌﾘｶﾞﾅ", "性別", "年齢", "クラス", "所属", "エントリー"}.Contains(grid.Name) Then
                                    Else
                                        With objTargetSheet.Cells(intRow, intCellCol)
                                            .Font.Size = printFont.Size
                                            objTargetSheet.Cells(intRow, intCellCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells(grid.Name).FormattedValue
                                        End With
                                        objTargetSheet.Range(GetColumnName(intCellCol) & intRow & ":" & GetColumnName(intCellCol + singGridWidthMM - 1) & intRow).MergeCells = True
                                        objTargetSheet.Cells(intRow, intCellCol).HorizontalAlignment = GetAlignment(grid)
                                        objTargetSheet.Cells(intRow, intCellCol).ShrinkToFit = True
                                        If grid.Name = "氏名" Then
                                            With objTargetSheet.Cells(intRow, intCellCol + singGridWidthMM)
                                                .Font.Size = printFont.Size
                                                objTargetSheet.Cells(intRow, intCellCol + singGridWidthMM) = "("
                                            End With
                                        End If
                                    End If
                                Else
                                    With objTargetSheet.Cells(intRow, intCellCol)
                                        .Font.Size = printFont.Size
                                        objTargetSheet.Cells(intRow, intCellCol) = frmPrint.dgvProgramRace.Rows(intCount).Cells(grid.Name).FormattedValue
                                    End With
                                    objTargetSheet.Range(GetColumnName(intCellCol) & intRow & ":" & GetColumnName(intCellCol + singGridWidthMM - 1) & intRow).MergeCells = True
                                    objTargetSheet.Cells(intRow, intCellCol).HorizontalAlignment = GetAlignment(grid)
                                    objTargetSheet.Cells(intRow, intCellCol).ShrinkToFit = True
                                End If

                                If grid.Name = "記録" Then
                                    If frmPrint.dgvProgramRace.Rows(intCount).Cells("団体").FormattedValue Then
                                        Dim singColGridWidthMM As Single = Math.Round(frmPrint.dgvProgramRace.Columns("クラス").Width * singMagnification)
                                        With objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM)
                                            .Font.Size = printFont.Size
                                            objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM) = frmPrint.dgvProgramRace.Rows(intCount).Cells("クラス").FormattedValue
                                        End With
                                        objTargetSheet.Range(GetColumnName(intCellCol - singColGridWidthMM) & intRow & ":" & GetColumnName(intCellCol - 1) & intRow).MergeCells = True
                                        objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM).HorizontalAlignment = GetAlignment(grid)
                                        objTargetSheet.Cells(intRow, intCellCol).ShrinkToFit = True
                                        With objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM - 1)
                                            .Font.Size = printFont.Size
                                            objTargetSheet.Cells(intRow, intCellCol - singColGridWidthMM - 1) = ")"
                                        End With
                                    End If

                                    objTargetSheet.Cells(intRow, intCellCol).NumberFormatLocal = "m:ss.00"
                                End If

                                intCellCol += singGridWidthMM
                            Next

                            ' Borders span only the current half, starting at that half's first
                            ' column.
                            If intCellHalf = 0 Then
                                objTargetSheet.Range(GetColumnName(1) & intRow & ":" & GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = 1
                                objTargetSheet.Range(GetColumnName(1) & intRow & ":" & GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1
                            Else
                                objTargetSheet.Range(GetColumnName(singPrintColumnWidth - (singPrintColumnWidth - Math.Round(40 * singMagnification)) \ 2 + 1) & intRow & ":" & _
                                                     GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = 1
                                objTargetSheet.Range(GetColumnName(singPrintColumnWidth - (singPrintColumnWidth - Math.Round(40 * singMagnification)) \ 2 + 1) & intRow & ":" & _
                                                     GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1
                            End If

                            intRow += 1

                            If (intCount + 1) Mod intLaneCount = 0 Then
                                intRow += 1
                            End If

                            ' The left half hands over to the right half, back at the run's start
                            ' row, when the page runs out or when it reaches intNewProgramEnd; the
                            ' right half hands over to the next sheet. AndAlso binds tighter than
                            ' OrElse in this condition.
                            If intRow > intPrintRowCount OrElse intCellHalf = 0 AndAlso intRow = intNewProgramEnd Then
                                If intCellHalf = 0 Then
                                    intRow = intNewProgramStart
                                    intCellHalf = 1
                                Else
                                    intRow = 1
                                    intCellHalf = 0
                                    If intTotalColumn = MaximumPage Then Exit For

                                    pbWait.Value += 1
                                    Application.DoEvents()

                                    intTotalColumn += 1
                                    objTargetSheet = objTargetBook.Worksheets(intTotalColumn)
                                    For intColumnMax = 1 To singPrintColumnWidth
                                        objTargetSheet.Columns(intColumnMax).ColumnWidth = EXCEL_COLUMN_WIDTH
                                    Next
                                    For intRowMax = 1 To intPrintRowCount
                                        objTargetSheet.Rows(intRowMax).RowHeight = EXCEL_ROW_HEIGHT * EXCEL_ROW_COUNT / intPrintRowCount
                                    Next

                                    pbWait.Value += 1
                                    Application.DoEvents()
                                End If
                            End If
                        End If
                    Next
                    ' Empty frames fill the rest of the last page with the half-width scale, left
                    ' half first, as in layout 1.
                    Do While intCellHalf <> 1 OrElse intRow <= intPrintRowCount
                        If intCellHalf = 0 Then
                            intCellCol = 1
                        Else
                            intCellCol = singPrintColumnWidth - (singPrintColumnWidth - Math.Round(40 * singMagnification)) \ 2 + 1
                        End If
                        For Each grid As DataGridViewColumn In frmPrint.dgvProgramRace.Columns
                            If grid.Name = "プログラムNO" OrElse grid.Name = "組" Then Continue For
                            If Not grid.Visible Then Continue For

                            Dim singGridWidthMM As Integer = Math.Round(grid.Width * singMagnification)
                            intCellCol += singGridWidthMM
                        Next

                        intRow += 2

                        For intLane As Integer = 1 To intLaneCount
                            With objTargetSheet
                                If intCellHalf = 0 Then
                                    objTargetSheet.Range(GetColumnName(1) & intRow & ":" & GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = 1
                                    objTargetSheet.Range(GetColumnName(1) & intRow & ":" & GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1
                                Else
                                    objTargetSheet.Range(GetColumnName(singPrintColumnWidth - (singPrintColumnWidth - Math.Round(40 * singMagnification)) \ 2 + 1) & intRow & ":" & _
                                                         GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = 1
                                    objTargetSheet.Range(GetColumnName(singPrintColumnWidth - (singPrintColumnWidth - Math.Round(40 * singMagnification)) \ 2 + 1) & intRow & ":" & _
                                                         GetColumnName(intCellCol - 1) & intRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1
                                End If
                            End With

                            intRow += 1
                        Next

                        intRow += 1

                        If intCellHalf = 0 AndAlso intRow > intPrintRowCount Then
                            intCellHalf = 1
                            intRow = 1
                        End If
                    Loop
                End Using

                objExcel.DisplayAlerts = False
                objTargetBook.SaveAs(strFilePath)
            Catch
                Throw
            Finally
                FinalReleaseComObject(objTargetSheet)
                FinalReleaseComObject(objTargetBook)

                objTargetSheet = Nothing
                objTargetBook = Nothing

                ' Excelを終了（Excelを閉じる）
                objExcel.Quit()
                ' COM オブジェクト参照カウントを解放する
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objExcel)
                ' メモリを開放する
                objExcel = Nothing
                System.GC.Collect()
            End Try
        End If

        ' Reached once the chosen layout has saved without an exception; an exception from a
        ' layout leaves this method before the message.
        MessageBox.Show("エクセル出力が完了しました。", "エクセル出力", MessageBoxButtons.OK)
    End Sub
    ''' <summary>
    ''' Turns a 1-based column number into Excel letters in bijective base 26: 1 gives A, 26 gives Z
    ''' and 28 gives AB (27 Mod 26 = 1 for B, then 27 \ 26 − 1 = 0 for A, then −1 ends the loop).
    ''' Meant for numbers of 1 or more.
    ''' </summary>
    Private Function GetColumnName(index As Integer) As String
        index -= 1
        Dim sName As String = ""

        Do
            sName = Convert.ToChar(index Mod 26 + &H41) & sName
            index = (index \ 26) - 1
        Loop While index <> -1

        Return sName
    End Function
    ''' <summary>
    ''' Maps the grid column's default alignment to an Excel horizontal alignment: MiddleLeft to
    ''' left, MiddleRight to right, and every other value, including NotSet and the top or bottom
    ''' variants, to center.
    ''' </summary>
    Private Function GetAlignment(Column As DataGridViewColumn) As Object
        If Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft Then
            Return Excel.XlHAlign.xlHAlignLeft
        ElseIf Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight Then
            Return Excel.XlHAlign.xlHAlignRight
        Else
            Return Excel.XlHAlign.xlHAlignCenter
        End If
    End Function

    ''' <summary>
    ''' Prepares one page sheet: named by its page number, footer "n / MaximumPage", margins from
    ''' the preview document, scaled to print on exactly one page and centred horizontally.
    ''' MaximumPage must already be set when this runs, as each export branch does before calling
    ''' it.
    ''' </summary>
    Private Sub SetWorkSheet(wkSheet As Object, index As Integer, left As Single, right As Single, top As Single, bottom As Single)

        With wkSheet
            ' The Integer is converted to text on assignment, so sheets are named 1, 2, 3 and so
            ' on, matching the footer.
            .Name = index
            ' ヘッダー / フッター設定
            .PageSetup.CenterFooter = index & " / " & MaximumPage
            ' マージン設定(Left, Right, Top, Bottom)
            .PageSetup.LeftMargin = left
            .PageSetup.RightMargin = right
            .PageSetup.TopMargin = top
            .PageSetup.BottomMargin = bottom
            ' 拡大率をリセット（次の【自動】にするための儀式。）
            .PageSetup.Zoom = False
            ' １ページに印刷する幅幅(この設定は取消さない)
            .PageSetup.FitToPagesWide = 1
            ' １ページに印刷する高さ(この設定は取消さない)
            .PageSetup.FitToPagesTall = 1
            ' 中央に配置
            .PageSetup.CenterHorizontally = True
        End With
    End Sub

    '==================================================
    'ヒント・プロパティ設定
    '==================================================
    Sub SetToolTipMenu()

        ' A new ToolTip is created on each call; it appears after 300 ms, stays 20 seconds and
        ' also shows while the dialog is not the active window.
        Dim tt As New ToolTip

        ' ツールチップの表示
        tt.InitialDelay = 300
        tt.ReshowDelay = 300
        tt.AutoPopDelay = 20000
        tt.ShowAlways = True

        ' Only btnSetupPrint gets a tip, the HINT_SETUP_PRINT text about which views print setup
        ' applies to.
        tt.SetToolTip(btnSetupPrint, HINT_SETUP_PRINT)

    End Sub

End Class
