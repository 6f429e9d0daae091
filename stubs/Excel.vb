' Stand-in for Microsoft.Office.Interop.Excel (Excel's COM automation), only the members Swimmy calls, early-bound
' and late-bound (CreateObject("Excel.Application") in dlgPrintPreview finds Application by its ProgId).
' The workbook is a real one kept through NPOI: .xls (HSSF) or .xlsx (XSSF), chosen by the file's content, so .tmp
' files open too. ExportAsFixedFormat (PDF) saves a copy and converts it with LibreOffice headless (soffice).
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel

Namespace Global.Microsoft.Office.Interop.Excel

    Public Enum XlBordersIndex
        xlEdgeTop = 8
        xlEdgeBottom = 9
    End Enum

    Public Enum XlHAlign
        xlHAlignCenter = -4108
        xlHAlignLeft = -4131
        xlHAlignRight = -4152
    End Enum

    Public Enum XlFixedFormatType
        xlTypePDF = 0
    End Enum

    <ComVisible(True), Guid("00024500-0000-0000-C000-000000000046"), ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        ''' <summary>
        ''' Only stored: nothing here reads it, and SaveAs overwrites an existing file without
        ''' asking, whereas Excel with DisplayAlerts True asks before replacing it.
        ''' </summary>
        Public Property DisplayAlerts As Boolean = True
        Friend ActiveWorkbook As Workbook

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        ''' <summary>The sheets of the active workbook (the one last opened or added).</summary>
        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        ''' <summary>No Excel process runs: unsaved workbooks are simply dropped.</summary>
        Public Sub Quit()
            ActiveWorkbook = Nothing
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly _app As Application

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public Function Open(Filename As String) As Workbook
            Return Activate(New Workbook(Workbook.Load(Filename), Filename))
        End Function

        ''' <summary>A new workbook: a copy of Template's workbook (untitled), or an empty .xlsx one with Sheet1.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            If Template Is Nothing OrElse TypeOf Template Is System.Reflection.Missing Then
                Dim book As New XSSFWorkbook()
                book.CreateSheet("Sheet1")
                Return Activate(New Workbook(book, Nothing))
            End If
            Return Activate(New Workbook(Workbook.Load(CStr(Template)), Nothing))
        End Function

        Private Function Activate(book As Workbook) As Workbook
            _app.ActiveWorkbook = book
            Return book
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly Book As IWorkbook
        Private _path As String
        Private ReadOnly _styles As New Dictionary(Of String, ICellStyle)
        Private Shared ReadOnly ConvertLock As New Object
        ' Excel never hands out a half-written file: the award dialog's workers save and open the same .tmp at once.
        Private Shared ReadOnly FileLock As New Object

        Friend Sub New(book As IWorkbook, fileName As String)
            Me.Book = book
            _path = fileName
        End Sub

        ''' <summary>Windows paths from the callers ("...\tmp\x.tmp") with this system's separator.</summary>
        Friend Shared Function Native(fileName As String) As String
            Return fileName.Replace("\"c, Path.DirectorySeparatorChar)
        End Function

        ''' <summary>WorkbookFactory looks at the content (OLE2 = .xls, zip = .xlsx), not the extension.</summary>
        Friend Shared Function Load(fileName As String) As IWorkbook
            SyncLock FileLock
                Return WorkbookFactory.Create(New MemoryStream(File.ReadAllBytes(Native(fileName))))
            End SyncLock
        End Function

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public Sub Save()
            If _path Is Nothing Then Throw New InvalidOperationException("The workbook has no file name yet (use SaveAs).")
            SyncLock FileLock
                Using fs As New FileStream(Native(_path), FileMode.Create, FileAccess.Write)
                    Book.Write(fs)
                End Using
            End SyncLock
        End Sub

        ''' <summary>Written in the workbook's own format (a new workbook is .xlsx, one from an .xls stays .xls).</summary>
        Public Sub SaveAs(Filename As Object)
            _path = CStr(Filename)
            Save()
        End Sub

        ''' <summary>Only PDF: a copy of the workbook goes through `soffice --headless --convert-to pdf`; every sheet
        ''' prints with its own page setup.</summary>
        Public Sub ExportAsFixedFormat(Type As XlFixedFormatType, Optional Filename As Object = Nothing, Optional Quality As Object = Nothing,
                                       Optional IncludeDocProperties As Object = Nothing, Optional IgnorePrintAreas As Object = Nothing,
                                       Optional From As Object = Nothing, Optional [To] As Object = Nothing,
                                       Optional OpenAfterPublish As Object = Nothing, Optional FixedFormatExtClassPtr As Object = Nothing)
            ' Every argument but Filename is ignored here, the type included, so From/To page
            ' limits, Quality, IgnorePrintAreas and OpenAfterPublish have no effect, unlike Excel,
            ' which honours them.
            Dim dir As String = Path.Combine(Path.GetTempPath(), "swimmy-xl-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Try
                Dim src As String = Path.Combine(dir, If(TypeOf Book Is HSSFWorkbook, "book.xls", "book.xlsx"))
                Using fs As New FileStream(src, FileMode.Create, FileAccess.Write)
                    Book.Write(fs)
                End Using
                ' One LibreOffice profile per process (two soffice runs on one profile clash), one run at a time.
                Dim profile As String = Path.Combine(Path.GetTempPath(), "swimmy-lo-" & Process.GetCurrentProcess().Id)
                SyncLock ConvertLock
                    Dim psi As New ProcessStartInfo("soffice", "-env:UserInstallation=file://" & profile &
                        " --headless --convert-to pdf --outdir """ & dir & """ """ & src & """") With {
                        .UseShellExecute = False, .RedirectStandardError = True}
                    Using p As Process = Process.Start(psi)
                        Dim err = p.StandardError.ReadToEndAsync()
                        If Not p.WaitForExit(180000) Then p.Kill()
                        Dim pdf As String = Path.Combine(dir, "book.pdf")
                        If Not File.Exists(pdf) Then Throw New IOException("PDF export failed: " & err.Result)
                        File.Copy(pdf, Native(CStr(Filename)), True)
                    End Using
                End SyncLock
            Finally
                Directory.Delete(dir, True)
            End Try
        End Sub

        ''' <summary>A copy of baseStyle changed by change, made once per (baseStyle, key) and then reused, so the
        ''' workbook keeps few styles however many cells are formatted.</summary>
        Friend Function DerivedStyle(baseStyle As ICellStyle, key As String, change As Action(Of ICellStyle)) As ICellStyle
            Dim style As ICellStyle = Nothing
            If Not _styles.TryGetValue(baseStyle.Index & "|" & key, style) Then
                style = Book.CreateCellStyle()
                style.CloneStyleFrom(baseStyle)
                change(style)
                _styles(baseStyle.Index & "|" & key) = style
            End If
            Return style
        End Function
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly _book As Workbook

        Friend Sub New(book As Workbook)
            _book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _book.Book.NumberOfSheets
            End Get
        End Property

        ''' <summary>By 1-based position or by sheet name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Dim sheet As ISheet = _book.Book.GetSheet(CStr(Index))
                    If sheet Is Nothing Then Throw New ArgumentException("No sheet named " & CStr(Index))
                    Return New Worksheet(_book, sheet)
                End If
                Return New Worksheet(_book, _book.Book.GetSheetAt(CInt(Index) - 1))
            End Get
        End Property

        ''' <summary>A new sheet before the active one; it becomes the active sheet.</summary>
        Public Function Add() As Worksheet
            Dim n As Integer = 1
            Do While _book.Book.GetSheet("Sheet" & n) IsNot Nothing
                n += 1
            Loop
            Dim pos As Integer = _book.Book.ActiveSheetIndex
            Dim sheet As ISheet = _book.Book.CreateSheet("Sheet" & n)
            _book.Book.SetSheetOrder(sheet.SheetName, pos)
            _book.Book.SetActiveSheet(pos)
            Return New Worksheet(_book, sheet)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of Worksheet)
            For i As Integer = 1 To Count
                list.Add(Item(i))
            Next
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(book As Workbook, sheet As ISheet)
            Me.Book = book
            Me.Sheet = sheet
        End Sub

        Public Property Name As String
            Get
                Return Sheet.SheetName
            End Get
            Set(value As String)
                Book.Book.SetSheetName(Book.Book.GetSheetIndex(Sheet), value)
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, Book.Book.SpreadsheetVersion.MaxRows, Book.Book.SpreadsheetVersion.MaxColumns, RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, Book.Book.SpreadsheetVersion.MaxRows, Book.Book.SpreadsheetVersion.MaxColumns, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, Book.Book.SpreadsheetVersion.MaxRows, Book.Book.SpreadsheetVersion.MaxColumns, RangeKind.Rows)
            End Get
        End Property

        ''' <summary>An A1-style address such as "B3", "$B$3" or "A5:AL5".</summary>
        Public Function Range(Cell1 As Object) As Range
            Return Cells.Range(Cell1)
        End Function

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(Sheet)
            End Get
        End Property

        Public Sub Delete()
            Book.Book.RemoveSheetAt(Book.Book.GetSheetIndex(Sheet))
        End Sub
    End Class

    Friend Enum RangeKind
        Cells
        Columns
        Rows
    End Enum

    ''' <summary>A rectangle of cells (1-based, inclusive). Columns/Rows ranges index whole columns/rows.</summary>
    Public Class Range
        Private ReadOnly _ws As Worksheet
        Private ReadOnly _r1, _c1, _r2, _c2 As Integer
        Private ReadOnly _kind As RangeKind

        Friend Sub New(ws As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, kind As RangeKind)
            _ws = ws : _r1 = r1 : _c1 = c1 : _r2 = r2 : _c2 = c2 : _kind = kind
        End Sub

        ''' <summary>Cells(row, col) relative to the top-left cell; Columns(n) / Rows(n) the n-th column / row.
        ''' Assigning sets the cell's value, as Excel's default member does.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Return At(RowIndex, ColumnIndex)
            End Get
            Set(value As Object)
                At(RowIndex, ColumnIndex).Value = value
            End Set
        End Property

        Private Function At(RowIndex As Object, ColumnIndex As Object) As Range
            Dim n As Integer = CInt(RowIndex)
            If ColumnIndex Is Nothing OrElse TypeOf ColumnIndex Is System.Reflection.Missing Then
                If _kind = RangeKind.Columns Then Return New Range(_ws, _r1, _c1 + n - 1, _r2, _c1 + n - 1, RangeKind.Columns)
                If _kind = RangeKind.Rows Then Return New Range(_ws, _r1 + n - 1, _c1, _r1 + n - 1, _c2, RangeKind.Rows)
                Dim width As Integer = _c2 - _c1 + 1
                Return New Range(_ws, _r1 + (n - 1) \ width, _c1 + (n - 1) Mod width, _r1 + (n - 1) \ width, _c1 + (n - 1) Mod width, RangeKind.Cells)
            End If
            Dim r As Integer = _r1 + n - 1, c As Integer = _c1 + CInt(ColumnIndex) - 1
            Return New Range(_ws, r, c, r, c, RangeKind.Cells)
        End Function

        ''' <summary>An address relative to this range's top-left cell.</summary>
        Public Function Range(Cell1 As Object) As Range
            Dim a As CellRangeAddress = CellRangeAddress.ValueOf(CStr(Cell1))
            Return New Range(_ws, _r1 + a.FirstRow, _c1 + a.FirstColumn, _r1 + a.LastRow, _c1 + a.LastColumn, RangeKind.Cells)
        End Function

        Public ReadOnly Property Address As String
            Get
                ' For a Columns or Rows range this gives full cell coordinates, e.g.
                ' "$A$1:$A$1048576" for Columns(1) of an .xlsx sheet, where Excel gives "$A:$A".
                Dim s As String = "$" & CellReference.ConvertNumToColString(_c1 - 1) & "$" & _r1
                If _r1 = _r2 AndAlso _c1 = _c2 Then Return s
                Return s & ":$" & CellReference.ConvertNumToColString(_c2 - 1) & "$" & _r2
            End Get
        End Property

        ''' <summary>The top-left cell's value: Nothing when empty, String, Double or Boolean. Assigning fills every
        ''' cell like Excel: "" empties, a leading ' keeps the rest as text, number text becomes a number.</summary>
        Public Property Value As Object
            Get
                ' Only the top-left cell is read even for a multi-cell range, where Excel returns
                ' a 2-D array; a date cell comes back as its serial Double, where Excel gives a
                ' Date.
                Dim row As IRow = _ws.Sheet.GetRow(_r1 - 1)
                Dim cell As ICell = If(row Is Nothing, Nothing, row.GetCell(_c1 - 1))
                If cell Is Nothing Then Return Nothing
                Dim type As CellType = If(cell.CellType = CellType.Formula, cell.CachedFormulaResultType, cell.CellType)
                Select Case type
                    Case CellType.String : Return cell.StringCellValue
                    Case CellType.Numeric : Return cell.NumericCellValue
                    Case CellType.Boolean : Return cell.BooleanCellValue
                    Case Else : Return Nothing
                End Select
            End Get
            Set(value As Object)
                ForEachCell(Sub(cell) SetValue(cell, value))
            End Set
        End Property

        Private Shared Sub SetValue(cell As ICell, value As Object)
            Dim d As Double
            If value Is Nothing OrElse TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                cell.SetBlank()
            ElseIf TypeOf value Is String AndAlso CStr(value).StartsWith("'") Then
                cell.SetCellValue(CStr(value).Substring(1))
            ElseIf TypeOf value Is String Then
                ' Only number text is converted; text such as "TRUE" or a date stays a string
                ' here, where Excel turns it into a Boolean or a date as if it were typed in.
                If Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.CurrentCulture, d) Then cell.SetCellValue(d) Else cell.SetCellValue(CStr(value))
            ElseIf TypeOf value Is Boolean Then
                cell.SetCellValue(CBool(value))
            ElseIf IsNumeric(value) Then
                cell.SetCellValue(CDbl(value))
            Else
                cell.SetCellValue(value.ToString())
            End If
        End Sub

        Public WriteOnly Property ColumnWidth As Object
            Set(value As Object)
                For c As Integer = _c1 To _c2
                    ' Widths over 255 are clamped here; Excel rejects them with an error.
                    _ws.Sheet.SetColumnWidth(c - 1, CInt(Math.Min(255, CDbl(value)) * 256))
                Next
            End Set
        End Property

        Public WriteOnly Property RowHeight As Object
            Set(value As Object)
                For r As Integer = _r1 To _r2
                    Dim row As IRow = If(_ws.Sheet.GetRow(r - 1), _ws.Sheet.CreateRow(r - 1))
                    row.HeightInPoints = CSng(value)
                Next
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me, _ws.Book.Book)
            End Get
        End Property

        Public WriteOnly Property HorizontalAlignment As Object
            Set(value As Object)
                ' Alignments other than left, right and center, such as justify or fill, become
                ' General here, whereas Excel applies them.
                Dim align As HorizontalAlignment = NPOI.SS.UserModel.HorizontalAlignment.General
                Select Case CInt(value)
                    Case XlHAlign.xlHAlignLeft : align = NPOI.SS.UserModel.HorizontalAlignment.Left
                    Case XlHAlign.xlHAlignRight : align = NPOI.SS.UserModel.HorizontalAlignment.Right
                    Case XlHAlign.xlHAlignCenter : align = NPOI.SS.UserModel.HorizontalAlignment.Center
                End Select
                Restyle("align=" & align, Sub(s) s.Alignment = align)
            End Set
        End Property

        Public WriteOnly Property ShrinkToFit As Object
            Set(value As Object)
                Restyle("shrink=" & CBool(value), Sub(s) s.ShrinkToFit = CBool(value))
            End Set
        End Property

        Public WriteOnly Property NumberFormatLocal As Object
            Set(value As Object)
                Dim format As Short = _ws.Book.Book.CreateDataFormat().GetFormat(CStr(value))
                Restyle("format=" & format, Sub(s) s.DataFormat = format)
            End Set
        End Property

        ''' <summary>True merges the range (merged areas it overlaps are dropped first, as Excel folds them in).</summary>
        Public WriteOnly Property MergeCells As Object
            Set(value As Object)
                Dim area As New CellRangeAddress(_r1 - 1, _r2 - 1, _c1 - 1, _c2 - 1)
                For i As Integer = _ws.Sheet.NumMergedRegions - 1 To 0 Step -1
                    If _ws.Sheet.GetMergedRegion(i).Intersects(area) Then _ws.Sheet.RemoveMergedRegion(i)
                Next
                If CBool(value) AndAlso area.NumberOfCells > 1 Then _ws.Sheet.AddMergedRegion(area)
            End Set
        End Property

        Public ReadOnly Property Borders(Index As XlBordersIndex) As Border
            Get
                Return New Border(Me, Index, If(Index = XlBordersIndex.xlEdgeTop, _r1, _r2))
            End Get
        End Property

        Friend Sub ForEachCell(action As Action(Of ICell), Optional top As Integer = 0, Optional bottom As Integer = 0)
            For r As Integer = If(top = 0, _r1, top) To If(bottom = 0, _r2, bottom)
                Dim row As IRow = If(_ws.Sheet.GetRow(r - 1), _ws.Sheet.CreateRow(r - 1))
                For c As Integer = _c1 To _c2
                    action(If(row.GetCell(c - 1), row.CreateCell(c - 1)))
                Next
            Next
        End Sub

        Friend Sub Restyle(key As String, change As Action(Of ICellStyle), Optional top As Integer = 0, Optional bottom As Integer = 0)
            ForEachCell(Sub(cell) cell.CellStyle = _ws.Book.DerivedStyle(cell.CellStyle, key, change), top, bottom)
        End Sub
    End Class

    Public Class Font
        Private ReadOnly _range As Range
        Private ReadOnly _book As IWorkbook

        Friend Sub New(range As Range, book As IWorkbook)
            _range = range
            _book = book
        End Sub

        Public WriteOnly Property Size As Object
            Set(value As Object)
                _range.Restyle("size=" & CDbl(value),
                    Sub(s)
                        Dim old As IFont = s.GetFont(_book)
                        ' Only the name, bold, italic and color carry over to the new font, so
                        ' underline or strikeout on the cell is lost, unlike Excel, which changes
                        ' only the size.
                        Dim f As IFont = _book.CreateFont()
                        f.FontName = old.FontName : f.IsBold = old.IsBold : f.IsItalic = old.IsItalic : f.Color = old.Color
                        f.FontHeightInPoints = CDbl(value)
                        s.SetFont(f)
                    End Sub)
            End Set
        End Property
    End Class

    ''' <summary>One edge of a range; LineStyle 1 (xlContinuous) draws a thin line, anything else removes it.</summary>
    Public Class Border
        Private ReadOnly _range As Range
        Private ReadOnly _index As XlBordersIndex
        Private ReadOnly _row As Integer

        Friend Sub New(range As Range, index As XlBordersIndex, row As Integer)
            _range = range
            _index = index
            _row = row
        End Sub

        Public WriteOnly Property LineStyle As Object
            Set(value As Object)
                Dim line As BorderStyle = If(CInt(value) = 1, BorderStyle.Thin, BorderStyle.None)
                If _index = XlBordersIndex.xlEdgeTop Then
                    _range.Restyle("top=" & line, Sub(s) s.BorderTop = line, _row, _row)
                Else
                    _range.Restyle("bottom=" & line, Sub(s) s.BorderBottom = line, _row, _row)
                End If
            End Set
        End Property
    End Class

    Public Class PageSetup
        Private ReadOnly _sheet As ISheet

        Friend Sub New(sheet As ISheet)
            _sheet = sheet
        End Sub

        Public WriteOnly Property CenterFooter As String
            Set(value As String)
                _sheet.Footer.Center = value
            End Set
        End Property

        ''' <summary>Margins are in points, as in Excel.</summary>
        Public WriteOnly Property LeftMargin As Double
            Set(value As Double)
                _sheet.SetMargin(MarginType.LeftMargin, value / 72)
            End Set
        End Property

        Public WriteOnly Property RightMargin As Double
            Set(value As Double)
                _sheet.SetMargin(MarginType.RightMargin, value / 72)
            End Set
        End Property

        Public WriteOnly Property TopMargin As Double
            Set(value As Double)
                _sheet.SetMargin(MarginType.TopMargin, value / 72)
            End Set
        End Property

        Public WriteOnly Property BottomMargin As Double
            Set(value As Double)
                _sheet.SetMargin(MarginType.BottomMargin, value / 72)
            End Set
        End Property

        ''' <summary>False hands the scale to FitToPagesWide/Tall; a number is a percentage.</summary>
        Public WriteOnly Property Zoom As Object
            Set(value As Object)
                _sheet.FitToPage = TypeOf value Is Boolean AndAlso Not CBool(value)
                If Not TypeOf value Is Boolean Then _sheet.PrintSetup.Scale = CShort(value)
            End Set
        End Property

        Public WriteOnly Property FitToPagesWide As Object
            Set(value As Object)
                _sheet.PrintSetup.FitWidth = CShort(value)
            End Set
        End Property

        Public WriteOnly Property FitToPagesTall As Object
            Set(value As Object)
                _sheet.PrintSetup.FitHeight = CShort(value)
            End Set
        End Property

        Public WriteOnly Property CenterHorizontally As Boolean
            Set(value As Boolean)
                _sheet.HorizontallyCenter = value
            End Set
        End Property
    End Class

End Namespace
