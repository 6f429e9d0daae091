' Stand-in for the Microsoft Jet 4.0 database engine behind System.Data.OleDb (see OleDb.vb):
' Access (Jet) SQL is translated into SQLite SQL at run time and run on the SQLite file through
' Mono.Data.Sqlite; results come back typed as Jet would give them.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetSql

        Private Class Tk
            Public K As Char        ' w word, s string, n number, b [name], o operator
            Public T As String      ' SQL text
            Public V As String      ' string value (s)
            Sub New(k As Char, t As String, Optional v As String = Nothing)
                Me.K = k : Me.T = t : Me.V = v
            End Sub
        End Class

        Private Shared ReadOnly Keywords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "AS", "ON", "BY", "GROUP", "ORDER", "HAVING", "PIVOT",
            "TRANSFORM", "IN", "IS", "LIKE", "BETWEEN", "UNION", "ALL", "DISTINCT", "SET", "VALUES", "JOIN", "LEFT",
            "RIGHT", "INNER", "OUTER", "DESC", "ASC", "INTO", "UPDATE", "DELETE", "INSERT", "TOP", "CASE", "WHEN",
            "THEN", "ELSE", "END", "LIMIT"}

        Shared Sub New()
            For Each t In {GetType(AccCat), GetType(AccFormat), GetType(AccFirst)}
                SqliteFunction.RegisterFunction(t)
            Next
        End Sub

        ' ---- running a command ----

        Friend Shared Function Run(cmd As OleDbCommand, asTable As Boolean) As Object
            Dim cn = cmd.Connection.Db
            Dim pivot As Integer = -1, bools As New HashSet(Of String)
            Dim sql = Translate(cmd.CommandText, cn, pivot, bools)
            Using c As New SqliteCommand(sql, cn)
                If cmd.Connection.Tx IsNot Nothing Then c.Transaction = cmd.Connection.Tx.Tx
                For i = 0 To cmd.Parameters.Count - 1
                    c.Parameters.AddWithValue("@p" & i, ToDb(cmd.Parameters(i).Value))
                Next
                If Not asTable Then Return c.ExecuteNonQuery()
                Using r = c.ExecuteReader()
                    Return Fill(r, pivot, bools)
                End Using
            End Using
        End Function

        Private Shared Function ToDb(v As Object) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            If TypeOf v Is Boolean Then Return If(CBool(v), -1, 0)
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            If TypeOf v Is Single Then Return Double.Parse(CSng(v).ToString("R", CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
            If TypeOf v Is Decimal Then Return CDbl(v)
            Return v
        End Function

        ' Result columns are typed from the declared column type (BIT, DATETIME, INTEGER, DOUBLE, TEXT),
        ' expressions from their values. Crosstab columns (from index pivot up to the hidden __pt column)
        ' share one type: from all their values, or the declared type of the TRANSFORM value when all are NULL.
        ' Columns named in bools (TRUE AS C) are Boolean.
        Private Shared Function Fill(r As SqliteDataReader, pivot As Integer, bools As HashSet(Of String)) As DataTable
            Dim n = r.FieldCount
            Dim names = Enumerable.Range(0, n).Select(Function(i) r.GetName(i)).ToArray()
            Dim decl = Enumerable.Range(0, n).Select(Function(i) r.GetDataTypeName(i)).ToArray()
            Dim last = If(pivot >= 0, n - 1, n)     ' __pt is the last column of a crosstab
            Dim rows As New List(Of Object())
            While r.Read()
                Dim v(last - 1) As Object
                For i = 0 To last - 1
                    v(i) = r.GetValue(i)
                Next
                rows.Add(v)
            End While
            Dim dt As New DataTable
            Dim types(n - 1) As Type
            For i = 0 To last - 1
                Dim col = i
                If pivot >= 0 AndAlso i >= pivot Then
                    types(i) = ColType("", rows.SelectMany(Function(v) v.Skip(pivot)))
                    If types(i) Is GetType(Object) Then types(i) = ColType(decl(n - 1), {})
                ElseIf bools.Contains(names(i)) Then
                    types(i) = GetType(Boolean)
                Else
                    types(i) = ColType(decl(i), rows.Select(Function(v) v(col)))
                End If
                Dim name = names(i), k = 0
                While dt.Columns.Contains(name)
                    k += 1 : name = names(i) & k
                End While
                dt.Columns.Add(name, types(i))
            Next
            dt.BeginLoadData()
            For Each v In rows
                Dim a(last - 1) As Object
                For i = 0 To last - 1
                    a(i) = Conv(v(i), types(i))
                Next
                dt.LoadDataRow(a, True)
            Next
            dt.EndLoadData()
            Return dt
        End Function

        Private Shared Function ColType(decl As String, values As IEnumerable(Of Object)) As Type
            Dim d = If(decl, "").ToUpperInvariant()
            If d <> "" Then
                If d.Contains("BIT") OrElse d.Contains("BOOL") Then Return GetType(Boolean)
                If d.Contains("DATE") OrElse d.Contains("TIME") Then Return GetType(Date)
                If d.Contains("INT") Then Return GetType(Integer)
                If d.Contains("DOUB") OrElse d.Contains("REAL") OrElse d.Contains("FLOA") OrElse d.Contains("NUM") Then Return GetType(Double)
                If d.Contains("TEXT") OrElse d.Contains("CHAR") Then Return GetType(String)
            End If
            Dim vs = values.Where(Function(v) Not TypeOf v Is DBNull).ToList()
            If vs.Count = 0 Then Return GetType(Object)
            If vs.Any(Function(v) TypeOf v Is String) Then
                Return If(vs.All(Function(v) TypeOf v Is String AndAlso IsIsoDate(CStr(v))), GetType(Date), GetType(String))
            End If
            If vs.Any(Function(v) TypeOf v Is Double) Then Return GetType(Double)
            If vs.All(Function(v) TypeOf v Is Long AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue) Then Return GetType(Integer)
            Return vs(0).GetType()
        End Function

        Private Shared Function IsIsoDate(s As String) As Boolean
            Return Regex.IsMatch(s, "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$")
        End Function

        Private Shared Function Conv(v As Object, t As Type) As Object
            If TypeOf v Is DBNull OrElse t Is GetType(Object) OrElse v.GetType() Is t Then Return v
            If t Is GetType(Boolean) Then Return Convert.ToInt64(v, CultureInfo.InvariantCulture) <> 0
            If t Is GetType(Date) Then Return Date.ParseExact(CStr(v), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            If t Is GetType(String) Then Return AccText(v)
            Return Convert.ChangeType(v, t, CultureInfo.InvariantCulture)
        End Function

        ' Text of a value the way Jet turns numbers into text (105.32, 50, not 50.0); NULL is "".
        Friend Shared Function AccText(v As Object) As String
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            If TypeOf v Is Double Then Return CDbl(v).ToString(CultureInfo.InvariantCulture)
            Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        ' ---- Access SQL -> SQLite ----

        ' pivot returns the index of the first crosstab column (-1 when not a TRANSFORM); bools gets the names of
        ' columns that are TRUE/FALSE or IIF(x, TRUE|FALSE, TRUE|FALSE), which Jet gives as Yes/No.
        Friend Shared Function Translate(sql As String, cn As SqliteConnection, ByRef pivot As Integer, bools As HashSet(Of String)) As String
            Dim L = Lex(sql)
            While L.Count > 0 AndAlso L(L.Count - 1).T = ";"
                L.RemoveAt(L.Count - 1)
            End While
            Dim p = 0
            For i = 1 To L.Count - 3
                Dim e = If(IsBool(L(i)), i, -1)
                If Up(L(i)) = "IIF" AndAlso L(i + 1).T = "(" Then
                    Dim a = Split0(L, i + 2, Match(L, i + 1), ",")
                    If a.Count = 3 AndAlso a(1).Count = 1 AndAlso IsBool(a(1)(0)) AndAlso a(2).Count = 1 AndAlso IsBool(a(2)(0)) Then e = Match(L, i + 1)
                End If
                If e >= 0 AndAlso e + 2 < L.Count AndAlso Up(L(e + 1)) = "AS" AndAlso (L(i - 1).T = "," OrElse Up(L(i - 1)) = "SELECT") Then bools.Add(L(e + 2).T.Trim("["c, "]"c))
            Next
            For i = L.Count - 1 To 0 Step -1
                Dim t = L(i)
                If t.K = "w"c Then
                    Select Case t.T.ToUpperInvariant()
                        Case "TRUE" : L(i) = New Tk("n"c, "-1")
                        Case "FALSE" : L(i) = New Tk("n"c, "0")
                        Case "@@IDENTITY" : t.T = "last_insert_rowid()"
                        Case "FIRST", "FORMAT" : If i + 1 < L.Count AndAlso L(i + 1).T = "(" Then t.T = "ACC_" & t.T.ToUpperInvariant()
                        ' Jet's IsNull and its comparisons give -1 for true, but the SQLite IS
                        ' NULL test put here gives 1. A query that compares IsNull(x) with TRUE
                        ' (made -1 in this loop) therefore finds no match here, where Jet would.
                        Case "ISNULL"   ' ISNULL(x) -> ((x) IS NULL)
                            If i + 1 < L.Count AndAlso L(i + 1).T = "(" Then
                                Dim j = Match(L, i + 1)
                                L.InsertRange(j + 1, {New Tk("w"c, "IS"), New Tk("w"c, "NULL"), New Tk("o"c, ")")})
                                L(i) = New Tk("o"c, "(")
                            End If
                    End Select
                End If
            Next
            For Each t In L     ' OleDb parameters are positional: ? (or any @name) in order
                If t.T = "?" OrElse (t.K = "w"c AndAlso t.T.StartsWith("@") AndAlso Not t.T.StartsWith("@@")) Then
                    t.K = "w"c : t.T = "@p" & p : p += 1
                End If
            Next
            ' a & b & c (NULL as '') -> ACC_CAT(a, b, c)
            Dim k = L.FindIndex(Function(t) t.T = "&")
            While k >= 0
                Dim s = ChainLeft(L, k - 1), e = ChainRight(L, k + 1)
                Dim args = Split0(L, s, e + 1, "&")
                Dim nl As New List(Of Tk) From {New Tk("w"c, "ACC_CAT"), New Tk("o"c, "(")}
                For Each a In args
                    If nl.Count > 2 Then nl.Add(New Tk("o"c, ","))
                    nl.AddRange(a)
                Next
                nl.Add(New Tk("o"c, ")"))
                L.RemoveRange(s, e - s + 1)
                L.InsertRange(s, nl)
                k = L.FindIndex(Function(t) t.T = "&")
            End While
            ' 'text' + x -> 'text' || x
            For i = 1 To L.Count - 2
                If L(i).T = "+" AndAlso (L(i - 1).K = "s"c OrElse L(i + 1).K = "s"c) Then L(i).T = "||"
            Next
            ' SELECT TOP n ... -> SELECT ... LIMIT n
            For i = L.Count - 2 To 1 Step -1
                ' Jet's TOP n with ORDER BY also returns every row tied with the n-th one. The
                ' LIMIT n put in its place stops at exactly n rows, so a tie at the cut gives
                ' fewer rows here than under Jet.
                If L(i).T.ToUpperInvariant() = "TOP" AndAlso L(i + 1).K = "n"c AndAlso
                   (Up(L(i - 1)) = "SELECT" OrElse Up(L(i - 1)) = "DISTINCT") Then
                    Dim n = L(i + 1)
                    Dim e = i, d = 0
                    While e < L.Count
                        If L(e).T = "(" Then d += 1
                        If L(e).T = ")" Then d -= 1
                        If d < 0 Then Exit While
                        e += 1
                    End While
                    L.InsertRange(e, {New Tk("w"c, "LIMIT"), n})
                    L.RemoveRange(i, 2)
                End If
            Next
            pivot = -1
            If L.Count = 0 Then Return ""
            Select Case Up(L(0))
                Case "TRANSFORM" : Return Crosstab(L, cn, pivot)
                Case "UPDATE" : If L.Take(Find0(L, 1, L.Count, "SET")).Any(Function(t) Up(t) = "JOIN") Then Return UpdateJoin(L)
                Case "DELETE" : If Up(L(1)) <> "FROM" Then Return DeleteJoin(L)
            End Select
            Return Join(L, 0, L.Count)
        End Function

        ' TRANSFORM agg(x) SELECT cols FROM ... GROUP BY ... [ORDER BY ...] PIVOT p [IN (v1, v2, ...)]
        ' -> SELECT cols, agg(CASE WHEN p = v1 THEN x END) AS [v1], ..., x AS __pt FROM ... GROUP BY ... ORDER BY ...
        ' Without IN the columns are the distinct values of p, sorted. __pt only carries x's declared type.
        Private Shared Function Crosstab(L As List(Of Tk), cn As SqliteConnection, ByRef pivot As Integer) As String
            Dim iSel = Find0(L, 1, L.Count, "SELECT"), iPiv = Find0(L, iSel, L.Count, "PIVOT")
            Dim agg = L(1).T, arg = Join(L, 3, iSel - 1)
            Dim pEnd = L.Count, inList As List(Of List(Of Tk)) = Nothing
            If L(L.Count - 1).T = ")" Then
                Dim o = MatchBack(L, L.Count - 1)
                If Up(L(o - 1)) = "IN" AndAlso o - 1 > iPiv Then
                    pEnd = o - 1
                    inList = If(o + 1 = L.Count - 1, New List(Of List(Of Tk)), Split0(L, o + 1, L.Count - 1, ","))
                End If
            End If
            Dim piv = Join(L, iPiv + 1, pEnd)
            Dim iFrom = Find0(L, iSel, iPiv, "FROM"), iGroup = Find0(L, iSel, iPiv, "GROUP"), iOrder = Find0(L, iSel, iPiv, "ORDER")
            Dim fromWhere = Join(L, iFrom, If(iGroup >= 0, iGroup, If(iOrder >= 0, iOrder, iPiv)))
            Dim cols As New List(Of KeyValuePair(Of String, String))   ' column name, condition
            If inList IsNot Nothing Then
                For Each v In inList
                    cols.Add(New KeyValuePair(Of String, String)(If(v(0).K = "s"c, v(0).V, String.Concat(v.Select(Function(t) t.T))), "(" & piv & ") = " & Join(v, 0, v.Count)))
                Next
            Else
                Using c As New SqliteCommand("SELECT DISTINCT " & piv & " " & fromWhere & " ORDER BY 1", cn)
                    Using r = c.ExecuteReader()
                        While r.Read()
                            Dim v = r.GetValue(0)
                            If TypeOf v Is DBNull Then
                                cols.Add(New KeyValuePair(Of String, String)("<>", "(" & piv & ") IS NULL"))
                            Else
                                Dim x = ToDb(v), lit = If(TypeOf x Is String, "'" & CStr(x).Replace("'", "''") & "'", AccText(x))
                                cols.Add(New KeyValuePair(Of String, String)(AccText(v), "(" & piv & ") = " & lit))
                            End If
                        End While
                    End Using
                End Using
            End If
            Dim sb As New StringBuilder("SELECT " & Join(L, iSel + 1, iFrom))
            pivot = Split0(L, iSel + 1, iFrom, ",").Count
            For Each c In cols
                sb.Append(", " & agg & "(CASE WHEN " & c.Value & " THEN " & arg & " END) AS [" & c.Key & "]")
            Next
            sb.Append(", " & arg & " AS __pt " & Join(L, iFrom, iPiv))
            If iOrder < 0 AndAlso iGroup >= 0 Then sb.Append(" ORDER " & Join(L, iGroup + 1, iPiv))   ' Jet sorts crosstab rows by their headings
            Return sb.ToString()
        End Function

        ' UPDATE (a R JOIN b ON ...) SET c = x, ... WHERE w
        ' -> UPDATE a SET c = __u.v0, ... FROM (SELECT R.rowid AS __rid, x AS v0, ... FROM (a R JOIN b ON ...) WHERE w) AS __u WHERE a.rowid = __u.__rid
        Private Shared Function UpdateJoin(L As List(Of Tk)) As String
            Dim iSet = Find0(L, 1, L.Count, "SET"), iWhere = Find0(L, iSet, L.Count, "WHERE")
            If iWhere < 0 Then iWhere = L.Count
            Dim tbl = FirstTable(L, 1)
            Dim sets As New List(Of String), vals As New List(Of String)
            Dim items = Split0(L, iSet + 1, iWhere, ",")
            For i = 0 To items.Count - 1
                Dim a = items(i), eq = a.FindIndex(Function(t) t.T = "=")
                sets.Add(a(eq - 1).T & " = __u.v" & i)
                vals.Add(Join(a, eq + 1, a.Count) & " AS v" & i)
            Next
            Return "UPDATE " & tbl.Key & " SET " & String.Join(", ", sets) & " FROM (SELECT " & tbl.Value & ".rowid AS __rid, " &
                String.Join(", ", vals) & " FROM " & Join(L, 1, iSet) & " " & Join(L, iWhere, L.Count) & ") AS __u WHERE " & tbl.Key & ".rowid = __u.__rid"
        End Function

        ' DELETE R.* FROM a R JOIN b ON ... WHERE w -> DELETE FROM a WHERE rowid IN (SELECT R.rowid FROM a R JOIN b ON ... WHERE w)
        Private Shared Function DeleteJoin(L As List(Of Tk)) As String
            Dim iFrom = Find0(L, 1, L.Count, "FROM")
            Dim tbl = FirstTable(L, iFrom + 1)
            Dim alias0 = If(L(1).T = "*", tbl.Value, L(1).T)
            Return "DELETE FROM " & tbl.Key & " WHERE rowid IN (SELECT " & alias0 & ".rowid " & Join(L, iFrom, L.Count) & ")"
        End Function

        ' first table of a FROM list: (name, alias)
        Private Shared Function FirstTable(L As List(Of Tk), i As Integer) As KeyValuePair(Of String, String)
            While L(i).T = "("
                i += 1
            End While
            Dim a = i + 1
            If a < L.Count AndAlso Up(L(a)) = "AS" Then a += 1
            If a < L.Count AndAlso (L(a).K = "w"c OrElse L(a).K = "b"c) AndAlso Not Keywords.Contains(L(a).T) Then Return New KeyValuePair(Of String, String)(L(i).T, L(a).T)
            Return New KeyValuePair(Of String, String)(L(i).T, L(i).T)
        End Function

        ' ---- tokens ----

        Private Shared Function Lex(sql As String) As List(Of Tk)
            Dim L As New List(Of Tk), i = 0
            While i < sql.Length
                Dim c = sql(i), j = i + 1
                If Char.IsWhiteSpace(c) Then
                    i += 1 : Continue While
                ElseIf c = "'"c OrElse c = """"c Then
                    Dim sb As New StringBuilder
                    While j < sql.Length AndAlso Not (sql(j) = c AndAlso Not (j + 1 < sql.Length AndAlso sql(j + 1) = c))
                        sb.Append(sql(j))
                        j += If(sql(j) = c, 2, 1)
                    End While
                    j += 1
                    L.Add(New Tk("s"c, "'" & sb.ToString().Replace("'", "''") & "'", sb.ToString()))
                ElseIf c = "["c Then
                    j = Closing(sql, i, "]"c)
                    L.Add(New Tk("b"c, sql.Substring(i, j - i)))
                ElseIf c = "#"c Then    ' #date# -> 'yyyy-MM-dd HH:mm:ss'
                    j = Closing(sql, i, "#"c)
                    Dim s = sql.Substring(i + 1, j - i - 2), d As Date
                    If Not Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then d = Date.Parse(s)
                    If Not s.Contains("/") AndAlso Not s.Contains("-") Then d = New Date(1899, 12, 30) + d.TimeOfDay
                    Dim iso = d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                    L.Add(New Tk("s"c, "'" & iso & "'", iso))
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso j < sql.Length AndAlso Char.IsDigit(sql(j))) Then
                    While j < sql.Length AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c)
                        j += 1
                    End While
                    L.Add(New Tk("n"c, sql.Substring(i, j - i)))
                ElseIf IsWordChar(c) Then
                    While j < sql.Length AndAlso IsWordChar(sql(j))
                        j += 1
                    End While
                    L.Add(New Tk("w"c, sql.Substring(i, j - i)))
                Else
                    If j < sql.Length AndAlso {"<>", "<=", ">=", "||", "!="}.Contains(sql.Substring(i, 2)) Then j += 1
                    L.Add(New Tk("o"c, sql.Substring(i, j - i)))
                End If
                i = j
            End While
            Return L
        End Function

        ' index after the closing character of [name] or #date#
        Private Shared Function Closing(sql As String, i As Integer, c As Char) As Integer
            Dim j = sql.IndexOf(c, i + 1)
            ' The real provider reports a syntax error as an OleDbException. This stub throws
            ' InvalidOperationException with a similar message, so a Catch written for
            ' OleDbException does not catch it here.
            If j < 0 Then Throw New InvalidOperationException("Syntax error in query expression '" & sql & "'.")
            Return j + 1
        End Function

        Private Shared Function IsWordChar(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse (AscW(c) > 127 AndAlso Not Char.IsWhiteSpace(c))
        End Function

        Private Shared Function IsBool(t As Tk) As Boolean
            Return Up(t) = "TRUE" OrElse Up(t) = "FALSE"
        End Function

        Private Shared Function Up(t As Tk) As String
            Return If(t.K = "w"c, t.T.ToUpperInvariant(), "")
        End Function

        Private Shared Function Join(L As List(Of Tk), s As Integer, e As Integer) As String
            Dim sb As New StringBuilder
            For i = s To e - 1
                If sb.Length > 0 AndAlso L(i).T <> "." AndAlso L(i - 1).T <> "." Then sb.Append(" "c)
                sb.Append(L(i).T)
            Next
            Return sb.ToString()
        End Function

        Private Shared Function Match(L As List(Of Tk), i As Integer) As Integer
            Dim d = 0
            For j = i To L.Count - 1
                If L(j).T = "(" Then d += 1
                If L(j).T = ")" Then d -= 1
                If d = 0 Then Return j
            Next
            Return L.Count - 1
        End Function

        Private Shared Function MatchBack(L As List(Of Tk), i As Integer) As Integer
            Dim d = 0
            For j = i To 0 Step -1
                If L(j).T = ")" Then d += 1
                If L(j).T = "(" Then d -= 1
                If d = 0 Then Return j
            Next
            Return 0
        End Function

        ' index of keyword w at bracket depth 0 within [s, e), -1 if none
        Private Shared Function Find0(L As List(Of Tk), s As Integer, e As Integer, w As String) As Integer
            Dim d = 0
            For i = s To e - 1
                If L(i).T = "(" Then d += 1
                If L(i).T = ")" Then d -= 1
                If d = 0 AndAlso Up(L(i)) = w Then Return i
            Next
            Return -1
        End Function

        ' tokens [s, e) split at separator sep at depth 0
        Private Shared Function Split0(L As List(Of Tk), s As Integer, e As Integer, sep As String) As List(Of List(Of Tk))
            Dim r As New List(Of List(Of Tk)) From {New List(Of Tk)}
            Dim d = 0
            For i = s To e - 1
                If L(i).T = "(" Then d += 1
                If L(i).T = ")" Then d -= 1
                If d = 0 AndAlso L(i).T = sep Then r.Add(New List(Of Tk)) Else r(r.Count - 1).Add(L(i))
            Next
            Return r
        End Function

        ' operands of & bind looser than + - * / and tighter than comparisons, commas and keywords
        Private Shared Function IsArith(t As Tk) As Boolean
            Return t.K = "o"c AndAlso {"+", "-", "*", "/", "&", "\"}.Contains(t.T)
        End Function

        Private Shared Function PrimEnd(L As List(Of Tk), i As Integer) As Integer
            While i < L.Count - 1 AndAlso (L(i).T = "-" OrElse L(i).T = "+")
                i += 1
            End While
            If L(i).T = "(" Then Return Match(L, i)
            If L(i).K = "w"c AndAlso i + 1 < L.Count AndAlso L(i + 1).T = "(" AndAlso Not Keywords.Contains(L(i).T) Then Return Match(L, i + 1)
            While i + 2 < L.Count AndAlso L(i + 1).T = "."
                i += 2
            End While
            Return i
        End Function

        Private Shared Function PrimStart(L As List(Of Tk), e As Integer) As Integer
            If L(e).T = ")" Then
                Dim s = MatchBack(L, e)
                If s > 0 AndAlso L(s - 1).K = "w"c AndAlso Not Keywords.Contains(L(s - 1).T) Then s -= 1
                Return s
            End If
            While e >= 2 AndAlso L(e - 1).T = "."
                e -= 2
            End While
            Return e
        End Function

        Private Shared Function ChainRight(L As List(Of Tk), i As Integer) As Integer
            Dim e = PrimEnd(L, i)
            While e + 2 < L.Count AndAlso IsArith(L(e + 1))
                e = PrimEnd(L, e + 2)
            End While
            Return e
        End Function

        Private Shared Function ChainLeft(L As List(Of Tk), e As Integer) As Integer
            Dim s = PrimStart(L, e)
            While s >= 2 AndAlso IsArith(L(s - 1))
                s = PrimStart(L, s - 2)
            End While
            Return s
        End Function

        ' ---- Jet functions SQLite lacks ----

        <SqliteFunctionAttribute(Name:="ACC_CAT", Arguments:=-1, FuncType:=FunctionType.Scalar)>
        Friend Class AccCat
            Inherits SqliteFunction
            Public Overrides Function Invoke(args() As Object) As Object
                ' When every argument is NULL this returns an empty string, because AccText gives
                ' "" for NULL. Jet's & gives Null when both operands are Null.
                Return String.Concat(args.Select(Function(a) If(TypeOf a Is String AndAlso IsIsoDate(CStr(a)), DateText(CStr(a)), AccText(a))))
            End Function
        End Class

        ' Jet's text for a date (its CStr, Japanese regional settings): 2013/05/10, 9:30:00, 2013/05/10 9:30:00
        Private Shared Function DateText(s As String) As String
            ' The layout below is fixed whatever the machine's regional settings are, while Jet's
            ' text for a date follows those settings.
            Dim d = Date.ParseExact(s, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            If d.Date = New Date(1899, 12, 30) Then Return d.ToString("H:mm:ss", CultureInfo.InvariantCulture)
            Return d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy/MM/dd", "yyyy/MM/dd H:mm:ss"), CultureInfo.InvariantCulture)
        End Function

        <SqliteFunctionAttribute(Name:="ACC_FORMAT", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Friend Class AccFormat
            Inherits SqliteFunction
            Public Overrides Function Invoke(args() As Object) As Object
                If TypeOf args(0) Is DBNull Then Return DBNull.Value
                Return Strings.Format(args(0), CStr(args(1)))
            End Function
        End Class

        ' FIRST: the first value of the group (crosstab cells feed it NULL for rows of other columns)
        <SqliteFunctionAttribute(Name:="ACC_FIRST", Arguments:=1, FuncType:=FunctionType.Aggregate)>
        Friend Class AccFirst
            Inherits SqliteFunction
            Public Overrides Sub [Step](args() As Object, stepNumber As Integer, ByRef contextData As Object)
                If contextData Is Nothing AndAlso Not TypeOf args(0) Is DBNull Then contextData = args(0)
            End Sub
            Public Overrides Function Final(contextData As Object) As Object
                Return If(contextData, DBNull.Value)
            End Function
        End Class

    End Class

End Namespace
