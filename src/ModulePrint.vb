''' <summary>
''' Prints and previews the application's views from the grids on frmPrint, using
''' System.Drawing.Printing on one shared PrintDocument. SetpdDocument loads the selected view's
''' paper, orientation, margins and layout type from 印刷マスタ and attaches pdDocument_PrintPage. That
''' handler reads the printer's real unprintable strips through GetDeviceCaps and hands the page to
''' one Draw method, chosen by the selected view and intPrintType. Each Draw method scales the
''' grid's visible columns to the margin width, derives how many lines fit, recomputes MaximumPage
''' and draws the single page named by the shared CurrentPage. Only when PreviewFlag is False does
''' it advance CurrentPage and set HasMorePages. Print and ShowDialogSetupPage wrap the print and
''' page setup dialogs, and the page setup result is written back to 印刷マスタ for the next
''' SetpdDocument.
''' </summary>
Module ModulePrint
    ''' <summary>
    ''' GDI's GetDeviceCaps. The constants below are its index codes: printable area in pixels
    ''' (HORZRES, VERTRES) and millimetres (HORZSIZE, VERTSIZE), full paper size, and offset to the
    ''' printable area in device pixels.
    ''' </summary>
    Public Declare Auto Function GetDeviceCaps Lib "gdi32.dll" ( _
ByVal Phdc As System.IntPtr, _
ByVal cIndex As Integer) As Integer

    '印刷
    Public pdDocument As New System.Drawing.Printing.PrintDocument   '印刷ドキュメント
    ''' <summary>
    ''' GetDeviceCaps index codes for the Windows GDI; they select which device value is returned
    ''' and must keep these exact numbers.
    ''' </summary>
    Public Const PHYSICALOFFSETX = 112
    ''' <summary>
    ''' Vertical distance from the paper's top edge to the printable area, in device pixels.
    ''' GetPrtMargin reads it with PHYSICALOFFSETX and converts both to millimetres.
    ''' </summary>
    Public Const PHYSICALOFFSETY = 113
    ''' <summary>
    ''' Whole paper width in device pixels, including the strips the printer cannot reach.
    ''' GetPrtMargin divides it by pixels per millimetre to get PaperWidth.
    ''' </summary>
    Public Const PHYSICALWIDTH = 110
    ''' <summary>
    ''' Whole paper height in device pixels. It is converted with the vertical pixels-per-millimetre
    ''' ratio, which can differ from the horizontal one.
    ''' </summary>
    Public Const PHYSICALHEIGHT = 111
    ''' <summary>
    ''' Printable width in pixels. Divided by HORZSIZE, it gives the horizontal pixels per
    ''' millimetre used for every horizontal conversion in GetPrtMargin.
    ''' </summary>
    Public Const HORZRES = 8
    ''' <summary>
    ''' Printable height in pixels, paired with VERTSIZE for the vertical ratio.
    ''' </summary>
    Public Const VERTRES = 10
    ''' <summary>
    ''' Printable width in whole millimetres. GetPrtMargin also uses it directly when it derives the
    ''' right margin by subtraction.
    ''' </summary>
    Public Const HORZSIZE = 4
    ''' <summary>
    ''' Printable height in whole millimetres, used for the vertical ratio and for the bottom
    ''' margin.
    ''' </summary>
    Public Const VERTSIZE = 6
    ''' <summary>
    ''' True except while pdDocument.Print runs. While True, pages do not advance and no margin
    ''' question is asked.
    ''' </summary>
    Public PreviewFlag As Boolean = True '印刷前チェック用
    ''' <summary>
    ''' Font family for every heading, cell and footer. Each Draw method builds its own Font from
    ''' this name and disposes it when the page is finished.
    ''' </summary>
    Public Const FontType = "Arial" '印刷用フォント
    ''' <summary>
    ''' Point size before scaling. Each table scales it by the same factor as its column widths.
    ''' </summary>
    Public Const FontBaseSize = 10.0! '通常フォントサイズ
    ''' <summary>
    ''' Line pitch as a multiple of the font's line height, used to decide how many rows fit on a
    ''' page.
    ''' </summary>
    Public Const CellHeightPer = 1.2!   'セル高さ比率
    ''' <summary>
    ''' Inset applied on every side of each cell before text is drawn, in page units (hundredths of
    ''' an inch when printing).
    ''' </summary>
    Public Const CellInnerMargin = 2.5! '余白
    Public Const TitlePower = 1.2! 'タイトル補正
    ''' <summary>
    ''' Lanes per heat. Program layouts assume dgvProgramRace holds exactly this many rows per heat.
    ''' </summary>
    Public intLaneCount As Integer = 0
    ''' <summary>
    ''' Layout code for the selected view, loaded by SetpdDocument from the タイプ field of 印刷マスタ.
    ''' pdDocument_PrintPage reads it only for the program and ranking views.
    ''' </summary>
    Public intPrintType As Integer = 0
    ''' <summary>
    ''' Both are shared by every layout. CurrentPage must be set before printing or previewing, and
    ''' MaximumPage is recomputed on each page drawn.
    ''' </summary>
    Public MaximumPage As Integer
    ''' <summary>
    ''' Page numbers start at 1. Print sets it to 1 or to FromPage, and each Draw method turns it
    ''' into a row offset such as (CurrentPage - 1) × rows per page.
    ''' </summary>
    Public CurrentPage As Integer
    Public FontTextFontSize As Single
    Public FontNameFontSize As Single
    ''' <summary>
    ''' Width of the row-number column, in the same units as grid column widths, before scaling.
    ''' </summary>
    Public Const NoCellWidth = 40.0!
    ''' <summary>
    ''' Parallel arrays indexed by column: header text, which is also the cell and field name,
    ''' width, alignment code, and whether it is printed.
    ''' </summary>
    Public StartListColumnName() As String = {"レーン", "氏名", "ﾌﾘｶﾞﾅ", "所属", "性別", "年齢", "学年", "クラス", "エントリー"}
    ''' <summary>
    ''' Widths are in the same units as grid column widths. DrawStartList adds up the visible ones
    ''' and scales them by a common factor to fill the margin width.
    ''' </summary>
    Public StartListColumnWidth() As Integer = {60, 180, 180, 180, 60, 60, 60, 60, 100}
    ''' <summary>
    ''' Each code is passed straight to GetStringFormat(StringAlignment), so it must be a valid
    ''' StringAlignment number.
    ''' </summary>
    Public StartListColumnAlignment() As Integer = {1, 0, 0, 0, 1, 1, 1, 1, 2}
    ''' <summary>
    ''' A False entry drops the column from both the width total and the drawing, so the visible
    ''' columns widen to use the freed space.
    ''' </summary>
    Public StartListColumnVisible() As Boolean = {True, True, True, True, True, True, True, True, True}
    ''' <summary>
    ''' 記録ID values of the two substitutes printed under a start list. -1 means none.
    ''' </summary>
    Public intSubstitute1 As Integer = -1
    ''' <summary>
    ''' Printed on the line after intSubstitute1, with its lane cell labelled 補2 instead of a lane
    ''' number.
    ''' </summary>
    Public intSubstitute2 As Integer = -1
    Public miPrint As ToolStripMenuItem
    ''' <summary>
    ''' Every drawing method reads its grids and selections from this form, so it must be set before
    ''' any print or preview.
    ''' </summary>
    Public frmPrint As frmMain

    ''' <summary>
    ''' DEVMODEからマージンを取得する
    ''' </summary>
    Public Function GetPrtMargin(ByVal pe As System.Drawing.Printing.PrintPageEventArgs) As PrintMargin
        ' Takes the native device context so GetDeviceCaps can read the printer's real page
        ' geometry. The Graphics object must not be drawn on until ReleaseHdc below.
        Dim dc As IntPtr = pe.Graphics.GetHdc '物理デバイスコンテキストを取得

        'デバイスの解像度を取得
        Dim pxw As Integer = GetDeviceCaps(dc, HORZRES)
        ' Vertical counterpart of pxw. Printers can have different horizontal and vertical
        ' resolutions, so each axis gets its own ratio.
        Dim pxh As Integer = GetDeviceCaps(dc, VERTRES)
        ' HORZSIZE and VERTSIZE are whole millimetres, so the ratios below carry that rounding.
        ' Example: 4800 px over 203 mm gives about 23.65 px per mm.
        Dim mmw As Integer = GetDeviceCaps(dc, HORZSIZE)
        Dim mmh As Integer = GetDeviceCaps(dc, VERTSIZE)
        'ピクセル/mmを求める
        Dim pxpmmW As Single = pxw / mmw
        ' VB's / on integers gives a floating result. A VERTSIZE of 0 therefore yields Infinity
        ' instead of an exception, and the vertical values derived below then come out as 0.
        Dim pxpmmH As Single = pxh / mmh

        ' PrintMargin is a structure, so every field starts at 0 and the finished value is
        ' returned as a copy.
        Dim Margin As New PrintMargin

        '印刷可能領域の物理オフセットを取得
        Margin.Left = GetDeviceCaps(dc, PHYSICALOFFSETX)
        ' Both offsets are read in device pixels and then overwritten in place with millimetres on
        ' the next lines.
        Margin.Top = GetDeviceCaps(dc, PHYSICALOFFSETY)
        'ピクセルをmmに変換
        Margin.Left = CInt(Margin.Left / pxpmmW)
        ' CInt rounds to the nearest whole millimetre, with halves going to the even number.
        ' Example: 118 px at 23.62 px per mm is 4.996, stored as 5.
        Margin.Top = CInt(Margin.Top / pxpmmH)

        '用紙の大きさを取得(mm)
        Dim pW As Integer = GetDeviceCaps(dc, PHYSICALWIDTH)
        ' Paper size in pixels, covering the printable area and the strips on both sides of it.
        Dim pH As Integer = GetDeviceCaps(dc, PHYSICALHEIGHT)
        ' Example: 4961 px / 23.68 = 209.5, which rounds to 210 mm.
        Margin.PaperWidth = CInt(pW / pxpmmW)
        ' Same conversion for the height, using the vertical ratio.
        Margin.PaperHeight = CInt(pH / pxpmmH)
        '右・下の余白を求める
        Margin.Right = Margin.PaperWidth - Margin.Left - mmw
        ' The bottom strip is whatever is left after the top strip and the printable height.
        ' Example: 297 − 5 − 287 = 5 mm. Because the other fields are rounded, the result can be a
        ' millimetre off.
        Margin.Bottom = Margin.PaperHeight - Margin.Top - mmh

        ' Releases the device context before Graphics is used again. Drawing calls made while it
        ' is held fail.
        pe.Graphics.ReleaseHdc(dc)
        ' The caller turns these millimetres into hundredths of an inch by dividing by 0.254, then
        ' compares them with MarginBounds.
        Return Margin
    End Function
    ''' <summary>
    ''' All fields are whole millimetres. They describe the paper and the strip on each side that
    ''' the printer cannot reach.
    ''' </summary>
    Public Structure PrintMargin
        ''' <summary>
        ''' Top and Left are measured from the printer's physical offsets. Right and Bottom are
        ''' derived by subtraction in GetPrtMargin.
        ''' </summary>
        Dim Top As Integer
        Dim Left As Integer
        Dim Right As Integer
        Dim Bottom As Integer
        ''' <summary>
        ''' Paper size in whole millimetres. pdDocument_PrintPage uses only the four strip fields.
        ''' </summary>
        Dim PaperWidth As Integer
        Dim PaperHeight As Integer
    End Structure

    ''' <summary>
    ''' フォント取得
    ''' </summary>
    Public Function GetFont(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal pString As String, ByVal strFont As Font, ByVal Rect As RectangleF) As Font
        ' Shrinks the font in 0.1pt steps until the text fits the rectangle's width, then its
        ' height. Shrinking for height only narrows the text, so the width fit still holds.
        ' Example: a 10pt string measuring 120 in a 100-wide rectangle ends near 8.3pt.
        Dim tmpFont As Font
        ' tmpFont starts as the caller's font, which stays owned by the caller. Only fonts created
        ' by the loops below are disposed here.
        tmpFont = strFont
        ' MeasureString is given no layout width, so the text is measured as one line unless it
        ' holds line breaks. The result is in the Graphics' page units, the same units as Rect.
        While Rect.Width < e.Graphics.MeasureString(pString, tmpFont).Width
            ' The loop stops before the size would drop below zero. If the text still overflows at
            ' that point, it is drawn at the smallest size reached.
            If tmpFont.Size - 0.1 < 0 Then
                Exit While
            End If
            Dim oldFont As Font = tmpFont
            ' The new font keeps only the family name and the smaller size. It uses points and
            ' regular style, so any other style or unit of the passed font is dropped.
            tmpFont = New Font(tmpFont.Name, tmpFont.Size - 0.1)
            ' Each intermediate font is disposed as soon as a smaller one replaces it. The
            ' caller's original is never disposed here.
            If oldFont IsNot strFont Then oldFont.Dispose()
        End While
        ' The height check uses the same measurement. A rectangle shorter than one line of text
        ' keeps the loop shrinking until the size floor stops it.
        While Rect.Height < e.Graphics.MeasureString(pString, tmpFont).Height
            If tmpFont.Size - 0.1 < 0 Then
                Exit While
            End If
            Dim oldFont As Font = tmpFont
            tmpFont = New Font(tmpFont.Name, tmpFont.Size - 0.1)
            If oldFont IsNot strFont Then oldFont.Dispose()
        End While
        ' If the text already fits, the font passed in is returned unchanged.
        GetFont = tmpFont
    End Function

    ''' <summary>
    ''' プリンタ有無チェック
    ''' </summary>
    Public Function CheckPrinter() As Boolean
        ' Detection depends on the exact printer name text below. Any other name counts as an
        ' installed printer.
        CheckPrinter = True
        If pdDocument.PrinterSettings.PrinterName = "既定のプリンタが設定されていません。" Then
            ' The message is shown here, so callers only need to stop when False comes back.
            MessageBox.Show("プリンタがインストールされていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CheckPrinter = False
        End If
    End Function

    ''' <summary>
    ''' PageSetupの変更をPrintDocumentに適用
    ''' </summary>
    Public Sub SetpdDocument()
        ' Must run after every change of view and before printing or previewing, because every
        ' drawing method reads the settings and globals it sets.
        Dim dtMaster As DataTable
        ' Expects exactly one 印刷マスタ row for the view. Only Rows(0) is read.
        dtMaster = GetTableFromSQL("SELECT * FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(frmPrint.tscbSelectView.SelectedIndex))
        ' 用紙サイズ holds a PaperKind number, the same number ShowDialogSetupPage stores. Rows(0) is
        ' read without a row count check.
        Dim intPaperSize As Integer = dtMaster.Rows(0)("用紙サイズ"), pgsPaperSize As Printing.PaperSize = Nothing
        ' Takes the first printer paper size whose Kind equals the stored integer. If none
        ' matches, pgsPaperSize stays Nothing.
        For Each prtPaperSize As System.Drawing.Printing.PaperSize In pdDocument.PrinterSettings.PaperSizes
            ' Mono（CUPS）の用紙は A4 なども Kind が Custom なので、種類の名前でも探す
            If prtPaperSize.Kind = intPaperSize OrElse prtPaperSize.PaperName = CType(intPaperSize, Printing.PaperKind).ToString Then
                ' The loop stops at the first match, so if the printer lists the same kind twice,
                ' the earlier entry is used.
                pgsPaperSize = prtPaperSize
                Exit For
            End If
        Next
        ' This can assign Nothing when no paper size matched. The stored orientation and margins
        ' are applied either way.
        pdDocument.DefaultPageSettings.PaperSize = pgsPaperSize
        ' 用紙方向 is read as a Boolean. True selects landscape, which swaps the page's width and
        ' height and so changes MarginBounds for every layout.
        pdDocument.DefaultPageSettings.Landscape = dtMaster.Rows(0)("用紙方向")
        ' Stored margins are in hundredths of an inch, the unit Printing.Margins uses. The
        ' constructor order is left, right, top, bottom.
        pdDocument.DefaultPageSettings.Margins = New Printing.Margins(dtMaster.Rows(0)("左余白"), dtMaster.Rows(0)("右余白"), dtMaster.Rows(0)("上余白"), dtMaster.Rows(0)("下余白"))
        ' Removing before adding keeps exactly one PrintPage handler however often this runs. Each
        ' extra handler would draw every page again on top of itself.
        RemoveHandler pdDocument.PrintPage, AddressOf pdDocument_PrintPage
        AddHandler pdDocument.PrintPage, AddressOf pdDocument_PrintPage

        ' A NULL タイプ means layout 0. The lane count read next divides row counts in the program
        ' layouts, so レーンマスタ must hold at least one lane.
        intPrintType = 0
        If dtMaster.Rows(0)("タイプ") IsNot DBNull.Value Then
            ' Holds codes such as -1, 0, 1 and 2 that pdDocument_PrintPage maps to layouts for the
            ' program and ranking views.
            intPrintType = dtMaster.Rows(0)("タイプ")
        End If
        '-----設定取得-----
        intLaneCount = GetValuefromSQL("SELECT MAX(レーン) FROM レーンマスタ")
    End Sub

    ''' <summary>
    ''' 印刷実行中に起こるイベント
    ''' </summary>
    Public Sub pdDocument_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        '余白チェック
        Dim Margin As PrintMargin
        ' Read on every page, in preview too, because the white masking after drawing also needs
        ' the printer's strips.
        Margin = GetPrtMargin(e)
        ' The question is asked only when really printing. It is repeated for every page printed.
        If PreviewFlag = False Then
            ' Margin is in mm and MarginBounds is in hundredths of an inch (1/100 inch = 0.254
            ' mm). Example: 4 mm / 0.254 = 15.7, which rounds to 16; with MarginBounds.Left at 10
            ' the user is asked whether to continue.
            If ((CInt(Margin.Left / 0.254) > e.MarginBounds.Left) _
                Or (CInt(Margin.Right / 0.254) > (e.PageBounds.Width - e.MarginBounds.Right)) _
                Or (CInt(Margin.Top / 0.254) > e.MarginBounds.Top) _
                Or (CInt(Margin.Bottom / 0.254) > (e.PageBounds.Height - e.MarginBounds.Bottom))) Then
                ' Choosing Yes lets this page print. The same test and question come back on the
                ' next page, because nothing records the answer.
                If MessageBox.Show("余白が印刷可能なページ範囲外に設定されています。印刷を継続しますか？", "印刷確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                    ' Cancelling stops the whole print job. No drawing method runs for this page.
                    e.Cancel = True
                    ' No Draw method runs, so CurrentPage stays where it was. The preview masking
                    ' at the end is skipped as well.
                    Exit Sub
                End If
            End If
        End If

        ' The cases follow the order of the view list in tscbSelectView, so adding or reordering
        ' views must keep these indices in step.
        Select Case frmPrint.tscbSelectView.SelectedIndex
            ' Index 0 is the order list, read from dgvOrderIndividual and dgvOrderTeam, with team
            ' pages after individual ones.
            Case 0
                DrawOrderData(e)
            Case 1
                ' intPrintType comes from 印刷マスタ. For the program view, 0, 1 and 2 are the
                ' separated, two-column and merged layouts, and -1 is the single-heat start list.
                ' Any other value draws nothing.
                If intPrintType = 0 Then
                    DrawProgramData1(e)
                ElseIf intPrintType = 1 Then
                    DrawProgramData2(e)
                ElseIf intPrintType = 2 Then
                    DrawProgramData3(e)
                ElseIf intPrintType = -1 Then
                    DrawStartList(e)
                End If
            ' Ranking view. 0 prints the whole list with repeated sex and class left blank, 1
            ' starts a new page for each sex and class group. Other codes draw nothing.
            Case 2
                If intPrintType = 0 Then
                    DrawRankingData1(e)
                ElseIf intPrintType = 1 Then
                    DrawRankingData2(e)
                End If
            ' Index 3 prints results from dgvResultIndividual and dgvResultTeam in the same paging
            ' as the order list.
            Case 3
                DrawResultData(e)
            Case 4
                DrawTeamData(e)
            Case 5
                DrawEntryData(e)
            Case 6
                ' The 大会新記録 category uses the dgvWinNew layout. Every other category uses
                ' dgvWinView.
                If frmPrint.dgvWinStyle.CurrentRow.Cells("カテゴリ").Value = "大会新記録" Then
                    DrawWinData1(e)
                Else
                    DrawWinData2(e)
                End If
            ' Indexes 7 to 10 read dgvLevelView, the two standard grids, dgvRecord and
            ' dgvScheduleView.
            Case 7
                DrawLevelData(e)
            Case 8
                DrawStandardData(e)
            Case 9
                DrawRecordData(e)
            Case 10
                DrawScheduleData(e)
        End Select

        ' Runs after the page is drawn. In preview it paints white over the strips the printer
        ' cannot reach, so the screen matches what the paper would show.
        If PreviewFlag = True Then '印刷設定中の画面反転防止用
            If (CInt(Margin.Left / 0.254) > e.MarginBounds.Left) Then
                ' Left strip: from x = 0 to the printer's offset, over the whole page height.
                ' Example: 5 mm gives a white band 19.7 wide.
                e.Graphics.FillRectangle(Brushes.White, New RectangleF(0, 0, Margin.Left / 0.254, e.PageBounds.Height))
            End If
            If (CInt(Margin.Right / 0.254) > (e.PageBounds.Width - e.MarginBounds.Right)) Then
                ' Right strip, measured back from the page's right edge so it ends at the paper
                ' edge.
                e.Graphics.FillRectangle(Brushes.White, New RectangleF(e.PageBounds.Width - Margin.Right / 0.254, 0, Margin.Right / 0.254, e.PageBounds.Height))
            End If
            If (CInt(Margin.Top / 0.254) > e.MarginBounds.Top) Then
                ' The top and bottom bands span the whole page width, so they also cover corners
                ' the side bands have already painted.
                e.Graphics.FillRectangle(Brushes.White, New RectangleF(0, 0, e.PageBounds.Width, Margin.Top / 0.254))
            End If
            If (CInt(Margin.Bottom / 0.254) > (e.PageBounds.Height - e.MarginBounds.Bottom)) Then
                ' Bottom strip, measured up from the page's bottom edge.
                e.Graphics.FillRectangle(Brushes.White, New RectangleF(0, e.PageBounds.Height - Margin.Bottom / 0.254, e.PageBounds.Width, Margin.Bottom / 0.254))
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（オーダー班） 
    ''' </summary>
    Public Sub DrawOrderData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Layout for the call-room order: individual entries first, then team entries on their own
        ' pages, both with a No. column.
        Dim intBeforeTitleCellCount As Integer = 1
        ' Band counts: one line above the table for the title and page number, one below for the
        ' footer. Both enter the line-height divisor and the vertical offset of every row.
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        ' Both grids are read on every page, even though one page shows only one of them, because
        ' the common scale and the page total depend on both.
        Dim dgvIndividual As DataGridViewEX = frmPrint.dgvOrderIndividual '個人
        Dim dgvTeam As DataGridViewEX = frmPrint.dgvOrderTeam '団体

        'ヘッダーの幅を計算
        Dim sngIndividualWidth As Single = NoCellWidth
        ' Starts from NoCellWidth because this layout adds a numbered column to the left of the
        ' grid's own columns.
        For Each col As DataGridViewColumn In dgvIndividual.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngIndividualWidth += col.Width
        Next
        Dim sngTeamWidth As Single = NoCellWidth
        ' The team width is measured even when the team panel is collapsed. A wide team grid
        ' therefore still shrinks the individual pages, since the scale uses the wider of the two.
        For Each col As DataGridViewColumn In dgvTeam.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngTeamWidth += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / IIf(sngIndividualWidth > sngTeamWidth, sngIndividualWidth, sngTeamWidth)
        ' Capped at 1, so tables are shrunk to fit but never enlarged. Example: 940 wide in a
        ' margin width of 750 gives 0.798, an 8pt font and a 31.9-wide No. column.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            ' Example: a margin height of 1000 and a font height of 17 give 1000 / 20.4 = 49 data
            ' rows per page.
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            ' A page too short for even one row draws nothing and leaves HasMorePages unchanged.
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            ' Rounds up, and gives 1 page for an empty grid. With AllowUserToAddRows the new-row
            ' placeholder is not counted. Example: 81 rows including the placeholder at 40 per
            ' page: 79 \ 40 + 1 = 2.
            Dim IndividualPage As Integer = (dgvIndividual.Rows.Count - 1) \ sngRowMaximumCount + 1
            ' The new-row placeholder is always the last row, so one more row is left out of the
            ' count.
            If dgvIndividual.AllowUserToAddRows Then '追加行ありの場合
                IndividualPage = (dgvIndividual.Rows.Count - 2) \ sngRowMaximumCount + 1
            End If
            Dim TeamPage As Integer = 0
            ' Team pages are added only while the team panel is shown.
            If Not frmPrint.scOrderView2.Panel2Collapsed Then
                ' Same rounding as the individual count, applied to the team grid.
                TeamPage = (dgvTeam.Rows.Count - 1) \ sngRowMaximumCount + 1
                If dgvTeam.AllowUserToAddRows Then TeamPage = (dgvTeam.Rows.Count - 2) \ sngRowMaximumCount + 1 '追加行ありの場合
            End If
            ' Individual pages come first, then team pages. Example: 3 + 1 = 4, where page 4 shows
            ' team rows from 0.
            MaximumPage = IndividualPage + TeamPage

            '出力するグリッドを変える
            Dim dgvInput As DataGridViewEX
            Dim sngTitleCellWidth As Single = 0
            ' Pages 1 to IndividualPage show the individual grid and later pages the team grid.
            ' The ruled width follows the grid being printed.
            If CurrentPage <= IndividualPage Then
                dgvInput = dgvIndividual
                sngTitleCellWidth = sngIndividualWidth 'タイトルセルの幅を取得（個人）
            Else
                dgvInput = dgvTeam
                sngTitleCellWidth = sngTeamWidth 'タイトルセルの幅を取得（団体）
            End If
            ' The page height is split into data rows, plus the header row and the title and
            ' footer bands. Example: 1000 / (49 + 3) = 19.2.
            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                ' Horizontal rules from the top of the header line to the bottom of the last data
                ' line: sngRowMaximumCount + 2 rules, whether or not those lines hold data.
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngTitleCellWidth * sngTableWidthRate, sngY1 + j * sngCellHeight))
            Next
            '縦(両サイド)
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount))
            ' From here sngTitleCellWidth is the running x of the next column edge, starting at
            ' the right of the No. column.
            sngTitleCellWidth = NoCellWidth * sngTableWidthRate
            ' Divider between the No. column and the first grid column.
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngTitleCellWidth, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngTitleCellWidth, sngY2 - sngCellHeight * intAfterTitleCellCount))
            ' Display order is followed, so the printout matches the user's column arrangement.
            For i As Integer = 0 To dgvInput.Columns.Count - 1 '枠内項目
                ' GetColumnFromDisplayIndex returns columns in on-screen order, so these dividers
                ' line up with the text drawn later in the same order.
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then '非表示なら飛ばす
                    Continue For
                End If
                sngTitleCellWidth += drwColumn.Width * sngTableWidthRate
                ' Right edge of each visible column. The last one closes the table on the right.
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngTitleCellWidth, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngTitleCellWidth, sngY2 - sngCellHeight * intAfterTitleCellCount))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                ' The heading joins the competition name, the view name shown in the selector and
                ' the 所属 of dgvOrderGroup's current row, so that grid needs a selected row.
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text & " - " & frmPrint.dgvOrderGroup.CurrentRow.Cells("所属").Value
                sFormat = GetStringFormat(StringAlignment.Near)
                ' The title and the page number share one rectangle in the top band. The title is
                ' drawn left aligned and the page number right aligned.
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                ' GetFont may return a smaller font so the title fits the inset rectangle. Each
                ' call measures again, so different cells can end up with different sizes.
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                ' The page count uses MaximumPage as just recomputed for this page's layout.
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If
            If intAfterTitleCellCount > 0 Then
                ' Footer text is built from the application's product name and right aligned in
                ' the bottom band.
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            ' Resets the running x to the No. column's width, which is the left edge of the first
            ' grid column for header and cell text.
            sngTitleCellWidth = NoCellWidth * sngTableWidthRate
            '左上
            Dim vTitleNo As String = "No."
            sFormat = GetStringFormat(StringAlignment.Far)
            Dim NoRect As New RectangleF(sngX1, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTitleCellWidth, sngCellHeight)
            NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
            ' The No. header sits in the header line, right aligned within the No. column.
            e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            '左下
            For i As Integer = 0 To sngRowMaximumCount - 1
                If CurrentPage <= IndividualPage Then
                    ' Numbers run on across individual pages. Example: page 2 at 40 rows per page
                    ' starts at 41.
                    vTitleNo = ((CurrentPage - 1) * sngRowMaximumCount + i + 1).ToString
                Else
                    ' On team pages numbering starts again at 1. Example: with 3 individual pages,
                    ' page 4 starts at 1.
                    vTitleNo = ((CurrentPage - IndividualPage - 1) * sngRowMaximumCount + i + 1).ToString
                End If
                ' A number is drawn on every line of the page, including lines below the last grid
                ' row, because this loop does not look at the row count.
                NoRect = New RectangleF(sngX1, sngY1 + CInt(intBeforeTitleCellCount + i + 1) * sngCellHeight, sngTitleCellWidth, sngCellHeight)
                NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            Next
            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1
                '非表示なら飛ばす
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                ' Header text comes from HeaderText, which can differ from the column's Name that
                ' other code uses for lookups.
                vTitleNo = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngTitleCellWidth, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                ' The header and the cells of a column share the column's alignment from
                ' GetStringFormat(DataGridViewColumn).
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For row As Integer = 0 To sngRowMaximumCount - 1
                    Dim intRow As Integer = 0
                    If CurrentPage <= IndividualPage Then
                        intRow = (CurrentPage - 1) * sngRowMaximumCount + row
                    Else
                        ' Team pages index the team grid from row 0 again, by leaving out the
                        ' individual pages.
                        intRow = (CurrentPage - IndividualPage - 1) * sngRowMaximumCount + row
                    End If
                    ' Stops at the end of the grid. Rows are taken from the page's offset into the
                    ' individual or team grid.
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    ' Boolean cells print 〇 for True and nothing for False.
                    If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                        ' A check box column's FormattedValue is its checked state, which IIf
                        ' treats as a Boolean.
                        vTitleNo = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                    Else
                        vTitleNo = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                    End If
                    ' Empty cells are skipped, and so is their ★ error mark.
                    If vTitleNo = "" Then Continue For
                    ' Data line row sits one line below the header. The header is at line
                    ' intBeforeTitleCellCount and data starts at line intBeforeTitleCellCount + 1.
                    RowHeadRect = New RectangleF(sngX1 + sngTitleCellWidth, sngY1 + CInt(intBeforeTitleCellCount + row + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)

                    ' A cell with ErrorText gets a ★ at its right edge, over the value.
                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Moves to the next column's left edge after that column's header and every cell
                ' are drawn.
                sngTitleCellWidth += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        ' HasMorePages is decided here for real printing only. In preview CurrentPage is not
        ' advanced, so preview shows one page.
        e.HasMorePages = False
        ' Pages advance only while printing. In preview, CurrentPage stays put and only that page
        ' is drawn.
        If PreviewFlag = False Then
            CurrentPage += 1
            ' With All pages, printing continues until CurrentPage passes MaximumPage from this
            ' page's layout.
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                ' For AllPages, the job ends after the page numbered MaximumPage, because
                ' CurrentPage then equals MaximumPage + 1.
                e.HasMorePages = True
            End If
            ' With a page range, printing continues up to ToPage. Print sets the starting page to
            ' FromPage.
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（プログラム班1 Separated）
    ''' </summary>
    Public Sub DrawProgramData1(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Program layout with one heat block per page line-group. Each block is program title,
        ' heat name, one line per lane and a spacer, stacked down the page.
        Dim intBeforeTitleCellCount As Integer = 0
        ' No title band in this layout; the single footer line holds the page number. Heat blocks
        ' start right at the top margin.
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        ' Rows of dgvProgramRace are read in groups of intLaneCount, one group per heat, so the
        ' grid's order decides the print order.
        Dim dgvInput As DataGridViewEX = frmPrint.dgvProgramRace

        Dim sngCellLeft As Single = 0
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            ' Program number and heat are printed as heading lines, not columns, so they are left
            ' out of the table width.
            If col.Name = "プログラムNO" OrElse col.Name = "組" Then
                Continue For
            Else
                ' Only visible columns other than the two heading columns are added to the table
                ' width.
                sngCellLeft += col.Width
            End If
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngCellLeft

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            ' The width rate is not capped at 1 here, so a narrow grid is stretched to the full
            ' margin width. The font, and with it the line pitch, grows by the same factor.
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数(Maximum)の取得
            ' Stops before the block count is worked out when not even one line fits.
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            ' Heat blocks per page. Example: 52 lines with 8 lanes gives 52 \ 11 = 4 blocks.
            Dim intLaneWidth As Integer = sngRowMaximumCount \ (intLaneCount + 3)
            ' The cell height is recomputed so whole blocks plus the footer band fill the page
            ' exactly.
            Dim sngCellHeight As Single = e.MarginBounds.Height / (intLaneWidth * (intLaneCount + 3) + intBeforeTitleCellCount + intAfterTitleCellCount)  '1行の高さを取得
            ' Heats in the grid divided by blocks per page, rounded up. Example: 96 rows, 8 lanes,
            ' 4 blocks gives 3 pages. This needs at least one whole block per page.
            MaximumPage = Math.Ceiling((dgvInput.Rows.Count \ intLaneCount) / intLaneWidth)
            Dim sFormat As StringFormat

            '枠の上に文字描画
            sFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
            End If
            'ページ番号
            If intAfterTitleCellCount > 0 Then
                Dim vPageNo As String
                ' Plain "n / m" in the footer, without the ページ suffix the single-table layouts
                ' use.
                vPageNo = CurrentPage & " / " & MaximumPage
                sFormat = GetStringFormat(StringAlignment.Center)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vPageNo, GetFont(e, vPageNo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            '罫線作成
            For i As Integer = 0 To intLaneWidth - 1
                ' Rules are drawn for every block slot on the page, including slots past the last
                ' heat, so the page always shows the full ruled grid.
                For j As Integer = 0 To intLaneCount + 3 - 1
                    If j <= 1 Then
                        Continue For
                    End If
                    ' Rules span the scaled table width, which here equals the margin width
                    ' because the rate is not capped.
                    e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight))
                Next
            Next
            '項目とセル描画
            For i As Integer = 0 To intLaneWidth - 1
                ' For each block slot i on the page and each line j within it, the lane row is
                ' drawn together with any headings above it.
                For j As Integer = 0 To intLaneCount + 3 - 1
                    sngCellLeft = 0
                    Select Case j
                        Case 0, 1
                            Continue For
                    End Select
                    ' The last line of a block is left blank as a spacer.
                    If j = intLaneCount + 3 - 1 Then Continue For
                    ' Example: page 2, 4 blocks, 8 lanes, block 1, lane 3: 32 + 8 + 3 - 2 = 41.
                    Dim row As Integer = ((CurrentPage - 1) * intLaneWidth * intLaneCount) + (i * intLaneCount) + j - 2
                    ' Exit For leaves only the line loop. Later block slots compute rows even
                    ' further past the end and stop at once too.
                    If row >= dgvInput.Rows.Count Then Exit For
                    ' The heat name goes one line above the first lane. The program title goes two
                    ' lines above it, only where the program number changes.
                    If j = 2 Then
                        ' Looked up by name because 組 is left out of the column loop and printed
                        ' as a heading instead.
                        Dim drwColumn As DataGridViewColumn = dgvInput.Columns("組")
                        sFormat = GetStringFormat(StringAlignment.Near)
                        vTitle = dgvInput.Rows(row).Cells(drwColumn.Index).FormattedValue.ToString
                        Dim RowHeadRect As New RectangleF(sngX1, sngY1 + CInt(i * (intLaneCount + 3) + (j - 1)) * sngCellHeight, e.MarginBounds.Width, sngCellHeight)
                        RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                        e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                        ' The comparison is with the previous grid row. A heat that continues a
                        ' program from the previous page therefore gets no program title at the
                        ' top of the new page.
                        If row = 0 OrElse dgvInput.Rows(row).Cells("プログラムNO").FormattedValue <> dgvInput.Rows(row - 1).Cells("プログラムNO").FormattedValue Then
                            drwColumn = dgvInput.Columns("プログラムNO")
                            sFormat = GetStringFormat(StringAlignment.Near)
                            ' The title text comes from dgvProgramEvent's DataTable, which must
                            ' contain a row for this program number.
                            Dim drwDataTable As DataRow() = CType(frmPrint.dgvProgramEvent.DataSource, DataTable).Select("プログラムNO = " & dgvInput.Rows(row).Cells(drwColumn.Index).FormattedValue)
                            ' Title text is "No.", the program number, a space, and the プログラム
                            ' value from the matching row of dgvProgramEvent's table.
                            vTitle = "No." & dgvInput.Rows(row).Cells(drwColumn.Index).FormattedValue.ToString & " " & drwDataTable(0)("プログラム")
                            RowHeadRect = New RectangleF(sngX1, sngY1 + CInt(i * (intLaneCount + 3) + (j - 2)) * sngCellHeight, e.MarginBounds.Width, sngCellHeight)
                            RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                            e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                        End If
                    End If
                    ' Columns in display order. The two heading columns and hidden columns are
                    ' skipped, so the x positions match the width total above.
                    For k As Integer = 0 To dgvInput.Columns.Count - 1
                        Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(k)
                        If drwColumn.Name = "プログラムNO" OrElse drwColumn.Name = "組" Then
                            Continue For
                        End If
                        '非表示なら飛ばす
                        If drwColumn.Visible = False Then
                            Continue For
                        End If
                        Dim RowHeadRect As RectangleF
                        ' Team rows leave the personal columns blank. Their class is printed in
                        ' brackets beside the record instead.
                        If dgvInput.Rows(row).Cells("団体").FormattedValue Then
                            ' Blanked columns on team rows still advance the running x below, so
                            ' later columns keep their places.
                            If {"ﾌﾘｶﾞﾅ", "性別", "年齢", "クラス", "所属", "エントリー"}.Contains(drwColumn.Name) Then
                                sFormat = GetStringFormat(drwColumn)
                                vTitle = ""
                                RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                            Else
                                sFormat = GetStringFormat(drwColumn)
                                ' Other columns of a team row, such as 氏名 and 記録, print their
                                ' values as usual.
                                vTitle = dgvInput.Rows(row).Cells(drwColumn.Index).FormattedValue.ToString
                                RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                            End If
                        Else
                            sFormat = GetStringFormat(drwColumn)
                            vTitle = dgvInput.Rows(row).Cells(drwColumn.Index).FormattedValue.ToString
                            RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                        End If
                        RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                        ' Even an empty string goes through GetFont and DrawString; nothing
                        ' visible is drawn for it.
                        e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                        If dgvInput.Rows(row).Cells("団体").FormattedValue Then
                            If drwColumn.Name = "氏名" Then
                                ' The opening bracket's position and width come from the name
                                ' column's width plus NoCellWidth, not from the running x.
                                Dim lftW As Single = (drwColumn.Width + NoCellWidth) * sngTableWidthRate
                                sFormat = GetStringFormat(StringAlignment.Near)
                                vTitle = "("
                                ' The "(" box starts one name-column width plus NoCellWidth from
                                ' the table's left edge and is as wide as that offset.
                                RowHeadRect = New RectangleF(sngX1 + lftW, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, lftW, sngCellHeight)
                                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                            ElseIf drwColumn.Name = "記録" Then
                                ' sngCellLeft is still the left edge of the 記録 column here, so the
                                ' class is placed just left of it, with the closing bracket one
                                ' NoCellWidth further left.
                                Dim lftW As Single = dgvInput.Columns("クラス").Width * sngTableWidthRate
                                sFormat = GetStringFormat(StringAlignment.Center)
                                vTitle = dgvInput.Rows(row).Cells("クラス").FormattedValue.ToString
                                RowHeadRect = New RectangleF(sngX1 + sngCellLeft - lftW, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, lftW, sngCellHeight)
                                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                ' Shifts the closing bracket's box one NoCellWidth further left
                                ' than the class box, so ")" ends where the class text begins.
                                lftW += NoCellWidth * sngTableWidthRate
                                sFormat = GetStringFormat(StringAlignment.Far)
                                vTitle = ")"
                                ' Right aligned, so the bracket sits against the class text that
                                ' follows it.
                                RowHeadRect = New RectangleF(sngX1 + sngCellLeft - lftW, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, NoCellWidth * sngTableWidthRate, sngCellHeight)
                                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                            End If
                        End If
                        ' Running x in page units for the next column of this lane line.
                        sngCellLeft += drwColumn.Width * sngTableWidthRate
                    Next
                Next
            Next

            ' Closing rule under the last block row on the page.
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + CInt(intLaneWidth * (intLaneCount + 3)) * sngCellHeight), New PointF(sngX1 + e.MarginBounds.Width, sngY1 + CInt(intLaneWidth * (intLaneCount + 3)) * sngCellHeight))
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            ' CurrentPage now names the next page the handler will draw.
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（プログラム班2 Combined）
    ''' </summary>
    Public Sub DrawProgramData2(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Two-column program layout: heat blocks fill the left half top to bottom, then the right
        ' half, with a gap of NoCellWidth between the halves.
        Dim intBeforeTitleCellCount As Integer = 0
        ' No title band here either; the footer line holds the page number for both halves.
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvProgramRace

        Dim sngCellLeft As Single = 0
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            If col.Name = "プログラムNO" OrElse col.Name = "組" Then
                Continue For
            Else
                ' Width of one table. The page fits two of them side by side plus a gap of
                ' NoCellWidth.
                sngCellLeft += col.Width
            End If
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / (sngCellLeft * 2 + NoCellWidth)

        'フォント新規作成
        Using fntTitle As New Font(FontType, (FontBaseSize * sngTableWidthRate) * 1.4!)

            ' The font is 1.4 times the scaled base size, and the line pitch applies CellHeightPer
            ' twice, so each line is 1.44 font heights.
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / ((fntTitle.Height * CellHeightPer) * CellHeightPer)) '1画面に収まる行数(Maximum)の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            ' Blocks per half. Both halves hold the same number of heat blocks.
            Dim intLaneWidth As Integer = sngRowMaximumCount \ (intLaneCount + 3)
            ' Cell height fits whole blocks plus the footer band, so the last block ends right
            ' above the page number.
            Dim sngCellHeight As Single = e.MarginBounds.Height / (intLaneWidth * (intLaneCount + 3) + intBeforeTitleCellCount + intAfterTitleCellCount)  '1行の高さを取得
            ' Half the single-column page count, since each page holds two columns of blocks.
            MaximumPage = Math.Ceiling((dgvInput.Rows.Count \ intLaneCount) / intLaneWidth / 2)
            Dim sFormat As StringFormat

            '枠の上に文字描画
            sFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
            End If
            'ページ番号
            If intAfterTitleCellCount > 0 Then
                Dim vPageNo As String
                vPageNo = CurrentPage & " / " & MaximumPage
                sFormat = GetStringFormat(StringAlignment.Center)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vPageNo, GetFont(e, vPageNo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            '罫線と項目とセル描画
            For k As Integer = 0 To 1
                For i As Integer = 0 To intLaneWidth - 1
                    For j As Integer = 0 To intLaneCount + 3 - 1
                        If j <= 1 Then
                            Continue For
                        End If
                        ' Each half is (width − gap) / 2 wide. Example: width 750 and a scaled gap
                        ' of 30 give halves of 360, with the right one starting at 390.
                        e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * k), sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight), New PointF(sngX1 + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * k) + ((e.MarginBounds.Width - (NoCellWidth * sngTableWidthRate)) / 2), sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight))
                    Next
                Next
                ' Second pass over the same block slots, filling the half just ruled with headings
                ' and lane rows.
                For i As Integer = 0 To intLaneWidth - 1
                    For j As Integer = 0 To intLaneCount + 3 - 1
                        sngCellLeft = 0
                        Select Case j
                            Case 0, 1
                                Continue For
                        End Select
                        If j = intLaneCount + 3 - 1 Then Continue For
                        ' The right column continues where the left one ends. Example: 4 blocks
                        ' and 8 lanes give 32 rows per half, so on page 1 the right half starts at
                        ' row 32.
                        Dim row As Integer = ((CurrentPage - 1) * intLaneWidth * intLaneCount * 2) + (intLaneWidth * intLaneCount * k) + (i * intLaneCount) + j - 2
                        ' When the rows run out in the left half, the right half keeps only its
                        ' rules.
                        If row >= dgvInput.Rows.Count Then Exit For
                        If j = 2 Then
                            Dim drwColumn As DataGridViewColumn = dgvInput.Columns("組")
                            sFormat = GetStringFormat(StringAlignment.Near)
                            vTitle = dgvInput.Rows(row).Cells(drwColumn.Index).FormattedValue.ToString
                            ' Heading rectangles are one half wide, so long program names are
                            ' shrunk to the half width by GetFont.
                            Dim RowHeadRect As New RectangleF(sngX1 + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * k), sngY1 + CInt(i * (intLaneCount + 3) + (j - 1)) * sngCellHeight, (e.MarginBounds.Width - (NoCellWidth * sngTableWidthRate)) / 2, sngCellHeight)
                            RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                            e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                            If row = 0 OrElse dgvInput.Rows(row).Cells("プログラムNO").FormattedValue <> dgvInput.Rows(row - 1).Cells("プログラムNO").FormattedValue Then
                                drwColumn = dgvInput.Columns("プログラムNO")
                                sFormat = GetStringFormat(StringAlignment.Near)
                                Dim drwDataTable As DataRow() = CType(frmPrint.dgvProgramEvent.DataSource, DataTable).Select("プログラムNO = " & dgvInput.Rows(row).Cells(drwColumn.Index).FormattedValue)
                                vTitle = "No." & dgvInput.Rows(row).Cells(drwColumn.Index).FormattedValue.ToString & " " & drwDataTable(0)("プログラム")
                                RowHeadRect = New RectangleF(sngX1 + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * k), sngY1 + CInt(i * (intLaneCount + 3) + (j - 2)) * sngCellHeight, (e.MarginBounds.Width - (NoCellWidth * sngTableWidthRate)) / 2, sngCellHeight)
                                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                            End If
                        End If
                        For l As Integer = 0 To dgvInput.Columns.Count - 1
                            Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(l)
                            If drwColumn.Name = "プログラムNO" OrElse drwColumn.Name = "組" Then
                                Continue For
                            End If
                            '非表示なら飛ばす
                            If drwColumn.Visible = False Then
                                Continue For
                            End If
                            ' Alignment is set here and again inside each branch below, always to
                            ' the same column alignment.
                            sFormat = GetStringFormat(drwColumn)
                            Dim RowHeadRect As RectangleF
                            If dgvInput.Rows(row).Cells("団体").FormattedValue Then
                                If {"ﾌﾘｶﾞﾅ", "性別", "年齢", "クラス", "所属", "エントリー"}.Contains(drwColumn.Name) Then
                                    sFormat = GetStringFormat(drwColumn)
                                    vTitle = ""
                                    RowHeadRect = New RectangleF(sngX1 + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * k) + sngCellLeft, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                                Else
                                    sFormat = GetStringFormat(drwColumn)
                                    vTitle = dgvInput.Rows(row).Cells(drwColumn.Index).FormattedValue.ToString
                                    RowHeadRect = New RectangleF(sngX1 + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * k) + sngCellLeft, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                                End If
                            Else
                                sFormat = GetStringFormat(drwColumn)
                                vTitle = dgvInput.Rows(row).Cells(drwColumn.Index).FormattedValue.ToString
                                RowHeadRect = New RectangleF(sngX1 + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * k) + sngCellLeft, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                            End If
                            ' Unlike the other layouts, these cell rectangles are not inset by
                            ' CellInnerMargin, so text may use the whole cell.
                            e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                            If dgvInput.Rows(row).Cells("団体").FormattedValue Then
                                If drwColumn.Name = "氏名" Then
                                    ' Bracket placement follows DrawProgramData1 but adds the
                                    ' half's x offset and the running sngCellLeft.
                                    Dim lftW As Single = (drwColumn.Width + NoCellWidth) * sngTableWidthRate
                                    sFormat = GetStringFormat(StringAlignment.Near)
                                    vTitle = "("
                                    RowHeadRect = New RectangleF(sngX1 + sngCellLeft + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * k) + lftW, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, lftW, sngCellHeight)
                                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                    e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                ElseIf drwColumn.Name = "記録" Then
                                    Dim lftW As Single = dgvInput.Columns("クラス").Width * sngTableWidthRate
                                    sFormat = GetStringFormat(StringAlignment.Center)
                                    vTitle = dgvInput.Rows(row).Cells("クラス").FormattedValue.ToString
                                    RowHeadRect = New RectangleF(sngX1 + sngCellLeft + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * k) - lftW, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, lftW, sngCellHeight)
                                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                    e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                    lftW += NoCellWidth * sngTableWidthRate
                                    sFormat = GetStringFormat(StringAlignment.Far)
                                    vTitle = ")"
                                    RowHeadRect = New RectangleF(sngX1 + sngCellLeft + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * k) - lftW, sngY1 + CInt(i * (intLaneCount + 3) + j) * sngCellHeight, NoCellWidth * sngTableWidthRate, sngCellHeight)
                                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                    e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                End If
                            End If
                            ' Running x within the half, at the two-tables-plus-gap scale.
                            sngCellLeft += drwColumn.Width * sngTableWidthRate
                        Next
                    Next
                Next
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            ' Each call prints one sheet that holds two columns of blocks, so CurrentPage counts
            ' sheets.
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（プログラム班3 Combined2）
    ''' </summary>
    Public Sub DrawProgramData3(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Merged program layout: heats of team programs get full-width blocks, and other heats are
        ' packed two per block row. No title band is used.
        Dim intBeforeTitleCellCount As Integer = 0
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvProgramRace
        Dim sngCellLeft As Single = 0
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            If col.Name = "プログラムNO" OrElse col.Name = "組" Then
                Continue For
            Else
                ' Visible columns except the two heading columns. The same total feeds both the
                ' half-width and the full-width scale.
                sngCellLeft += col.Width
            End If
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / (sngCellLeft * 2 + NoCellWidth)
        ' Used only by full-width blocks in the merged layout. It scales a single table to the
        ' whole margin width instead of two tables plus a gap.
        Dim sngTableSingleWidthRate As Single = e.MarginBounds.Width / sngCellLeft

        'フォント新規作成
        Using fntTitle As New Font(FontType, (FontBaseSize * sngTableWidthRate) * 1.4!)

            ' The line pitch here is font height × 1.2 × 1.2. Example: margin height 1000 with a
            ' font height of 20 gives 1000 / 28.8 = 34 lines.
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / ((fntTitle.Height * CellHeightPer) * CellHeightPer)) '1画面に収まる行数(Maximum)の取得
            ' Stops here before the block arithmetic when not even one line fits.
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            ' Blocks per page. Each heat block is intLaneCount + 3 lines: program title, heat
            ' name, one line per lane, and a spacer.
            Dim intLaneWidth As Integer = sngRowMaximumCount \ (intLaneCount + 3)
            ' Cell height fits whole blocks plus the footer band. Full-width and half-width blocks
            ' share this height.
            Dim sngCellHeight As Single = e.MarginBounds.Height / (intLaneWidth * (intLaneCount + 3) + intBeforeTitleCellCount + intAfterTitleCellCount)  '1行の高さを取得

            '全プログラムの判別
            Dim lstProgramSeparator As New List(Of Single) '各プログラムの開始・終端を収納
            ' Starts at -1 so the first grid row always counts as the start of a new program.
            Dim intProgramId As Integer = -1 '前の行のプログラムNO
            ' Grid row where the program now being scanned began. Rows from here to j − 1 belong
            ' to it.
            Dim intStartRowNumber As Integer = 0 '何行目からスタート？
            ' Not used in the scan. In the drawing loop it holds the depth, in block rows, of the
            ' current two-column run.
            Dim intProgramCount As Integer = 0
            ' Running total of block rows used, counted in whole rows. Two half-width heats side
            ' by side add up to one row: 0.5 + 0.5.
            Dim sngMergeCount As Single = 0.0!
            ' Weight of the program now being scanned. It stays 0.5 unless one of its rows matches
            ' a program number in dtProgramWork, in which case it becomes 1.
            Dim sngMergeMaxCount As Single = 0.5!
            ' Lists every program number that has a team event (団体 = TRUE). Heats of these
            ' programs get a full-width block; all other heats are laid out two per block row.
            Dim sql As String = "SELECT プログラムNO "
            ' The joins make the 団体 field available to the WHERE clause. One row comes back per
            ' program number that has it set.
            sql += "FROM ((競技DB E "
            sql += "LEFT JOIN 種目マスタ ST ON ST.種目ID = E.種目ID) "
            sql += "LEFT JOIN 泳法マスタ SW ON SW.泳法ID = ST.泳法ID) "
            'WHERE
            sql += "WHERE 団体 = TRUE "
            '優先ソート順を設定
            sql += "GROUP BY プログラムNO "
            sql += "ORDER BY プログラムNO "
            ' The result is only searched with Select, once for the first row and once for every
            ' grid row in the scan.
            Dim dtProgramWork As DataTable = GetTableFromSQL(sql)
            ' Seeds the weight from the first grid row, because the loop below decides a program's
            ' weight before it reaches that program's own lookup.
            If 0 < dgvInput.Rows.Count Then
                Dim drwDataTable As DataRow() = dtProgramWork.Select("プログラムNO = " & dgvInput.Rows(0).Cells("プログラムNO").FormattedValue)
                ' An Integer Length in an If counts as True for any non-zero value.
                If drwDataTable.Length Then
                    sngMergeMaxCount = 1
                End If
            End If
            ' Runs one step past the last row so that the final program is also added to the
            ' totals when j = Rows.Count.
            For j As Integer = 0 To dgvInput.Rows.Count
                If j = dgvInput.Rows.Count OrElse dgvInput.Rows(j).Cells("プログラムNO").FormattedValue <> intProgramId Then
                    ' A full-width program must start on a whole block row. So if the program that
                    ' just ended was full width, the fractional total is rounded up first.
                    ' Example: one half heat (0.5), then a team program with 2 heats: 0.5 rounds
                    ' to 1, then 2 is added, giving 3.
                    If sngMergeMaxCount = 1 Then
                        ' Math.Ceiling returns a Double, which is stored back into the Single
                        ' total.
                        sngMergeCount = Math.Ceiling(sngMergeCount)
                    End If
                    ' Heats in the program = its grid rows \ intLaneCount. Example: 16 rows with 8
                    ' lanes is 2 heats; at weight 0.5 they add 1 block row. Any rows beyond a
                    ' multiple of the lane count are not counted.
                    sngMergeCount += ((j - intStartRowNumber) \ intLaneCount) * sngMergeMaxCount
                    ' Adds one list entry per heat, holding its weight: 0.5 for half width, 1 for
                    ' full width. The list index is the heat index, that is, the heat's first grid
                    ' row \ intLaneCount.
                    For i As Integer = 1 To (j - intStartRowNumber) \ intLaneCount
                        lstProgramSeparator.Add(sngMergeMaxCount)
                    Next
                    ' The next program starts at the row where the change was found.
                    intStartRowNumber = j
                    ' Goes back to half width, so the next program is full width only if its own
                    ' rows are found in dtProgramWork.
                    sngMergeMaxCount = 0.5
                    ' At the extra step there is no row to read, so the scan ends once the last
                    ' program has been added.
                    If j = dgvInput.Rows.Count Then Exit For
                    ' FormattedValue is converted to Integer, so program numbers must be numeric
                    ' text.
                    intProgramId = dgvInput.Rows(j).Cells("プログラムNO").FormattedValue
                End If
                ' Checked for every row. Matching any one row of a program is enough to mark the
                ' whole program as full width.
                Dim drwDataTable2 As DataRow() = dtProgramWork.Select("プログラムNO = " & dgvInput.Rows(j).Cells("プログラムNO").FormattedValue)
                If drwDataTable2.Length Then
                    sngMergeMaxCount = 1
                End If
            Next

            '最大ページ
            MaximumPage = Math.Ceiling(sngMergeCount / (sngRowMaximumCount \ (intLaneCount + 3)))
            ' Pages = weighted block rows / blocks per page, rounded up. Example: a total of 9.5
            ' with 4 blocks per page gives 3 pages.
            Dim sFormat As StringFormat

            '枠の上に文字描画
            sFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
            End If
            'ページ番号
            If intAfterTitleCellCount > 0 Then
                Dim vPageNo As String
                ' Page number only, centred in the footer band.
                vPageNo = CurrentPage & " / " & MaximumPage
                sFormat = GetStringFormat(StringAlignment.Center)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vPageNo, GetFont(e, vPageNo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            '項目とセル描画
            Dim intPageProgramId As Integer = 1
            ' First grid row of the page being drawn. It stays 0 for page 1.
            Dim intStartRow As Integer = 0
            ' Cleared so the replay can reuse the total as the rows used on each replayed page.
            sngMergeCount = 0.0!
            ' Replays the page breaks up to CurrentPage. This lets any single page be drawn
            ' without drawing the pages before it.
            For i As Integer = 0 To lstProgramSeparator.Count - 1
                If CurrentPage = intPageProgramId Then 'ページに到達
                    Exit For
                End If
                ' When the next heat would overflow the blocks per page, a new page starts at that
                ' heat. Its first grid row is heat index × intLaneCount.
                If sngMergeCount + lstProgramSeparator(i) > sngRowMaximumCount \ (intLaneCount + 3) Then
                    ' i × intLaneCount turns the heat index back into its first grid row. Example:
                    ' heat 12 with 8 lanes starts at row 96.
                    intStartRow = i * intLaneCount
                    sngMergeCount = 0
                    ' One page break counted. The loop ends once this number equals CurrentPage.
                    intPageProgramId += 1
                End If
                sngMergeCount += lstProgramSeparator(i) 'ロケーション
            Next
            ' Cleared again. From here the total is the current block row on the page being drawn.
            sngMergeCount = 0.0!
            ' One pass per heat. i is the heat's first grid row, and the heat's lanes are rows i
            ' to i + intLaneCount - 1.
            For i As Integer = intStartRow To dgvInput.Rows.Count - 1 Step intLaneCount
                '前のプログラムとマージ考慮して行数を超えるならそこで終わり
                If sngMergeCount + lstProgramSeparator(i \ intLaneCount) > sngRowMaximumCount \ (intLaneCount + 3) Then
                    ' The page ends at the first heat whose weight would push the count past
                    ' blocks per page.
                    Exit For
                Else
                    ' Full-width heat: the block spans the whole margin width and uses the
                    ' single-table scale.
                    If lstProgramSeparator(i \ intLaneCount) = 1 Then 'コンプリートマージなら
                        ' Moves to the next whole block row, so the block does not share a row
                        ' with a half-width heat.
                        sngMergeCount = Math.Ceiling(sngMergeCount) 'キリの良い行にジャンプ
                        ' intProgramCount holds the row depth of the last two-column run. The
                        ' full-width block is kept at or below that row so it does not overlap the
                        ' run's right column.
                        If sngMergeCount < intProgramCount Then
                            sngMergeCount = intProgramCount
                        End If
                        '罫線作成
                        For j As Integer = 0 To intLaneCount + 3 - 1 '枠外行
                            If j <= 1 Then
                                Continue For
                            End If
                            ' Full-width rules span the whole margin width, at line j of block row
                            ' sngMergeCount.
                            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + (sngMergeCount * (intLaneCount + 3) + j) * sngCellHeight), New PointF(sngX1 + e.MarginBounds.Width, sngY1 + (sngMergeCount * (intLaneCount + 3) + j) * sngCellHeight))
                        Next
                        '項目とセル描画
                        For j As Integer = 0 To intLaneCount + 3 - 1
                            Dim intCellRow As Integer = Math.Floor(sngMergeCount) * (intLaneCount + 3)
                            sngCellLeft = 0
                            Select Case j
                                Case 0, 1
                                    Continue For
                            End Select
                            ' The spacer line after the last lane stays empty.
                            If j = intLaneCount + 3 - 1 Then Continue For
                            If j = 2 Then
                                Dim drwColumn As DataGridViewColumn = dgvInput.Columns("組")
                                sFormat = GetStringFormat(StringAlignment.Near)
                                ' Heat name from the heat's first grid row i.
                                vTitle = dgvInput.Rows(i).Cells(drwColumn.Index).FormattedValue.ToString
                                Dim RowHeadRect As New RectangleF(sngX1, sngY1 + CInt(intCellRow + (j - 1)) * sngCellHeight, e.MarginBounds.Width, sngCellHeight)
                                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                ' The program title is drawn only at the first heat of a program,
                                ' judged against the previous grid row.
                                If i = 0 OrElse dgvInput.Rows(i).Cells("プログラムNO").FormattedValue <> dgvInput.Rows(i - 1).Cells("プログラムNO").FormattedValue Then
                                    drwColumn = dgvInput.Columns("プログラムNO")
                                    sFormat = GetStringFormat(StringAlignment.Near)
                                    Dim drwDataTable As DataRow() = CType(frmPrint.dgvProgramEvent.DataSource, DataTable).Select("プログラムNO = " & dgvInput.Rows(i).Cells(drwColumn.Index).FormattedValue)
                                    vTitle = "No." & dgvInput.Rows(i).Cells(drwColumn.Index).FormattedValue.ToString & " " & drwDataTable(0)("プログラム")
                                    RowHeadRect = New RectangleF(sngX1, sngY1 + CInt(intCellRow + (j - 2)) * sngCellHeight, e.MarginBounds.Width, sngCellHeight)
                                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                    e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                End If
                            End If
                            ' Cells of lane row i + j − 2, in display order, at the full-width
                            ' scale.
                            For k As Integer = 0 To dgvInput.Columns.Count - 1
                                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(k)
                                If drwColumn.Name = "プログラムNO" OrElse drwColumn.Name = "組" Then
                                    Continue For
                                End If
                                '非表示なら飛ばす
                                If drwColumn.Visible = False Then
                                    Continue For
                                End If
                                Dim RowHeadRect As RectangleF
                                ' i + j - 2 is the lane row: j = 2 is the first lane of the heat
                                ' that starts at grid row i.
                                If dgvInput.Rows(i + j - 2).Cells("団体").FormattedValue Then
                                    If {"ﾌﾘｶﾞﾅ", "性別", "年齢", "クラス", "所属", "エントリー"}.Contains(drwColumn.Name) Then
                                        sFormat = GetStringFormat(drwColumn)
                                        vTitle = ""
                                        ' Full-width blocks use sngTableSingleWidthRate, which
                                        ' stretches one table across the whole margin width. Half
                                        ' blocks use sngTableWidthRate instead.
                                        RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intCellRow + j) * sngCellHeight, sngTableSingleWidthRate * drwColumn.Width, sngCellHeight)
                                    Else
                                        sFormat = GetStringFormat(drwColumn)
                                        vTitle = dgvInput.Rows(i + j - 2).Cells(drwColumn.Index).FormattedValue.ToString
                                        ' Non-blanked columns of a team row print their values
                                        ' across the full width.
                                        RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intCellRow + j) * sngCellHeight, sngTableSingleWidthRate * drwColumn.Width, sngCellHeight)
                                    End If
                                Else
                                    sFormat = GetStringFormat(drwColumn)
                                    vTitle = dgvInput.Rows(i + j - 2).Cells(drwColumn.Index).FormattedValue.ToString
                                    RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intCellRow + j) * sngCellHeight, sngTableSingleWidthRate * drwColumn.Width, sngCellHeight)
                                End If
                                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                ' Each full-width cell is inset by CellInnerMargin before drawing.
                                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                If dgvInput.Rows(i + j - 2).Cells("団体").FormattedValue Then
                                    If drwColumn.Name = "氏名" Then
                                        ' Bracket offsets use the single-table scale, so they line
                                        ' up with the full-width columns.
                                        Dim lftW As Single = (drwColumn.Width + NoCellWidth) * sngTableSingleWidthRate
                                        sFormat = GetStringFormat(StringAlignment.Near)
                                        vTitle = "("
                                        RowHeadRect = New RectangleF(sngX1 + lftW, sngY1 + CInt(intCellRow + j) * sngCellHeight, lftW, sngCellHeight)
                                        RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                        e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                    ElseIf drwColumn.Name = "記録" Then
                                        Dim lftW As Single = dgvInput.Columns("クラス").Width * sngTableSingleWidthRate
                                        sFormat = GetStringFormat(StringAlignment.Center)
                                        vTitle = dgvInput.Rows(i + j - 2).Cells("クラス").FormattedValue.ToString
                                        RowHeadRect = New RectangleF(sngX1 + sngCellLeft - lftW, sngY1 + CInt(intCellRow + j) * sngCellHeight, lftW, sngCellHeight)
                                        RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                        e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                        lftW += NoCellWidth * sngTableSingleWidthRate
                                        sFormat = GetStringFormat(StringAlignment.Far)
                                        vTitle = ")"
                                        RowHeadRect = New RectangleF(sngX1 + sngCellLeft - lftW, sngY1 + CInt(intCellRow + j) * sngCellHeight, NoCellWidth * sngTableSingleWidthRate, sngCellHeight)
                                        RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                        e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                    End If
                                End If
                                ' Running x at the single-table scale.
                                sngCellLeft += drwColumn.Width * sngTableSingleWidthRate
                            Next
                        Next
                    Else ' コンプリートマージでないなら
                        ' Lays out a run of half-width heats once, at the run's first heat. That
                        ' is either the first heat on the page or a heat that follows a full-width
                        ' one. Later heats in the run reuse intStartRowNumber and intProgramCount.
                        If Not (i \ intLaneCount - 1 >= 0 AndAlso lstProgramSeparator(i \ intLaneCount - 1) <> 1) OrElse i = intStartRow Then
                            ' Both are reset before the scan. If the scan loop does not run
                            ' because no half slots remain, they stay 0.
                            intStartRowNumber = 0 '上を向く
                            intProgramCount = 0 '上行き１つめ
                            ' Scans ahead over the half-width slots left on the page (two per
                            ' remaining block row) until a full-width heat is found. Example: 4
                            ' blocks per page with 1 already used leaves 6 slots.
                            For k As Integer = 0 To (sngRowMaximumCount \ (intLaneCount + 3)) * 2 - sngMergeCount * 2 - 1
                                ' Looks k heats ahead of the current heat. The Count check keeps
                                ' the index inside the list at the end of the grid.
                                If lstProgramSeparator.Count > k + i \ intLaneCount AndAlso lstProgramSeparator(k + i \ intLaneCount) = 1 Then
                                    ' The run found has k half heats. The left column takes ceil(k
                                    ' / 2) of them. Example: k = 5 puts heats 0 to 2 on the left,
                                    ' so intStartRowNumber is the row of heat 2 and
                                    ' intProgramCount is 3.
                                    intStartRowNumber = Math.Ceiling(k / 2 - 1) * intLaneCount + i
                                    ' Depth of the left column in block rows. After the last left
                                    ' heat the count moves back by this much.
                                    intProgramCount = Math.Ceiling(k / 2)
                                    Exit For
                                End If
                                ' No full-width heat was found within the page, so the run is
                                ' sized to fill all remaining slots.
                                If k = (sngRowMaximumCount \ (intLaneCount + 3)) * 2 - sngMergeCount * 2 - 1 Then
                                    ' With no full-width heat ahead, the run uses all k + 1
                                    ' remaining slots. Example: 6 slots put ceil(6 / 2) = 3 heats
                                    ' in the left column.
                                    intStartRowNumber = Math.Ceiling((k + 1) / 2 - 1) * intLaneCount + i
                                    intProgramCount = Math.Ceiling((k + 1) / 2)
                                End If
                            Next
                        End If
                        ' Heats up to and including intStartRowNumber go in the left column. Later
                        ' heats go in the right column, which starts at x = (width + gap) / 2.
                        Dim intOffset As Integer = IIf(i > intStartRowNumber, 1, 0) 'スタートの行なら上が開始位置

                        '罫線作成
                        For j As Integer = 0 To intLaneCount + 3 - 1 '枠外行
                            If j <= 1 Then
                                Continue For
                            End If
                            ' intOffset picks the column: 0 draws the left half, 1 the right half.
                            If intOffset = 0 Then
                                ' Left-column rules are offset by the fractional count.
                                ' Right-column rules use Math.Floor so they line up with the whole
                                ' block row.
                                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + (sngMergeCount * (intLaneCount + 3) + j) * sngCellHeight), New PointF(sngX1 + (e.MarginBounds.Width - (NoCellWidth * sngTableWidthRate)) / 2, sngY1 + (sngMergeCount * (intLaneCount + 3) + j) * sngCellHeight))
                            Else
                                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + (((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2)), sngY1 + (Math.Floor(sngMergeCount) * (intLaneCount + 3) + j) * sngCellHeight), New PointF(sngX1 + e.MarginBounds.Width, sngY1 + (Math.Floor(sngMergeCount) * (intLaneCount + 3) + j) * sngCellHeight))
                            End If
                        Next
                        '項目とセル描画
                        For j As Integer = 0 To intLaneCount + 3 - 1
                            ' Math.Floor maps the fractional count to the block row where this
                            ' half heat is drawn.
                            Dim intCellRow As Integer = Math.Floor(sngMergeCount) * (intLaneCount + 3)
                            ' Running x starts again at the column's left edge for each lane line.
                            sngCellLeft = 0
                            Select Case j
                                Case 0, 1
                                    Continue For
                            End Select
                            If j = intLaneCount + 3 - 1 Then Continue For
                            If j = 2 Then
                                Dim drwColumn As DataGridViewColumn = dgvInput.Columns("組")
                                sFormat = GetStringFormat(StringAlignment.Near)
                                vTitle = dgvInput.Rows(i).Cells(drwColumn.Index).FormattedValue.ToString
                                ' Heading rectangles are one half wide and placed by intOffset, so
                                ' the right column's headings start at the right half.
                                Dim RowHeadRect As New RectangleF(sngX1 + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * intOffset), sngY1 + CInt(intCellRow + (j - 1)) * sngCellHeight, (e.MarginBounds.Width - (NoCellWidth * sngTableWidthRate)) / 2, sngCellHeight)
                                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                If i = 0 OrElse dgvInput.Rows(i).Cells("プログラムNO").FormattedValue <> dgvInput.Rows(i - 1).Cells("プログラムNO").FormattedValue Then
                                    drwColumn = dgvInput.Columns("プログラムNO")
                                    sFormat = GetStringFormat(StringAlignment.Near)
                                    Dim drwDataTable As DataRow() = CType(frmPrint.dgvProgramEvent.DataSource, DataTable).Select("プログラムNO = " & dgvInput.Rows(i).Cells(drwColumn.Index).FormattedValue)
                                    vTitle = "No." & dgvInput.Rows(i).Cells(drwColumn.Index).FormattedValue.ToString & " " & drwDataTable(0)("プログラム")
                                    RowHeadRect = New RectangleF(sngX1 + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * intOffset), sngY1 + CInt(intCellRow + (j - 2)) * sngCellHeight, (e.MarginBounds.Width - (NoCellWidth * sngTableWidthRate)) / 2, sngCellHeight)
                                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                    e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                End If
                            End If
                            For k As Integer = 0 To dgvInput.Columns.Count - 1
                                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(k)
                                If drwColumn.Name = "プログラムNO" OrElse drwColumn.Name = "組" Then
                                    Continue For
                                End If
                                '非表示なら飛ばす
                                If drwColumn.Visible = False Then
                                    Continue For
                                End If
                                ' Half-width heats print every visible column as it is, with no
                                ' blanking or brackets for team rows.
                                sFormat = GetStringFormat(drwColumn)
                                vTitle = dgvInput.Rows(i + j - 2).Cells(drwColumn.Index).FormattedValue.ToString
                                ' Cells use sngTableWidthRate, the two-tables-plus-gap scale,
                                ' offset by the half chosen through intOffset.
                                Dim RowHeadRect As New RectangleF(sngX1 + ((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2 * intOffset) + sngCellLeft, sngY1 + CInt(intCellRow + j) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                                ' Running x within the half at the half-width scale.
                                sngCellLeft += drwColumn.Width * sngTableWidthRate
                            Next
                        Next
                        ' After the last left-column heat, the count jumps back by the run depth.
                        ' The right column then starts at the same row as the run's first heat.
                        ' Example: base 0 with 3 left heats: 0, 1, 2, then back to 0 for the
                        ' right-hand heats.
                        If i = intStartRowNumber Then
                            sngMergeCount -= intProgramCount * 1.0!
                        End If
                    End If
                End If
                ' Every heat moves the count down one block row. For the right column, this
                ' restarts from the row set by the jump back above.
                sngMergeCount += 1
            Next

            '残りの枠の罫線
            Do While Not (Math.Floor(sngMergeCount + 1) * (intLaneCount + 3) > sngRowMaximumCount)
                For k As Integer = 0 To 1
                    For l As Integer = 0 To intLaneCount + 3 - 1 '枠外行
                        If l <= 1 Then
                            Continue For
                        End If
                        ' The left half uses the fractional count and the right half its floor, as
                        ' in the heat drawing above.
                        If k = 0 Then
                            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + (sngMergeCount * (intLaneCount + 3) + l) * sngCellHeight), New PointF(sngX1 + (e.MarginBounds.Width - (NoCellWidth * sngTableWidthRate)) / 2, sngY1 + (sngMergeCount * (intLaneCount + 3) + l) * sngCellHeight))
                        Else
                            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + (((e.MarginBounds.Width + (NoCellWidth * sngTableWidthRate)) / 2)), sngY1 + (Math.Floor(sngMergeCount) * (intLaneCount + 3) + l) * sngCellHeight), New PointF(sngX1 + e.MarginBounds.Width, sngY1 + (Math.Floor(sngMergeCount) * (intLaneCount + 3) + l) * sngCellHeight))
                        End If
                    Next
                Next
                ' One block row per pass, until the loop condition finds no room for another.
                sngMergeCount += 1
            Loop

        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            ' Pages advance only while printing. The replay above then rebuilds the page start
            ' from scratch for the new CurrentPage.
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（スタートリスト）
    ''' </summary>
    Public Sub DrawStartList(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Start list for the heat selected in dgvProgramRace: a fixed band layout on one page,
        ' scaled to the margin width.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvProgramRace
        ' Total of the visible StartListColumnWidth entries, in grid width units.
        Dim sngTableWidth As Single = 0
        ' Only visible columns count toward the table width, so hiding a column widens the rest.
        For i As Integer = 0 To StartListColumnWidth.Length - 1
            If StartListColumnVisible(i) = False Then Continue For
            ' Only visible columns add to the total, so the scale fills the page with what is
            ' shown.
            sngTableWidth += StartListColumnWidth(i)
        Next
        ' If every column is hidden, the full width is used instead. This keeps the scale factor
        ' from dividing by zero.
        If sngTableWidth = 0 Then
            For i As Integer = 0 To StartListColumnWidth.Length - 1
                sngTableWidth += StartListColumnWidth(i)
            Next
        End If

        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngTableWidth

        '各ブロックの行数
        Dim intCellLine() As Integer = {intBeforeTitleCellCount, 2, 1, 1, 1, 1, 1, intLaneCount, 1, 1, 1, 1, intAfterTitleCellCount}
        ' intCellLine gives the line count of each band, top to bottom: title; the スタートリスト heading
        ' (2 lines); program; heat; gap; column header; gap; one line per lane; gap; substitute 1;
        ' substitute 2; gap; footer. row indexes this array and line is the running line position.
        Dim intLineAll As Integer = 0
        ' Adds up the band sizes. With intLaneCount lanes, the total is intLaneCount + 13 lines.
        For Each i In intCellLine
            intLineAll += i
        Next
        ' Every band line has the same height. Example: with 8 lanes there are 21 lines, each
        ' MarginBounds.Height / 21 tall.
        Dim sngCellHeight As Single = e.MarginBounds.Height / intLineAll
        'フォント新規作成
        Using fntTitle As New Font(FontType, 13 * sngTableWidthRate)
            ' The start list is always one page for the heat selected in dgvProgramRace.
            MaximumPage = 1
            '枠の上に文字描画
            Dim row As Integer = -1 '何列目?
            ' Lines already used. A band's top edge is sngY1 + line × sngCellHeight.
            Dim line As Integer = 0 '合計何行?

            Dim sFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            Dim LeftTopRect As RectangleF
            If intBeforeTitleCellCount > 0 Then
                ' strFileCompName is the competition name that also heads the other layouts.
                vTitle = strFileCompName
                sFormat = GetStringFormat(StringAlignment.Near)
                ' Each band's rectangle height comes from intCellLine(row + 1), the entry for the
                ' band being drawn, because row still points at the band before it.
                LeftTopRect = New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight * intCellLine(row + 1))
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If
            ' After drawing a band, row moves to that band and line moves past its lines. The next
            ' band's top is therefore sngY1 + line × sngCellHeight.
            row = row + 1
            ' row is now 0, the title band, and line is 1, the top of the two-line heading band.
            line = line + intCellLine(row)
            Dim intLargeFont As Boolean = True
            vTitle = "スタートリスト"
            sFormat = GetStringFormat(StringAlignment.Center)
            ' Height comes from intCellLine(1), so the heading gets two lines.
            LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * line, e.MarginBounds.Width, sngCellHeight * intCellLine(row + 1))
            LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
            ' The heading uses its own 20pt base font at the same scale and is disposed right
            ' after drawing.
            Using fntTitleL As New Font(FontType, 20 * sngTableWidthRate)
                ' The 20pt base makes the heading larger than the 13pt body text. GetFont still
                ' shrinks it to fit the two lines.
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitleL, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End Using
            row = row + 1
            ' Uses intCellLine(1) directly, which is the same as intCellLine(row) because row is 1
            ' here.
            line = line + intCellLine(1)
            Dim intSmallFont As Boolean = True
            ' The program title comes from the current row of dgvProgramEvent, so that grid needs
            ' a selected row.
            vTitle = "No." & frmPrint.dgvProgramEvent.CurrentRow.Cells("プログラムNO").Value & " "
            ' Joins the number and the program name with a space, as the program layouts do.
            vTitle = vTitle & frmPrint.dgvProgramEvent.CurrentRow.Cells("プログラム").Value
            sFormat = GetStringFormat(StringAlignment.Near)
            LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * line, e.MarginBounds.Width, sngCellHeight * intCellLine(row + 1))
            LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
            e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            row = row + 1
            line = line + intCellLine(row)
            Dim intNameFont As Boolean = True
            ' The heat name comes from dgvProgramSet's current row, not from dgvProgramRace.
            vTitle = frmPrint.dgvProgramSet.CurrentRow.Cells("組").FormattedValue
            sFormat = GetStringFormat(StringAlignment.Near)
            LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * line, e.MarginBounds.Width, sngCellHeight * intCellLine(row + 1))
            LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
            e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            ' Skips the gap band, so the rule below is drawn one blank line under the heat name.
            row = row + 1
            line = line + intCellLine(row)
            ' The second step moves past the gap band, so line is now 6, the top of the column
            ' header band.
            row = row + 1
            line = line + intCellLine(row)

            ' Top rule of the column header.
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + (line) * sngCellHeight), New PointF(sngX2, sngY1 + (line) * sngCellHeight))
            'ヘッダー描画
            Dim intHeadFont As Boolean = True
            Dim sngCellTopWidth As Single = 0
            ' The header labels are the StartListColumnName texts themselves, the same texts used
            ' to look up cells.
            For i As Integer = 0 To StartListColumnName.Length - 1
                If StartListColumnVisible(i) = False Then Continue For
                vTitle = StartListColumnName(i)
                ' StartListColumnAlignment values are StringAlignment codes: 0 Near, 1 Center, 2
                ' Far.
                sFormat = GetStringFormat(StartListColumnAlignment(i))
                ' Header height comes from the header band's entry, one line.
                LeftTopRect = New RectangleF(sngX1 + sngCellTopWidth, sngY1 + sngCellHeight * line, sngTableWidthRate * StartListColumnWidth(i), sngCellHeight * intCellLine(row + 1))
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
                ' Running x for the header, at the start list's own scale.
                sngCellTopWidth += StartListColumnWidth(i) * sngTableWidthRate
            Next
            ' row catches up to the header band, so line + intCellLine(row) is the header's bottom
            ' edge.
            row = row + 1
            ' Rule under the column header. The gap band after it leaves one blank line before the
            ' first lane.
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + (line + intCellLine(row)) * sngCellHeight), New PointF(sngX2, sngY1 + (line + intCellLine(row)) * sngCellHeight))
            line = line + intCellLine(row)
            row = row + 1
            line = line + intCellLine(row)

            Dim intListLine As Boolean = True
            ' First grid row of the selected heat: the current row rounded down to a multiple of
            ' the lane count. Example: 8 lanes and current row 19 gives 16. The grid must hold
            ' whole heats of intLaneCount rows in lane order.
            Dim intProgramLane1 As Integer = dgvInput.CurrentRow.Index - (dgvInput.CurrentRow.Index Mod intLaneCount)
            ' Loops intCellLine(7) times, which is intLaneCount, one line per lane of the heat.
            For i As Integer = 0 To intCellLine(row + 1) - 1
                sngCellTopWidth = 0
                For j As Integer = 0 To StartListColumnName.Length - 1
                    If StartListColumnVisible(j) = False Then Continue For
                    Dim vTitle2 As String
                    ' Cells are looked up by the text in StartListColumnName. Those names must
                    ' match column names in dgvProgramRace, and StartListColumnName,
                    ' StartListColumnWidth, StartListColumnAlignment and StartListColumnVisible
                    ' must have the same length.
                    vTitle2 = dgvInput.Rows(intProgramLane1 + i).Cells(StartListColumnName(j)).FormattedValue
                    sFormat = GetStringFormat(StartListColumnAlignment(j))
                    ' Each lane line is one line tall, at line + i.
                    LeftTopRect = New RectangleF(sngX1 + sngCellTopWidth, sngY1 + sngCellHeight * (line + i), sngTableWidthRate * StartListColumnWidth(j), sngCellHeight * 1)
                    LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitle2, GetFont(e, vTitle2, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
                    sngCellTopWidth += StartListColumnWidth(j) * sngTableWidthRate
                Next
            Next
            row = row + 1
            ' line moves past the lane band to the gap band below it.
            line = line + intCellLine(row)

            row = row + 1
            ' Rule after the gap that follows the last lane, at the top of the substitute lines.
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + (line + intCellLine(row)) * sngCellHeight), New PointF(sngX2, sngY1 + (line + intCellLine(row)) * sngCellHeight))
            ' line now marks the substitute 1 line, the line after that gap.
            line = line + intCellLine(row)

            Dim intMode As Boolean = True
            sngCellTopWidth = 0
            ' intSubstitute1 and intSubstitute2 are 記録ID values looked up in the DataTable behind
            ' the BindingSource. When no row matches, for example at the default of -1, the
            ' substitute line is left blank.
            Dim drwDataTable1 As DataRow() = CType(CType(frmPrint.dgvProgramRace.DataSource, BindingSource).DataSource, DataTable).Select("記録ID = " & intSubstitute1)
            ' Length 0 means no matching record. The band is left blank but still keeps its line.
            If drwDataTable1.Length > 0 Then
                For i As Integer = 0 To StartListColumnName.Length - 1
                    If StartListColumnVisible(i) = False Then Continue For
                    Dim vTitle2 As String
                    ' Values are read by name from the DataRow, so each StartListColumnName must
                    ' also be a column of the underlying DataTable.
                    vTitle2 = drwDataTable1(0)(StartListColumnName(i)).ToString
                    ' The entry column shows the record converted by GetViewValue, not the raw 記録
                    ' field.
                    If StartListColumnName(i) = "エントリー" Then vTitle2 = GetViewValue(drwDataTable1(0)("記録").ToString)
                    ' Substitutes have no lane, so this column is labelled 補1 and 補2 instead.
                    If StartListColumnName(i) = "レーン" Then vTitle2 = "補1"
                    sFormat = GetStringFormat(StartListColumnAlignment(i))
                    LeftTopRect = New RectangleF(sngX1 + sngCellTopWidth, sngY1 + sngCellHeight * line, sngTableWidthRate * StartListColumnWidth(i), sngCellHeight * 1)
                    LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitle2, GetFont(e, vTitle2, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
                    sngCellTopWidth += StartListColumnWidth(i) * sngTableWidthRate
                Next
            End If
            ' Moves down one line to the substitute 2 line.
            row = row + 1
            line = line + intCellLine(row)
            Dim intMode2 As Boolean = True
            sngCellTopWidth = 0
            Dim drwDataTable2 As DataRow() = CType(CType(frmPrint.dgvProgramRace.DataSource, BindingSource).DataSource, DataTable).Select("記録ID = " & intSubstitute2)
            ' Same blank-line rule as for substitute 1.
            If drwDataTable2.Length > 0 Then
                For i As Integer = 0 To StartListColumnName.Length - 1
                    If StartListColumnVisible(i) = False Then Continue For
                    Dim vTitle2 As String
                    vTitle2 = drwDataTable2(0)(StartListColumnName(i)).ToString
                    If StartListColumnName(i) = "エントリー" Then vTitle2 = GetViewValue(drwDataTable2(0)("記録").ToString)
                    If StartListColumnName(i) = "レーン" Then vTitle2 = "補2"
                    sFormat = GetStringFormat(StartListColumnAlignment(i))
                    LeftTopRect = New RectangleF(sngX1 + sngCellTopWidth, sngY1 + sngCellHeight * line, sngTableWidthRate * StartListColumnWidth(i), sngCellHeight * 1)
                    LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitle2, GetFont(e, vTitle2, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
                    sngCellTopWidth += StartListColumnWidth(i) * sngTableWidthRate
                Next
            End If
            ' row ends on substitute 2. The footer is placed up from the bottom margin instead of
            ' from line.
            row = row + 1

            'フッター
            If intAfterTitleCellCount > 0 Then
                ' Footer in the last line of the page, right aligned.
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If

        End Using
        ' Always a single page, whether printing or previewing.
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' 印刷処理（競技記録ランキング） 
    ''' </summary>
    Public Sub DrawRankingData1(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Ranking list without a No. column. Sex and class are printed only where they change.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvRankingView

        Dim sngCellLeft As Single = 0
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            ' No NoCellWidth here, because this layout has no numbered column.
            sngCellLeft += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngCellLeft
        ' Capped at 1, so a narrow table keeps its on-screen widths and the 10pt font.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            ' Rows − 1, integer-divided by rows per page, plus 1. An empty grid still counts as
            ' one page.
            MaximumPage = (dgvInput.Rows.Count - 1) \ sngRowMaximumCount + 1
            If dgvInput.AllowUserToAddRows Then '追加行ありの場合
                MaximumPage = (dgvInput.Rows.Count - 2) \ sngRowMaximumCount + 1
            End If
            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                ' Rules end at the table's scaled width, which can be narrower than the margin
                ' when the rate is capped.
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                ' The title names the event from dgvRankingEvent's current row.
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text & " - " & frmPrint.dgvRankingEvent.CurrentRow.Cells("競技").Value
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If

            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            ' Running x starts at the margin, since there is no numbered column.
            sngCellLeft = 0

            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                vTitle = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngCellLeft, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    ' Plain paging: page p shows rows (p − 1) × N to p × N − 1.
                    Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    ' Compared with the previous grid row, not the previous printed line. A page
                    ' that continues a group starts with these cells blank.
                    If drwColumn.Name = "性別1" AndAlso intRow <> 0 AndAlso dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue = dgvInput.Rows(intRow - 1).Cells(drwColumn.Index).FormattedValue Then Continue For
                    ' クラス1 is checked on its own, so a class that repeats under a new sex is also
                    ' left blank.
                    If drwColumn.Name = "クラス1" AndAlso intRow <> 0 AndAlso dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue = dgvInput.Rows(intRow - 1).Cells(drwColumn.Index).FormattedValue Then Continue For
                    If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                        vTitle = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                    Else
                        vTitle = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                    End If
                    ' Blank cells skip their ★ mark too.
                    If vTitle = "" Then Continue For
                    RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngCellLeft += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（競技記録ランキング2）
    ''' </summary>
    Public Sub DrawRankingData2(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Ranking list with one class group per page. A group longer than a page runs onto further
        ' pages.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvRankingView

        Dim sngCellLeft As Single = 0
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            ' No numbered column, so only the grid's visible widths are summed.
            sngCellLeft += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngCellLeft
        ' Capped at 1, so tables are shrunk to fit but never enlarged.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            '最大ページを取得
            MaximumPage = 1
            ' First grid row of the page being drawn. It stays 0 for page 1.
            Dim sngPageFirstRow As Integer = 0
            ' First row of the current group. It is used both to spot a change and to count the
            ' group's rows.
            Dim sngClassFirstRow As Integer = 0
            For i As Integer = 0 To dgvInput.Rows.Count - 1
                ' The new-row placeholder is skipped, so it cannot start a page of its own.
                If dgvInput.Rows(i).IsNewRow Then Continue For
                ' A new page starts where 性別1 or クラス1 changes, or once a group fills a page's rows.
                ' Example: 10 rows of class A and 5 of class B give 2 pages, with page 2 starting
                ' at row 10.
                If dgvInput.Rows(i).Cells("クラス1").FormattedValue <> dgvInput.Rows(sngClassFirstRow).Cells("クラス1").FormattedValue OrElse
                    dgvInput.Rows(i).Cells("性別1").FormattedValue <> dgvInput.Rows(sngClassFirstRow).Cells("性別1").FormattedValue OrElse
                    i - sngClassFirstRow >= sngRowMaximumCount Then
                    ' Each break adds a page, so MaximumPage ends as the number of pages.
                    MaximumPage += 1
                    ' A break inside a long group resets the count, so the group carries on with
                    ' up to N more rows on the next page.
                    sngClassFirstRow = i
                    ' Records the start row once the counted page reaches CurrentPage. Page 1
                    ' keeps row 0.
                    If MaximumPage = CurrentPage Then sngPageFirstRow = i
                End If
            Next

            ' Same line height as the other single-table layouts: N data lines plus header, title
            ' and footer.
            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text & " - " & frmPrint.dgvRankingEvent.CurrentRow.Cells("競技").Value
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                ' Page total from the group scan above.
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If

            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            sngCellLeft = 0

            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                vTitle = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngCellLeft, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    ' Rows run on from the page's start row found in the scan.
                    Dim intRow As Integer = sngPageFirstRow + j
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    ' Stops at a sex or class change, so one page never shows two groups.
                    If intRow <> sngPageFirstRow AndAlso (dgvInput.Rows(intRow).Cells("性別1").FormattedValue <> dgvInput.Rows(intRow - 1).Cells("性別1").FormattedValue _
                        OrElse dgvInput.Rows(intRow).Cells("クラス1").FormattedValue <> dgvInput.Rows(intRow - 1).Cells("クラス1").FormattedValue) Then Exit For
                    ' The first line of a page always shows 性別1. Later lines show it only where it
                    ' changes.
                    If j <> 0 AndAlso drwColumn.Name = "性別1" AndAlso intRow <> 0 AndAlso dgvInput.Rows(intRow).Cells("性別1").FormattedValue = dgvInput.Rows(intRow - 1).Cells("性別1").FormattedValue Then Continue For
                    ' クラス1 is hidden only while both sex and class repeat the row above.
                    If j <> 0 AndAlso drwColumn.Name = "クラス1" AndAlso intRow <> 0 AndAlso dgvInput.Rows(intRow).Cells("性別1").FormattedValue = dgvInput.Rows(intRow - 1).Cells("性別1").FormattedValue AndAlso _
                        dgvInput.Rows(intRow).Cells("クラス1").FormattedValue = dgvInput.Rows(intRow - 1).Cells("クラス1").FormattedValue Then Continue For
                    If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                        vTitle = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                    Else
                        vTitle = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                    End If
                    ' Blank cells and their ★ marks are skipped.
                    If vTitle = "" Then Continue For
                    RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngCellLeft += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（成績印刷班） 
    ''' </summary>
    Public Sub DrawResultData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Results in the same layout as the order list: individual pages, then team pages when the
        ' team panel is shown.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvIndividual As DataGridViewEX = frmPrint.dgvResultIndividual '個人
        Dim dgvTeam As DataGridViewEX = frmPrint.dgvResultTeam '団体

        'ヘッダーの幅を計算
        Dim sngIndividualWidth As Single = NoCellWidth
        For Each col As DataGridViewColumn In dgvIndividual.Columns
            If col.Visible = False Then
                Continue For
            End If
            ' Only visible columns add width, on top of NoCellWidth for the numbered column.
            sngIndividualWidth += col.Width
        Next
        Dim sngTeamWidth As Single = NoCellWidth
        For Each col As DataGridViewColumn In dgvTeam.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngTeamWidth += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / IIf(sngIndividualWidth > sngTeamWidth, sngIndividualWidth, sngTeamWidth)
        ' Capped at 1, as in the order list.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            ' Same individual page count as the order list.
            Dim IndividualPage As Integer = (dgvIndividual.Rows.Count - 1) \ sngRowMaximumCount + 1
            If dgvIndividual.AllowUserToAddRows Then '追加行ありの場合
                IndividualPage = (dgvIndividual.Rows.Count - 2) \ sngRowMaximumCount + 1
            End If
            Dim TeamPage As Integer = 0
            ' Team pages are added only while the results view's team panel is shown.
            If Not frmPrint.scResultView2.Panel2Collapsed Then
                TeamPage = (dgvTeam.Rows.Count - 1) \ sngRowMaximumCount + 1
                If dgvTeam.AllowUserToAddRows Then TeamPage = (dgvTeam.Rows.Count - 2) \ sngRowMaximumCount + 1 '追加行ありの場合
            End If
            ' Individual pages first, then team pages.
            MaximumPage = IndividualPage + TeamPage

            '出力するグリッドを変える
            Dim dgvInput As DataGridViewEX
            Dim sngTitleCellWidth As Single = 0
            ' The grid and the ruled width follow the page's position against IndividualPage.
            If CurrentPage <= IndividualPage Then
                dgvInput = dgvIndividual
                sngTitleCellWidth = sngIndividualWidth 'タイトルセルの幅を取得（個人）
            Else
                dgvInput = dgvTeam
                sngTitleCellWidth = sngTeamWidth 'タイトルセルの幅を取得（団体）
            End If
            ' N data lines plus header, title and footer share the margin height.
            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                ' Rules for header and data lines across the width of the grid being printed.
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngTitleCellWidth * sngTableWidthRate, sngY1 + j * sngCellHeight))
            Next
            '縦(両サイド)
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount))
            sngTitleCellWidth = NoCellWidth * sngTableWidthRate
            ' Divider after the numbered column.
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngTitleCellWidth, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngTitleCellWidth, sngY2 - sngCellHeight * intAfterTitleCellCount))
            For i As Integer = 0 To dgvInput.Columns.Count - 1 '枠内項目
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then '非表示なら飛ばす
                    Continue For
                End If
                ' Right edge of each visible column in display order.
                sngTitleCellWidth += drwColumn.Width * sngTableWidthRate
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngTitleCellWidth, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngTitleCellWidth, sngY2 - sngCellHeight * intAfterTitleCellCount))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                ' The title names the group from dgvResultGroup's current row.
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text & " - " & frmPrint.dgvResultGroup.CurrentRow.Cells("所属").Value
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If
            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            ' Running x back at the numbered column's right edge.
            sngTitleCellWidth = NoCellWidth * sngTableWidthRate
            '左上
            Dim vTitleNo As String = "No."
            ' Reuses the current format, now right aligned, for the No. header and row numbers.
            sFormat.Alignment = StringAlignment.Far
            ' No. header in the header line.
            Dim NoRect As New RectangleF(sngX1, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTitleCellWidth, sngCellHeight)
            NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
            e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            '左下
            For j As Integer = 0 To sngRowMaximumCount - 1
                If CurrentPage <= IndividualPage Then
                    ' Numbers run on across individual pages.
                    vTitleNo = ((CurrentPage - 1) * sngRowMaximumCount + j + 1).ToString
                Else
                    ' Team pages number from 1 again.
                    vTitleNo = ((CurrentPage - IndividualPage - 1) * sngRowMaximumCount + j + 1).ToString
                End If
                NoRect = New RectangleF(sngX1, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTitleCellWidth, sngCellHeight)
                NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            Next
            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1
                '非表示なら飛ばす
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                vTitleNo = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngTitleCellWidth, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    Dim intRow As Integer = 0
                    If CurrentPage <= IndividualPage Then
                        ' Row of the individual grid for this line.
                        intRow = (CurrentPage - 1) * sngRowMaximumCount + j
                    Else
                        ' Team grid rows counted from the first team page.
                        intRow = (CurrentPage - IndividualPage - 1) * sngRowMaximumCount + j
                    End If
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                        vTitleNo = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                    Else
                        vTitleNo = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                    End If
                    ' Blank cells and their ★ marks are skipped.
                    If vTitleNo = "" Then Continue For
                    RowHeadRect = New RectangleF(sngX1 + sngTitleCellWidth, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngTitleCellWidth += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（団体成績印刷班） 
    ''' </summary>
    Public Sub DrawTeamData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Team results in a single table with a No. column.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvTeamView

        ' Starts at NoCellWidth so the total includes the numbered column.
        Dim sngCellLeft As Single = NoCellWidth
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngCellLeft += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngCellLeft
        ' Capped at 1, so the table is shrunk to fit but never enlarged.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            ' Single grid, plain page count, with the new-row placeholder left out.
            MaximumPage = (dgvInput.Rows.Count - 1) \ sngRowMaximumCount + 1
            If dgvInput.AllowUserToAddRows Then '追加行ありの場合
                MaximumPage = (dgvInput.Rows.Count - 2) \ sngRowMaximumCount + 1
            End If
            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
            Next
            '縦(両サイド)
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount))
            ' Divider after the numbered column, with the grid's columns to its right.
            sngCellLeft = NoCellWidth * sngTableWidthRate
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngY2 - sngCellHeight * intAfterTitleCellCount))
            For i As Integer = 0 To dgvInput.Columns.Count - 1 '枠内項目
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then '非表示なら飛ばす
                    Continue For
                End If
                sngCellLeft += drwColumn.Width * sngTableWidthRate
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngY2 - sngCellHeight * intAfterTitleCellCount))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                ' The title has no selection suffix, just the competition and view names.
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If
            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            sngCellLeft = NoCellWidth * sngTableWidthRate
            '左上
            Dim vTitleNo As String = "No."
            sFormat = GetStringFormat(StringAlignment.Far)
            Dim NoRect As New RectangleF(sngX1, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngCellLeft, sngCellHeight)
            NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
            e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            '左下
            For j As Integer = 0 To sngRowMaximumCount - 1
                ' Numbers run on across pages. Example: page 3 at 40 rows per page starts at 81.
                vTitleNo = ((CurrentPage - 1) * sngRowMaximumCount + j + 1).ToString
                NoRect = New RectangleF(sngX1, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngCellLeft, sngCellHeight)
                NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            Next
            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1
                '非表示なら飛ばす
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                vTitleNo = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngCellLeft, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    ' Plain paging by CurrentPage.
                    Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                        vTitleNo = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                    Else
                        vTitleNo = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                    End If
                    ' Blank cells and their ★ marks are skipped.
                    If vTitleNo = "" Then Continue For
                    RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngCellLeft += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（級成績印刷班） 
    ''' </summary>
    Public Sub DrawLevelData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Level results grouped by sex and class, drawn to look like merged cells.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvLevelView

        Dim sngCellLeft As Single = 0
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            ' No numbered column, so only grid widths are summed.
            sngCellLeft += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngCellLeft
        ' Capped at 1, as in the other single-table layouts.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            MaximumPage = (dgvInput.Rows.Count - 1) \ sngRowMaximumCount + 1
            If dgvInput.AllowUserToAddRows Then MaximumPage = (dgvInput.Rows.Count - 2) \ sngRowMaximumCount + 1 '追加行ありの場合
            ' N data lines plus header, title and footer share the margin height.
            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                ' intRow is the grid row whose top edge is line j. Example: page 1, j = 2 gives
                ' row 0.
                Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j - intBeforeTitleCellCount - 1
                ' Lines more than one past the last row get no rule. The line right under the last
                ' row is still ruled full width.
                If intRow > dgvInput.Rows.Count Then Continue For
                ' Full-width rules go at the header, below the last row, at the page bottom and
                ' where 性別 changes.
                If Not ((j >= intBeforeTitleCellCount + 2) AndAlso (j <> sngRowMaximumCount + 1 + intBeforeTitleCellCount) AndAlso intRow < dgvInput.Rows.Count) OrElse _
                   intRow > 0 AndAlso dgvInput.Rows(intRow).Cells("性別").Value <> dgvInput.Rows(intRow - 1).Cells("性別").Value Then
                    ' This branch also covers the header's top and bottom rules and the page's
                    ' last line.
                    e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
                Else
                    If intRow > 0 AndAlso dgvInput.Rows(intRow).Cells("クラス").Value <> dgvInput.Rows(intRow - 1).Cells("クラス").Value Then
                        ' Only クラス changes, so the rule starts after the 性別 column.
                        e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + (dgvInput.Columns("性別").Width * sngTableWidthRate), sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
                    Else
                        ' Within the same group the rule starts after both 性別 and クラス. The indents
                        ' line up only while those two columns are displayed first.
                        e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + ((dgvInput.Columns("性別").Width + dgvInput.Columns("クラス").Width) * sngTableWidthRate), sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
                    End If
                End If
            Next
            ' Vertical lines end at the footer band, or on the last page at the bottom of the last
            ' data row.
            Dim sngEndLine As Single = sngY2 - (sngCellHeight * intAfterTitleCellCount)
            ' CurrentPage × N reaches the row count only on the last page.
            If CurrentPage * sngRowMaximumCount >= dgvInput.Rows.Count Then
                ' Example: 45 rows at 40 per page, on page 2: 45 − 40 + 1 + 1 = 7 lines below the
                ' top margin, the bottom of row 45.
                sngEndLine = sngY1 + (dgvInput.Rows.Count - (CurrentPage - 1) * sngRowMaximumCount + intBeforeTitleCellCount + 1) * sngCellHeight
            End If
            '縦(両サイド)
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1, sngEndLine))
            ' Running x starts at 0, so the next line repeats the left edge already drawn.
            sngCellLeft = 0 * sngTableWidthRate
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngEndLine))
            For i As Integer = 0 To dgvInput.Columns.Count - 1 '枠内項目
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then '非表示なら飛ばす
                    Continue For
                End If
                sngCellLeft += drwColumn.Width * sngTableWidthRate
                ' Right edge of each visible column, down to the end line worked out above.
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngEndLine))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                ' The title names the event from dgvLevel's current row.
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text & " - " & frmPrint.dgvLevel.CurrentRow.Cells("種目").Value
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If

            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            sngCellLeft = 0 * sngTableWidthRate

            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                vTitle = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngCellLeft, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    ' Plain paging by CurrentPage.
                    Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    ' Repeated sex and class values are left blank. The first line of each page
                    ' always shows them.
                    If drwColumn.Name = "性別" AndAlso j <> 0 AndAlso dgvInput.Rows(intRow).Cells(drwColumn.Index).Value = dgvInput.Rows(intRow - 1).Cells(drwColumn.Index).Value Then
                        '前の行と同じなら表示しない
                    ElseIf drwColumn.Name = "クラス" AndAlso j <> 0 AndAlso dgvInput.Rows(intRow).Cells(drwColumn.Index).Value = dgvInput.Rows(intRow - 1).Cells(drwColumn.Index).Value Then
                        '前の行と同じなら表示しない
                    Else
                        ' Check box columns print 〇 when checked.
                        If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                            vTitle = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                        Else
                            vTitle = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                        End If
                        If vTitle = "" Then Continue For
                        RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                        RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                        e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                    End If

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngCellLeft += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（参加申込取込）
    ''' </summary>
    Public Sub DrawEntryData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Entry list in the single-table layout with a No. column.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvEntry

        ' Starts at NoCellWidth so the width includes the numbered column.
        Dim sngCellLeft As Single = NoCellWidth
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngCellLeft += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngCellLeft
        ' Capped at 1, so the table is shrunk to fit but never enlarged.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            ' Single grid, plain page count, with the new-row placeholder left out.
            MaximumPage = (dgvInput.Rows.Count - 1) \ sngRowMaximumCount + 1
            If dgvInput.AllowUserToAddRows Then '追加行ありの場合
                MaximumPage = (dgvInput.Rows.Count - 2) \ sngRowMaximumCount + 1
            End If
            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
            Next
            '縦(両サイド)
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount))
            sngCellLeft = NoCellWidth * sngTableWidthRate
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngY2 - sngCellHeight * intAfterTitleCellCount))
            For i As Integer = 0 To dgvInput.Columns.Count - 1 '枠内項目
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then '非表示なら飛ばす
                    Continue For
                End If
                sngCellLeft += drwColumn.Width * sngTableWidthRate
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngY2 - sngCellHeight * intAfterTitleCellCount))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                ' The title names the group from dgvOrderGroup, the same grid the order view uses.
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text & " - " & frmPrint.dgvOrderGroup.CurrentRow.Cells("所属").Value
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If
            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            sngCellLeft = NoCellWidth * sngTableWidthRate
            '左上
            Dim vTitleNo As String = "No."
            ' The format left by the footer is already right aligned and is reused for the No.
            ' column.
            sFormat.Alignment = StringAlignment.Far
            Dim NoRect As New RectangleF(sngX1, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngCellLeft, sngCellHeight)
            NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
            e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            '左下
            For j As Integer = 0 To sngRowMaximumCount - 1
                ' Numbers run on across pages.
                vTitleNo = ((CurrentPage - 1) * sngRowMaximumCount + j + 1).ToString
                NoRect = New RectangleF(sngX1, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngCellLeft, sngCellHeight)
                NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            Next
            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1
                '非表示なら飛ばす
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                vTitleNo = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngCellLeft, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    ' Plain paging by CurrentPage.
                    Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                        vTitleNo = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                    Else
                        vTitleNo = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                    End If
                    If vTitleNo = "" Then Continue For
                    RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngCellLeft += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（優勝者） 
    ''' </summary>
    Public Sub DrawWinData1(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Winners for the 大会新記録 category, in the single-table layout with a No. column.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        ' Reads dgvWinNew, the grid for the 大会新記録 category.
        Dim dgvInput As DataGridViewEX = frmPrint.dgvWinNew

        Dim sngCellLeft As Single = NoCellWidth
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngCellLeft += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngCellLeft
        ' Capped at 1, as in the other single-table layouts.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            ' Plain page count, with the new-row placeholder left out.
            MaximumPage = (dgvInput.Rows.Count - 1) \ sngRowMaximumCount + 1
            If dgvInput.AllowUserToAddRows Then '追加行ありの場合
                MaximumPage = (dgvInput.Rows.Count - 2) \ sngRowMaximumCount + 1
            End If
            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
            Next
            '縦(両サイド)
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount))
            sngCellLeft = NoCellWidth * sngTableWidthRate
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngY2 - sngCellHeight * intAfterTitleCellCount))
            For i As Integer = 0 To dgvInput.Columns.Count - 1 '枠内項目
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then '非表示なら飛ばす
                    Continue For
                End If
                sngCellLeft += drwColumn.Width * sngTableWidthRate
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngY2 - sngCellHeight * intAfterTitleCellCount))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                ' The title ends with the selected category from dgvWinStyle.
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text & " - " & frmPrint.dgvWinStyle.CurrentRow.Cells("カテゴリ").Value
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If
            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            sngCellLeft = NoCellWidth * sngTableWidthRate
            '左上
            Dim vTitleNo As String = "No."
            sFormat = GetStringFormat(StringAlignment.Far)
            Dim NoRect As New RectangleF(sngX1, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngCellLeft, sngCellHeight)
            NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
            e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            '左下
            For j As Integer = 0 To sngRowMaximumCount - 1
                ' Numbers run on across pages.
                vTitleNo = ((CurrentPage - 1) * sngRowMaximumCount + j + 1).ToString
                NoRect = New RectangleF(sngX1, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngCellLeft, sngCellHeight)
                NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            Next
            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1
                '非表示なら飛ばす
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                vTitleNo = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngCellLeft, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    ' Plain paging by CurrentPage.
                    Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                        vTitleNo = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                    Else
                        vTitleNo = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                    End If
                    If vTitleNo = "" Then Continue For
                    RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngCellLeft += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（優勝者2） 
    ''' </summary>
    Public Sub DrawWinData2(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Winners grouped by event and sex, drawn to look like merged cells.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvWinView

        ' No numbered column, so only grid widths are summed.
        Dim sngCellLeft As Single = 0
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngCellLeft += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngCellLeft
        ' Capped at 1, so the table is shrunk to fit but never enlarged.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            MaximumPage = (dgvInput.Rows.Count - 1) \ sngRowMaximumCount + 1
            If dgvInput.AllowUserToAddRows Then '追加行ありの場合
                MaximumPage = (dgvInput.Rows.Count - 2) \ sngRowMaximumCount + 1
            End If
            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            Dim sngEndLine As Single
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                ' Grid row whose top edge is line j. Example: page 1, j = 2 gives row 0.
                Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j - intBeforeTitleCellCount - 1
                ' Lines more than one past the last row get no rule.
                If intRow > dgvInput.Rows.Count Then Continue For
                ' Full-width rules go at the header, the page ends and where 種目 changes. A 性別
                ' change indents the rule by the event column, and otherwise by both columns.
                If Not ((j >= intBeforeTitleCellCount + 2) AndAlso (j <> sngRowMaximumCount + 1 + intBeforeTitleCellCount) AndAlso intRow < dgvInput.Rows.Count) OrElse _
                    intRow > 0 AndAlso dgvInput.Rows(intRow).Cells("種目").Value <> dgvInput.Rows(intRow - 1).Cells("種目").Value Then
                    e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
                Else
                    If intRow > 0 AndAlso dgvInput.Rows(intRow).Cells("性別").Value <> dgvInput.Rows(intRow - 1).Cells("性別").Value Then
                        e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + (dgvInput.Columns("種目").Width * sngTableWidthRate), sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
                    Else
                        e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + ((dgvInput.Columns("種目").Width + dgvInput.Columns("性別").Width) * sngTableWidthRate), sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
                    End If
                End If
            Next
            ' Vertical lines normally end at the footer band.
            sngEndLine = sngY2 - (sngCellHeight * intAfterTitleCellCount)
            ' On the last page the lines stop under the last data row instead.
            If CurrentPage * sngRowMaximumCount >= dgvInput.Rows.Count Then
                sngEndLine = sngY1 + (dgvInput.Rows.Count - (CurrentPage - 1) * sngRowMaximumCount + intBeforeTitleCellCount + 1) * sngCellHeight
            End If
            '縦(両サイド)
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1, sngEndLine))
            ' Running x starts at the left margin, where the side line was just drawn.
            sngCellLeft = 0 * sngTableWidthRate

            Dim pen As Pen
            For i As Integer = 0 To dgvInput.Columns.Count - 1 '枠内項目
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then '非表示なら飛ばす
                    Continue For
                End If
                sngCellLeft += drwColumn.Width * sngTableWidthRate
                ' Columns whose name contains -1選手 get a dashed right-hand divider, started one
                ' row lower so it does not cut through the header.
                If drwColumn.Name.Contains("-1選手") Then
                    pen = New Pen(Color.Black, 1)
                    pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                    ' Starts at twice the title band height, the bottom of the header line, so the
                    ' header cell is not crossed by dashes.
                    e.Graphics.DrawLine(pen, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount * 2), New PointF(sngX1 + sngCellLeft, sngEndLine))
                    ' The dashed pen is created and disposed for each matching column.
                    pen.Dispose()
                Else
                    ' Other dividers are solid and run the full table height.
                    e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngEndLine))
                End If
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text & " - " & frmPrint.dgvWinStyle.CurrentRow.Cells("カテゴリ").Value
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If
            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            sngCellLeft = 0 * sngTableWidthRate

            '左下
            For j As Integer = 0 To sngRowMaximumCount - 1
                Dim vTitleNo As String = ((CurrentPage - 1) * sngRowMaximumCount + j + 1).ToString
                Dim NoRect As New RectangleF(sngX1, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngCellLeft, sngCellHeight)
                NoRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, NoRect), Brushes.Black, NoRect, sFormat)
            Next
            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1
                '非表示なら飛ばす
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                ' Header alignment follows the column's cell style.
                sFormat = GetStringFormat(drwColumn)
                '項目
                Dim vTitleNo As String = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngCellLeft, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)

                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j
                    ' Plain paging by CurrentPage.
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    ' The event is hidden where it repeats. Sex is hidden only while both event
                    ' and sex repeat.
                    If dgvInput.Columns(i).Name = "種目" AndAlso j <> 0 AndAlso dgvInput.Rows(intRow).Cells(i).Value = dgvInput.Rows(intRow - 1).Cells(i).Value Then
                        '前の行と同じなら表示しない
                    ElseIf dgvInput.Columns(i).Name = "性別" AndAlso j <> 0 AndAlso dgvInput.Rows(intRow).Cells("種目").Value = dgvInput.Rows(intRow - 1).Cells("種目").Value AndAlso dgvInput.Rows(intRow - 1).Cells(i).Value = dgvInput.Rows(intRow).Cells(i).Value Then
                        '前の行と同じなら表示しない
                    Else
                        If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                            vTitle = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                        Else
                            vTitle = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                        End If
                        ' Blank cells are skipped before drawing.
                        If vTitle = "" Then Continue For

                        RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                        RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                        e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                    End If

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngCellLeft += drwColumn.Width * sngTableWidthRate
            Next

        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' 印刷処理（標準記録印刷班） 
    ''' </summary>
    Public Sub DrawStandardData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Qualifying standards: individual table, then team table when its panel is shown, without
        ' a No. column, grouped by sex.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvIndividual As DataGridViewEX = frmPrint.dgvStandardIndividual '個人
        Dim dgvTeam As DataGridViewEX = frmPrint.dgvStandardTeam '団体

        'ヘッダーの幅を計算
        Dim sngIndividualWidth As Single = 0
        For Each col As DataGridViewColumn In dgvIndividual.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngIndividualWidth += col.Width
        Next
        Dim sngTeamWidth As Single = 0
        For Each col As DataGridViewColumn In dgvTeam.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngTeamWidth += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / IIf(sngIndividualWidth > sngTeamWidth, sngIndividualWidth, sngTeamWidth)
        ' Scale from the wider of the two grids, capped at 1.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0

        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)
            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub 'ページに収まる行の取得が無理なら処理中止
            Dim IndividualPage As Integer = (dgvIndividual.Rows.Count - 1) \ sngRowMaximumCount + 1
            If dgvIndividual.AllowUserToAddRows Then '追加行ありの場合
                IndividualPage = (dgvIndividual.Rows.Count - 2) \ sngRowMaximumCount + 1
            End If
            Dim TeamPage As Integer = 0
            ' Team pages are added only while the standards view's team panel is shown.
            If Not frmPrint.scStandard.Panel2Collapsed Then
                TeamPage = (dgvTeam.Rows.Count - 1) \ sngRowMaximumCount + 1
                If dgvTeam.AllowUserToAddRows Then TeamPage = (dgvTeam.Rows.Count - 2) \ sngRowMaximumCount + 1 '追加行ありの場合
            End If
            ' Individual pages first, then team pages.
            MaximumPage = IndividualPage + TeamPage

            '出力するグリッドを変える
            Dim dgvInput As DataGridViewEX
            Dim sngTitleCellWidth As Single = 0
            If CurrentPage <= IndividualPage Then
                dgvInput = dgvIndividual
                sngTitleCellWidth = sngIndividualWidth 'タイトルセルの幅を取得（個人）
            Else
                dgvInput = dgvTeam
                sngTitleCellWidth = sngTeamWidth 'タイトルセルの幅を取得（団体）
            End If
            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            ' Team pages count their rows from the first team page.
            Dim intPage As Integer = If(CurrentPage <= IndividualPage, CurrentPage, CurrentPage - IndividualPage)
            '罫線作成
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                ' intRow is relative to the grid being printed, through intPage.
                Dim intRow As Integer = (intPage - 1) * sngRowMaximumCount + j - intBeforeTitleCellCount - 1
                If intRow > dgvInput.Rows.Count Then Continue For
                ' Full-width rules go at the header, the page ends and where 性別 changes. Other
                ' rules start after the 性別 column.
                If Not ((j >= intBeforeTitleCellCount + 2) AndAlso (j <> sngRowMaximumCount + 1 + intBeforeTitleCellCount) AndAlso intRow < dgvInput.Rows.Count) OrElse _
                    intRow > 0 AndAlso dgvInput.Rows(intRow).Cells("性別").Value <> dgvInput.Rows(intRow - 1).Cells("性別").Value Then
                    ' Full-width rule across the grid being printed.
                    e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngTitleCellWidth * sngTableWidthRate, sngY1 + j * sngCellHeight))
                Else
                    ' Inside a sex group the rule starts after the 性別 column.
                    e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + (dgvInput.Columns("性別").Width * sngTableWidthRate), sngY1 + j * sngCellHeight), New PointF(sngX1 + sngTitleCellWidth * sngTableWidthRate, sngY1 + j * sngCellHeight))
                End If
            Next
            ' On the last page, vertical lines stop under the last data row.
            Dim sngEndLine As Single = sngY2 - (sngCellHeight * intAfterTitleCellCount)
            ' True only on the last page of the grid being printed.
            If intPage * sngRowMaximumCount >= dgvInput.Rows.Count Then
                sngEndLine = sngY1 + (dgvInput.Rows.Count - (intPage - 1) * sngRowMaximumCount + intBeforeTitleCellCount + 1) * sngCellHeight
            End If
            '縦(両サイド)
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1, sngEndLine))
            ' Running x starts at the left margin.
            sngTitleCellWidth = 0 * sngTableWidthRate
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngTitleCellWidth, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngTitleCellWidth, sngEndLine))

            For i As Integer = 0 To dgvInput.Columns.Count - 1 '枠内項目
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then '非表示なら飛ばす
                    Continue For
                End If
                sngTitleCellWidth += drwColumn.Width * sngTableWidthRate
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngTitleCellWidth, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngTitleCellWidth, sngEndLine))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                ' The title has no selection suffix.
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If
            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            sngTitleCellWidth = 0 * sngTableWidthRate

            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1
                '非表示なら飛ばす
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                Dim vTitleNo As String = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngTitleCellWidth, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    Dim intRow As Integer = 0
                    ' Same row index as intPage gives, worked out again from CurrentPage and
                    ' IndividualPage.
                    If CurrentPage <= IndividualPage Then
                        intRow = (CurrentPage - 1) * sngRowMaximumCount + j
                    Else
                        intRow = (CurrentPage - IndividualPage - 1) * sngRowMaximumCount + j
                    End If
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    ' Sex is printed only where it changes, and always on the first line of a
                    ' page.
                    If dgvInput.Columns(i).Name = "性別" AndAlso j <> 0 AndAlso dgvInput.Rows(intRow).Cells(i).Value = dgvInput.Rows(intRow - 1).Cells(i).Value Then
                        '前の行と同じなら表示しない
                    Else
                        If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                            vTitle = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                        Else
                            vTitle = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                        End If
                        If vTitle = "" Then Continue For
                        RowHeadRect = New RectangleF(sngX1 + sngTitleCellWidth, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                        RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                        e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                    End If

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngTitleCellWidth += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（記録一覧印刷班） 
    ''' </summary>
    Public Sub DrawRecordData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Record list grouped by sex, then event, drawn to look like merged cells.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvRecord
        ' No numbered column, so only grid widths are summed.
        Dim sngCellLeft As Single = 0
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngCellLeft += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngCellLeft
        ' Capped at 1, so the table is shrunk to fit but never enlarged.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0
        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)

            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            MaximumPage = (dgvInput.Rows.Count - 1) \ sngRowMaximumCount + 1
            If dgvInput.AllowUserToAddRows Then '追加行ありの場合
                MaximumPage = (dgvInput.Rows.Count - 2) \ sngRowMaximumCount + 1
            End If

            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            Dim sngEndLine As Single
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                ' Grid row whose top edge is line j on this page.
                Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j - intBeforeTitleCellCount - 1
                If intRow > dgvInput.Rows.Count Then Continue For
                ' Full-width rules go at sex changes. Event changes indent by the 性別 column, and
                ' other rows by both columns.
                If Not ((j >= intBeforeTitleCellCount + 2) AndAlso (j <> sngRowMaximumCount + 1 + intBeforeTitleCellCount) AndAlso intRow < dgvInput.Rows.Count) OrElse _
                   intRow > 0 AndAlso dgvInput.Rows(intRow).Cells("性別").Value <> dgvInput.Rows(intRow - 1).Cells("性別").Value Then
                    ' Full-width rule at the header, at the page ends, below the last row and
                    ' where sex changes.
                    e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
                ElseIf intRow > 0 AndAlso dgvInput.Rows(intRow).Cells("種目").Value <> dgvInput.Rows(intRow - 1).Cells("種目").Value Then
                    ' An event change within the same sex starts the rule after the 性別 column.
                    e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + (dgvInput.Columns("性別").Width * sngTableWidthRate), sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
                Else
                    ' Same sex and event: the rule starts after both grouping columns.
                    e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + ((dgvInput.Columns("性別").Width + dgvInput.Columns("種目").Width) * sngTableWidthRate), sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
                End If
            Next
            ' Vertical lines end at the footer band unless this is the last page.
            sngEndLine = sngY2 - (sngCellHeight * intAfterTitleCellCount)
            If CurrentPage * sngRowMaximumCount >= dgvInput.Rows.Count Then
                sngEndLine = sngY1 + (dgvInput.Rows.Count - (CurrentPage - 1) * sngRowMaximumCount + intBeforeTitleCellCount + 1) * sngCellHeight
            End If
            '縦(両サイド)
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1, sngEndLine))
            ' Running x starts at the left margin.
            sngCellLeft = 0 * sngTableWidthRate

            For i As Integer = 0 To dgvInput.Columns.Count - 1 '枠内項目
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then '非表示なら飛ばす
                    Continue For
                End If
                sngCellLeft += drwColumn.Width * sngTableWidthRate
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngEndLine))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                ' The title has no selection suffix.
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If
            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            sngCellLeft = 0 * sngTableWidthRate

            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1

                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                Dim vTitleNo As String = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngCellLeft, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    ' Plain paging by CurrentPage.
                    Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j
                    If intRow >= dgvInput.Rows.Count Then Exit For

                    ' Event is hidden only while both sex and event repeat the row above.
                    If dgvInput.Columns(i).Name = "性別" AndAlso j <> 0 AndAlso dgvInput.Rows(intRow).Cells(i).Value = dgvInput.Rows(intRow - 1).Cells(i).Value Then
                        '前の行と同じなら表示しない
                    ElseIf dgvInput.Columns(i).Name = "種目" AndAlso j <> 0 AndAlso dgvInput.Rows(intRow).Cells("性別").Value = dgvInput.Rows(intRow - 1).Cells("性別").Value AndAlso dgvInput.Rows(intRow - 1).Cells(i).Value = dgvInput.Rows(intRow).Cells(i).Value Then
                        '前の行と同じなら表示しない
                    Else
                        If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                            vTitleNo = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                        Else
                            vTitleNo = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                        End If
                        If vTitleNo = "" Then Continue For
                        RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                        RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                        e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                    End If

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngCellLeft += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理（スケジュール印刷班） 
    ''' </summary>
    Public Sub DrawScheduleData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Schedule in the plain single-table layout without grouping.
        Dim intBeforeTitleCellCount As Integer = 1
        Dim intAfterTitleCellCount As Integer = 1
        Dim sngX1 As Single = e.MarginBounds.Left
        Dim sngX2 As Single = e.MarginBounds.Right
        Dim sngY1 As Single = e.MarginBounds.Top
        Dim sngY2 As Single = e.MarginBounds.Bottom
        Dim dgvInput As DataGridViewEX = frmPrint.dgvScheduleView

        ' No numbered column, so only grid widths are summed.
        Dim sngCellLeft As Single = 0
        Dim sngTitleCellLeft As Single = 0 'タイトルに使用するLeft
        'ヘッダーの幅を計算
        For Each col As DataGridViewColumn In dgvInput.Columns
            If col.Visible = False Then
                Continue For
            End If
            sngCellLeft += col.Width
        Next
        'テーブルをページに収めるためのセル幅比率
        Dim sngTableWidthRate As Single = e.MarginBounds.Width / sngCellLeft
        ' Capped at 1, so the table is shrunk to fit but never enlarged.
        If sngTableWidthRate > 1.0 Then sngTableWidthRate = 1.0
        'フォント新規作成
        Using fntTitle As New Font(FontType, FontBaseSize * sngTableWidthRate)

            Dim sngRowMaximumCount As Integer = CInt(e.MarginBounds.Height / (fntTitle.Height * CellHeightPer)) '1画面に収まる行数の取得
            If sngRowMaximumCount = 0 Then Exit Sub             'ページに収まる行の取得が無理なら処理中止
            ' Plain page count, with the new-row placeholder left out.
            MaximumPage = (dgvInput.Rows.Count - 1) \ sngRowMaximumCount + 1
            If dgvInput.AllowUserToAddRows Then '追加行ありの場合
                MaximumPage = (dgvInput.Rows.Count - 2) \ sngRowMaximumCount + 1
            End If

            Dim sngCellHeight As Single = e.MarginBounds.Height / (sngRowMaximumCount + 1 + intBeforeTitleCellCount + intAfterTitleCellCount) '1行の高さを取得
            '罫線作成
            For j As Integer = intBeforeTitleCellCount To sngRowMaximumCount + 1 + intBeforeTitleCellCount '枠外行
                ' Rules for header and data lines across the scaled table width.
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + j * sngCellHeight), New PointF(sngX1 + sngCellLeft * sngTableWidthRate, sngY1 + j * sngCellHeight))
            Next
            '縦(両サイド)
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount))
            sngCellLeft = 0 * sngTableWidthRate
            ' Running x at the left margin. The first divider repeats the left side line.
            e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngY2 - sngCellHeight * intAfterTitleCellCount))
            For i As Integer = 0 To dgvInput.Columns.Count - 1 '枠内項目
                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then '非表示なら飛ばす
                    Continue For
                End If
                sngCellLeft += drwColumn.Width * sngTableWidthRate
                e.Graphics.DrawLine(Pens.Black, New PointF(sngX1 + sngCellLeft, sngY1 + sngCellHeight * intBeforeTitleCellCount), New PointF(sngX1 + sngCellLeft, sngY2 - sngCellHeight * intAfterTitleCellCount))
            Next

            '枠の上に文字描画
            Dim sFormat As StringFormat = GetStringFormat(StringAlignment.Center)
            Dim vTitle As String
            If intBeforeTitleCellCount > 0 Then
                ' The title has no selection suffix.
                vTitle = strFileCompName & " " & frmPrint.tscbSelectView.Text
                sFormat = GetStringFormat(StringAlignment.Near)
                Dim LeftTopRect As New RectangleF(sngX1, sngY1, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitle, GetFont(e, vTitle, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)

                '右上
                LeftTopRect = New RectangleF(sngX1, sngY1 + sngCellHeight * 0, e.MarginBounds.Width, sngCellHeight)
                LeftTopRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim strPageNumber As String = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strPageNumber, GetFont(e, strPageNumber, fntTitle, LeftTopRect), Brushes.Black, LeftTopRect, sFormat)
            End If
            If intAfterTitleCellCount > 0 Then
                Dim vLogo As String = "Powered by " & Application.ProductName
                sFormat = GetStringFormat(StringAlignment.Far)
                Dim LeftBottomRect As New RectangleF(sngX1, sngY2 - sngCellHeight * intAfterTitleCellCount, e.MarginBounds.Width, sngCellHeight)
                LeftBottomRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vLogo, GetFont(e, vLogo, fntTitle, LeftBottomRect), Brushes.Black, LeftBottomRect, sFormat)
            End If
            sngCellLeft = 0 * sngTableWidthRate

            '項目とセル描画
            For i As Integer = 0 To dgvInput.Columns.Count - 1

                Dim drwColumn As DataGridViewColumn = dgvInput.GetColumnFromDisplayIndex(i)
                If drwColumn.Visible = False Then
                    Continue For
                End If
                '項目
                sFormat = GetStringFormat(drwColumn)
                Dim vTitleNo As String = drwColumn.HeaderText
                Dim RowHeadRect As New RectangleF(sngX1 + sngCellLeft, sngY1 + intBeforeTitleCellCount * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)
                '各セルの値
                sFormat = GetStringFormat(drwColumn)
                For j As Integer = 0 To sngRowMaximumCount - 1
                    ' Plain paging by CurrentPage.
                    Dim intRow As Integer = (CurrentPage - 1) * sngRowMaximumCount + j
                    If intRow >= dgvInput.Rows.Count Then Exit For
                    If dgvInput.Columns(drwColumn.Index).ValueType Is GetType(Boolean) Then
                        vTitleNo = IIf(dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue, "〇", "")
                    Else
                        vTitleNo = dgvInput.Rows(intRow).Cells(drwColumn.Index).FormattedValue.ToString
                    End If
                    ' Blank cells and their ★ marks are skipped.
                    If vTitleNo = "" Then Continue For
                    RowHeadRect = New RectangleF(sngX1 + sngCellLeft, sngY1 + CInt(intBeforeTitleCellCount + j + 1) * sngCellHeight, sngTableWidthRate * drwColumn.Width, sngCellHeight)
                    RowHeadRect.Inflate(-CellInnerMargin, -CellInnerMargin)
                    e.Graphics.DrawString(vTitleNo, GetFont(e, vTitleNo, fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat)

                    If dgvInput.Rows(intRow).Cells(drwColumn.Index).ErrorText <> "" Then
                        Dim sFormat2 As StringFormat = GetStringFormat(StringAlignment.Far)
                        e.Graphics.DrawString("★", GetFont(e, "★", fntTitle, RowHeadRect), Brushes.Black, RowHeadRect, sFormat2)
                    End If
                Next
                ' Next column's left edge.
                sngCellLeft += drwColumn.Width * sngTableWidthRate
            Next
        End Using

        e.HasMorePages = False
        If PreviewFlag = False Then
            CurrentPage += 1
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages) And
                ((MaximumPage + 1) <> CurrentPage) Then
                e.HasMorePages = True
            End If
            If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) And
                (CurrentPage <= e.PageSettings.PrinterSettings.ToPage) Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 印刷(印刷ダイアログを表示して印刷)
    ''' </summary>
    Public Sub Print()
        ' Printing stops with a message when no printer is found.
        If CheckPrinter() = False Then     '通常プリンタの有無チェック
            Exit Sub
        End If
        Dim pdCalibration = New PrintDialog    'プリントダイアログ生成
        pdCalibration = New PrintDialog          'プリントダイアログ
        ' Binding the document lets the dialog write the user's choices into pdDocument's
        ' PrinterSettings.
        pdCalibration.Document = pdDocument                  'プリントダイアログに印刷ドキュメントを設定
        ' The dialog and the document share this settings object, so the range the user picks is
        ' read back from pdCalibration.PrinterSettings below.
        pdCalibration.PrinterSettings = pdDocument.PrinterSettings              '現在のプリンタ設定をDialogに渡す
        ' Enables the page range option. FromPage and ToPage then set the starting page and the
        ' drawing methods' stop test.
        pdCalibration.AllowSomePages = True                  'ページの設定を許可
        pdCalibration.PrintToFile = False                    'ファイルへ出力しない
        ' Start from page 1 unless the dialog returns a page range.
        CurrentPage = 1
        ' Cancel skips printing and leaves PreviewFlag True.
        If pdCalibration.ShowDialog = DialogResult.OK Then
            ' PreviewFlag is False only while Print runs, so only real printing advances pages and
            ' asks about margins.
            PreviewFlag = False
            ' FontTextFontSize is reset before each job.
            FontTextFontSize = 0
            If pdCalibration.PrinterSettings.PrintRange = Printing.PrintRange.AllPages Then
                CurrentPage = 1
            Else
                ' With a page range, drawing begins at FromPage. The drawing methods stop after
                ' ToPage.
                CurrentPage = pdCalibration.PrinterSettings.FromPage
            End If
            ' Mono のプレビューは自分の PrintController を残す（.NET は戻す）ので、印刷はプリンターへ
            pdDocument.PrintController = New Printing.StandardPrintController
            ' Print raises PrintPage once per page and returns when a handler leaves HasMorePages
            ' False or cancels.
            pdDocument.Print()
            ' Set back for preview once printing has returned.
            PreviewFlag = True
        End If
        ' The dialog is disposed whether or not printing ran.
        pdCalibration.Dispose()
    End Sub

    ''' <summary>
    ''' PageSetupを呼び出す
    ''' </summary>
    Public Function ShowDialogSetupPage() As Boolean
        ' Without a printer there is nothing to set up, so False comes back at once.
        If CheckPrinter() = False Then     '通常プリンタの有無チェック
            ShowDialogSetupPage = False
            Exit Function
        End If
        ' The dialog edits pdDocument's own settings. Cancel leaves them and the database as they
        ' were.
        Dim pdSettings = New PageSetupDialog
        pdSettings.PrinterSettings = pdDocument.PrinterSettings
        ' Passing DefaultPageSettings lets the dialog edit the document's page settings directly.
        pdSettings.PageSettings = pdDocument.DefaultPageSettings
        pdSettings.AllowMargins = True
        pdSettings.AllowOrientation = True
        pdSettings.AllowPaper = True
        pdSettings.AllowPrinter = True
        ' Metric regions see margins in millimetres. The values read back stay in hundredths of an
        ' inch.
        pdSettings.EnableMetric = System.Globalization.RegionInfo.CurrentRegion.IsMetric
        ' Zero minimum margins let users set margins inside the printer's unprintable strip.
        ' PrintPage then asks before printing.
        pdSettings.MinMargins = New Printing.Margins(0, 0, 0, 0)
        pdSettings.ShowNetwork = True
        ' The dialog's OK or Cancel decides below whether anything is saved.
        Dim Result As DialogResult = pdSettings.ShowDialog
        If Result = Windows.Forms.DialogResult.Cancel Then
            ShowDialogSetupPage = False
        Else
            'DB記録
            Dim strUpdateSQL As String = "UPDATE 印刷マスタ SET "
            ' Kind is saved as an integer, so SetpdDocument can match it against the printer's
            ' PaperSizes.
            Dim kindPaper As Printing.PaperKind = pdSettings.PageSettings.PaperSize.Kind
            ' Mono（CUPS）の用紙は Kind が Custom なので、名前から種類に戻して記録する
            If kindPaper = Printing.PaperKind.Custom Then [Enum].TryParse(pdSettings.PageSettings.PaperSize.PaperName, kindPaper)
            ' When the name is not a PaperKind name, TryParse leaves 0, which is PaperKind.Custom,
            ' and 0 is stored.
            strUpdateSQL += "用紙サイズ = " & CInt(kindPaper) & ", "
            ' Boolean.ToString writes True or False into the SQL text, matching the Boolean 用紙方向
            ' field that SetpdDocument reads.
            strUpdateSQL += "用紙方向 = " & pdSettings.PageSettings.Landscape.ToString & ", "
            ' Margins are stored in hundredths of an inch, whatever units the dialog showed.
            strUpdateSQL += "左余白 = " & pdSettings.PageSettings.Margins.Left & ", "
            strUpdateSQL += "右余白 = " & pdSettings.PageSettings.Margins.Right & ", "
            strUpdateSQL += "上余白 = " & pdSettings.PageSettings.Margins.Top & ", "
            strUpdateSQL += "下余白 = " & pdSettings.PageSettings.Margins.Bottom
            ' One row per view, keyed by the same view ID SetpdDocument uses.
            strUpdateSQL += " WHERE 画面ID = " & VIEW_LIST_INDEX(frmPrint.tscbSelectView.SelectedIndex)
            ' UpdateDatabase runs the statement built above.
            UpdateDatabase(strUpdateSQL)
            ' Applied after saving, so the running document matches what the next SetpdDocument
            ' will load.
            pdDocument.DefaultPageSettings = pdSettings.PageSettings
            pdDocument.PrinterSettings = pdSettings.PrinterSettings
            ' True tells the caller the settings were changed and saved.
            ShowDialogSetupPage = True
        End If
    End Function

    ''' <summary>
    ''' Maps a grid column's default cell alignment to a horizontal StringFormat for its header and
    ''' cells.
    ''' </summary>
    Private Function GetStringFormat(ByVal Column As DataGridViewColumn) As StringFormat
        ' Only MiddleLeft and MiddleCenter map to Near and Center. Every other cell alignment
        ' prints right aligned.
        Dim sFormatTmp As New StringFormat
        ' A column without an explicit alignment has NotSet, which also falls to Far, as do the
        ' Top and Bottom variants.
        If Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft Then
            sFormatTmp.Alignment = StringAlignment.Near
        ElseIf Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter Then
            sFormatTmp.Alignment = StringAlignment.Center
        Else
            sFormatTmp.Alignment = StringAlignment.Far
        End If
        ' Text is always centred vertically in its cell.
        sFormatTmp.LineAlignment = StringAlignment.Center
        GetStringFormat = sFormatTmp
    End Function

    ''' <summary>
    ''' Overload for callers that pick the alignment directly, such as headings and
    ''' StartListColumnAlignment codes.
    ''' </summary>
    Private Function GetStringFormat(ByVal type As StringAlignment) As StringFormat
        ' Alignment chosen by the caller, always centred vertically.
        Dim sFormatTmp As New StringFormat
        ' Integer codes from StartListColumnAlignment convert to StringAlignment here, so 0, 1 and
        ' 2 give Near, Center and Far.
        sFormatTmp.Alignment = type
        sFormatTmp.LineAlignment = StringAlignment.Center
        GetStringFormat = sFormatTmp
    End Function
End Module
