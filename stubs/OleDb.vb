' Stand-in for System.Data.OleDb with the Microsoft Jet 4.0 OLE DB provider (Mono has no OleDb and
' there is no Jet here). Declared in the project's source, these classes win over System.Data's.
' - Data Source=<file>.mdb: the file is an SQLite database; Access SQL is translated (OleDbSql.vb).
' - Extended Properties="text;...": Jet text ISAM, SELECT * FROM [file.csv] reads the CSV beside schema.ini.
' - Extended Properties="Excel 8.0;...": Jet Excel ISAM, CREATE TABLE / INSERT INTO write an .xls (NPOI).
' Only the members the project calls.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports NPOI.HSSF.UserModel

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String
        Friend Db As SqliteConnection
        Friend Tx As OleDbTransaction
        Friend Kind As String           ' "db", "text" or "excel"
        Friend Source As String
        Friend Book As HSSFWorkbook
        Friend Sheets As New Dictionary(Of String, List(Of KeyValuePair(Of String, Boolean)))   ' sheet -> (column, numeric)

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Kind Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ' Provider=...;Jet OLEDB:database Password=...;Data Source=...;Extended Properties="..."
        Friend Shared Function Prop(cs As String, key As String) As String
            For Each m As Match In Regex.Matches(cs, "\s*([^=;]+?)\s*=\s*(""[^""]*""|[^;]*)")
                If String.Equals(m.Groups(1).Value, key, StringComparison.OrdinalIgnoreCase) Then Return m.Groups(2).Value.Trim(""""c).Trim()
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Unlike the .NET OleDbConnection.Open, which throws InvalidOperationException when the
        ''' connection is already open, this stub has no such check: a second Open replaces Source,
        ''' Kind and Book, and for an .mdb it opens a new SqliteConnection over the old one.
        ''' </summary>
        Public Sub Open()
            Source = Prop(ConnectionString, "Data Source").Replace("\", "/")
            Dim ext = Prop(ConnectionString, "Extended Properties").ToLowerInvariant()
            If ext.StartsWith("excel") Then
                Book = New HSSFWorkbook()
                Kind = "excel"
            ElseIf ext.StartsWith("text") Then
                If Not Directory.Exists(Source) Then Throw New DirectoryNotFoundException("'" & Source & "' is not a valid path.")
                Kind = "text"
            Else
                If Not File.Exists(Source) Then Throw New FileNotFoundException("Could not find file '" & Source & "'.", Source)
                Db = New SqliteConnection("Data Source=" & Source & ";FailIfMissing=True;Default Timeout=30")
                Db.Open()
                Kind = "db"
            End If
        End Sub

        Public Sub Close()
            If Kind = "excel" AndAlso Book.NumberOfSheets > 0 Then
                Using fs As New FileStream(Source, FileMode.Create)
                    Book.Write(fs)
                End Using
            End If
            If Db IsNot Nothing Then Db.Dispose()
            Db = Nothing : Book = Nothing : Tx = Nothing : Kind = Nothing
            Sheets.Clear()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Public Function BeginTransaction() As OleDbTransaction
            Tx = New OleDbTransaction(Me, Db.BeginTransaction())
            Return Tx
        End Function

        ' Jet text ISAM: the CSV file named in the query, columns as schema.ini (section [file]) names them.
        Friend Function ReadText(sql As String) As DataTable
            Dim name = Regex.Match(sql, "FROM\s+(\[[^\]]+\]|\S+)", RegexOptions.IgnoreCase).Groups(1).Value.Trim("["c, "]"c)
            ' Jet's text ISAM honours schema.ini's Format and CharacterSet entries. This stub
            ' reads neither: Csv always splits at commas, and the file and schema.ini are always
            ' read in Encoding.Default.
            Dim cols As New SortedDictionary(Of Integer, String), header = Not Prop(Prop(ConnectionString, "Extended Properties"), "HDR").ToLowerInvariant().StartsWith("n")
            Dim ini = Path.Combine(Source, "schema.ini"), section = ""
            If File.Exists(ini) Then
                For Each line In File.ReadAllLines(ini, Encoding.Default).Select(Function(l) l.Trim())
                    If line.StartsWith("[") Then section = line.Trim("["c, "]"c) : Continue For
                    If Not String.Equals(section, name, StringComparison.OrdinalIgnoreCase) OrElse Not line.Contains("=") Then Continue For
                    Dim k = line.Substring(0, line.IndexOf("="c)).Trim(), v = line.Substring(line.IndexOf("="c) + 1).Trim()
                    If k.Equals("ColNameHeader", StringComparison.OrdinalIgnoreCase) Then header = v.Equals("True", StringComparison.OrdinalIgnoreCase)
                    Dim m = Regex.Match(k, "^Col(\d+)$", RegexOptions.IgnoreCase)
                    If m.Success Then cols(CInt(m.Groups(1).Value)) = If(v.Contains(" "), v.Substring(0, v.LastIndexOf(" "c)), v).Trim().Trim(""""c)
                Next
            End If
            Dim recs = Csv(File.ReadAllText(Path.Combine(Source, name), Encoding.Default))
            Dim dt As New DataTable
            Dim names = If(cols.Count > 0, cols.Values.ToList(),
                           Enumerable.Range(0, If(recs.Count > 0, recs(0).Count, 0)).Select(Function(i) If(header, recs(0)(i), "F" & (i + 1))).ToList())
            For Each c In names
                ' Every column is typed String here. Jet's text ISAM instead gives each column the
                ' type that schema.ini names after its column name, or a type it guesses from the
                ' data.
                dt.Columns.Add(c, GetType(String))
            Next
            For Each r In recs.Skip(If(header, 1, 0))
                dt.LoadDataRow(Enumerable.Range(0, names.Count).Select(Function(i) If(i < r.Count AndAlso r(i) <> "", CObj(r(i)), DBNull.Value)).ToArray(), True)
            Next
            Return dt
        End Function

        ' comma-separated records; "quoted, fields" with "" for a quote, line breaks inside quotes
        Private Shared Function Csv(text As String) As List(Of List(Of String))
            Dim recs As New List(Of List(Of String)), rec As New List(Of String), f As New StringBuilder
            Dim q = False, i = 0
            While i < text.Length
                Dim c = text(i)
                If q Then
                    If c = """"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                        f.Append(c) : i += 1
                    ElseIf c = """"c Then
                        q = False
                    Else
                        f.Append(c)
                    End If
                ElseIf c = """"c Then
                    q = True
                ElseIf c = ","c Then
                    rec.Add(f.ToString()) : f.Clear()
                ElseIf c = vbCr OrElse c = vbLf Then
                    If c = vbCr AndAlso i + 1 < text.Length AndAlso text(i + 1) = vbLf Then i += 1
                    rec.Add(f.ToString()) : f.Clear()
                    recs.Add(rec) : rec = New List(Of String)
                Else
                    f.Append(c)
                End If
                i += 1
            End While
            If f.Length > 0 OrElse rec.Count > 0 Then rec.Add(f.ToString()) : recs.Add(rec)
            Return recs
        End Function

        ' Jet Excel ISAM: CREATE TABLE [sheet] (col type, ...) makes a sheet with a header row;
        ' INSERT INTO [sheet] (cols) VALUES (...) appends a row (numbers as numbers in numeric columns).
        Friend Function ExecuteExcel(sql As String) As Integer
            Dim m = Regex.Match(sql, "^\s*CREATE\s+TABLE\s+(\[[^\]]*\]|[^(]+?)\s*\((.*)\)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Dim sheet = SheetName(m.Groups(1).Value)
                Dim cols = SplitList(m.Groups(2).Value).Select(Function(c)
                                                                   Dim n = Regex.Match(c, "^\s*(\[[^\]]*\]|\S+)\s*(.*)$")
                                                                   Dim numeric = Regex.IsMatch(n.Groups(2).Value, "^(Double|Integer|Long|Single|Short|Byte|Currency|Decimal|Numeric|Number|Float|Real|Money|Int)", RegexOptions.IgnoreCase)
                                                                   Return New KeyValuePair(Of String, Boolean)(n.Groups(1).Value.Trim("["c, "]"c), numeric)
                                                               End Function).ToList()
                Dim row = Book.CreateSheet(sheet).CreateRow(0)
                For i = 0 To cols.Count - 1
                    row.CreateCell(i).SetCellValue(cols(i).Key)
                Next
                Sheets(sheet) = cols
                Return 0
            End If
            m = Regex.Match(sql, "^\s*INSERT\s+INTO\s+(\[[^\]]*\]|[^(]+?)\s*\((.*?)\)\s*VALUES\s*\((.*)\)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New InvalidOperationException("Unsupported statement for an Excel workbook: " & sql)
            Dim name = SheetName(m.Groups(1).Value)
            If Not Sheets.ContainsKey(name) Then Throw New InvalidOperationException("The Microsoft Jet database engine could not find the object '" & name & "'.")
            Dim sh = Book.GetSheet(name), defs = Sheets(name)
            Dim r = sh.CreateRow(sh.LastRowNum + 1)
            Dim names = SplitList(m.Groups(2).Value).Select(Function(c) c.Trim().Trim("["c, "]"c)).ToList()
            Dim vals = SplitList(m.Groups(3).Value)
            For i = 0 To names.Count - 1
                Dim nm = names(i), ci = defs.FindIndex(Function(c) c.Key = nm)
                Dim v = vals(i).Trim(), d As Double
                If ci < 0 Then Throw New InvalidOperationException("Unknown field name: '" & names(i) & "'")
                If v.Equals("NULL", StringComparison.OrdinalIgnoreCase) Then Continue For
                If v.StartsWith("'") Then v = v.Substring(1, v.Length - 2).Replace("''", "'")
                If defs(ci).Value AndAlso Double.TryParse(v, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, d) Then
                    r.CreateCell(ci).SetCellValue(d)
                Else
                    r.CreateCell(ci).SetCellValue(v)
                End If
            Next
            Return 1
        End Function

        ' sheet names: no []:*?/\ and at most 31 characters
        Private Shared Function SheetName(s As String) As String
            s = s.Trim()
            If s.StartsWith("[") Then s = s.Substring(1, s.Length - 2)
            s = Regex.Replace(s, "[\[\]:*?/\\]", "_")
            Return If(s.Length > 31, s.Substring(0, 31), s)
        End Function

        ' a, 'b, c', [d] -> items split at top-level commas (quotes and brackets kept)
        Private Shared Function SplitList(s As String) As List(Of String)
            Dim r As New List(Of String), f As New StringBuilder, q = False, b = False
            For Each c In s
                If c = "'"c AndAlso Not b Then q = Not q
                If c = "["c AndAlso Not q Then b = True
                If c = "]"c AndAlso Not q Then b = False
                If c = ","c AndAlso Not q AndAlso Not b Then
                    r.Add(f.ToString()) : f.Clear()
                Else
                    f.Append(c)
                End If
            Next
            r.Add(f.ToString())
            Return r
        End Function
    End Class

    Public Class OleDbTransaction
        Implements IDisposable

        Friend Tx As SqliteTransaction
        Private ReadOnly Owner As OleDbConnection

        Friend Sub New(owner As OleDbConnection, tx As SqliteTransaction)
            Me.Owner = owner : Me.Tx = tx
        End Sub

        Public Sub Commit()
            Tx.Commit()
            Owner.Tx = Nothing
        End Sub

        Public Sub Rollback()
            Tx.Rollback()
            Owner.Tx = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Tx.Dispose()
            If Owner.Tx Is Me Then Owner.Tx = Nothing
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    ' OleDb parameters are positional ("?"): names are kept but not matched.
    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText : Me.Connection = connection
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection, transaction As OleDbTransaction)
            Me.New(cmdText, connection)
            Me.Transaction = transaction
        End Sub

        Public Function ExecuteNonQuery() As Integer
            If Connection.Kind = "excel" Then Return Connection.ExecuteExcel(CommandText)
            Return CInt(JetSql.Run(Me, False))
        End Function

        ' first column of the first row; Nothing when there is no row
        Public Function ExecuteScalar() As Object
            Dim t = Table()
            Return If(t.Rows.Count = 0 OrElse t.Columns.Count = 0, Nothing, t.Rows(0)(0))
        End Function

        Friend Function Table() As DataTable
            If Connection.Kind = "text" Then Return Connection.ReadText(CommandText)
            Return CType(JetSql.Run(Me, True), DataTable)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand

        Public Sub New(selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ' Adds the result's columns and rows to the table (rows unchanged); opens and closes a closed connection.
        Public Function Fill(dataTable As DataTable) As Integer
            Dim cn = SelectCommand.Connection
            Dim wasClosed = cn.State = ConnectionState.Closed
            If wasClosed Then cn.Open()
            Try
                Dim t = SelectCommand.Table()
                For Each c As DataColumn In t.Columns
                    If Not dataTable.Columns.Contains(c.ColumnName) Then dataTable.Columns.Add(c.ColumnName, c.DataType)
                Next
                dataTable.BeginLoadData()
                For Each r As DataRow In t.Rows
                    dataTable.LoadDataRow(dataTable.Columns.Cast(Of DataColumn).Select(Function(c) If(t.Columns.Contains(c.ColumnName), r(c.ColumnName), DBNull.Value)).ToArray(), True)
                Next
                dataTable.EndLoadData()
                Return t.Rows.Count
            Finally
                If wasClosed Then cn.Close()
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
