Imports System.Data.OleDb
Imports System.Globalization
Imports System.IO
Imports System.Net

''' <summary>
''' Module members are shared, so PROVIDER and the open-file fields act as process-wide state that
''' every database helper below reads.
''' </summary>
Module ModuleMain

#Region "定数・共通変数"

    ''' <summary>
    ''' 接続文字列（Jet）。大会を開く、新規作成、設定の各処理が設定する。閉じているときは ""。
    ''' </summary>
    Public PROVIDER As String = ""

    ''' <summary>
    ''' 大会ファイル、NewData.mdb、テンプレート.xls、tmp\、BKtmp\、BK\ を置くフォルダ（末尾の "\" なし）。
    ''' 復元（frmMain.btnRestore_Click）と同じく マイドキュメント\製品名。
    ''' </summary>
    Public DATABASE_PATH As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & My.Application.Info.ProductName

    '開いている大会
    Public strFilePath As String = ""
    ''' <summary>
    ''' Used as the prefix of backup file names in CreateBackup.
    ''' </summary>
    Public strFileCompName As String = ""
    Public dateFileUpdate As Date

    ''' <summary>
    ''' 画面名。並びは tscbSelectView の並びで、btnMenu00～10・Menu00～10・ToolTip_Menu0～10 もこの順。
    ''' 印刷（ModulePrint.pdDocument_PrintPage）はこの並びの位置で描画を選ぶ。
    ''' </summary>
    Public ReadOnly VIEW_LIST As String() = {"申込", "プログラム", "ランキング", "所属別結果", "団体得点", "エントリー", "表彰", "資格級", "標準記録", "大会記録", "スケジュール"}

    ''' <summary>
    ''' 画面の位置 → 画面番号（pnlViewN、印刷マスタの画面ID）。
    ''' 0 申込、1 プログラム、2 ランキング、3 所属別結果、4 団体得点、5 資格級、6 エントリー、7 標準記録、8 大会記録、9 表彰、10 スケジュール。
    ''' </summary>
    Public ReadOnly VIEW_LIST_INDEX As New List(Of Integer)(New Integer() {0, 1, 2, 3, 4, 6, 9, 5, 7, 8, 10})

    '電光掲示板の列（列幅は frmMain.SetDataGridViewColumnProgramScoreboardWidth の intW1 と同じ順）
    Public ReadOnly SCOREBOARD_LIST As String() = {"レーン", "余白", "氏名", "所属", "着順", "記録", "違反"}

    ''' <summary>
    ''' 違反（記録DB.違反）の選択肢と、記録欄に入力する短縮キー（同じ位置どうしが対応）。
    ''' 先頭の "" は違反を取り消すための空欄。
    ''' </summary>
    Public ReadOnly DONOT_LIST As String() = {"", "DNS", "DNF", "DSQ"}
    ''' <summary>
    ''' DONOT_LIST_KEY(i) is the shortcut for DONOT_LIST(i); for example, "F" pairs with "DNF" and
    ''' "Q" with "DSQ".
    ''' </summary>
    Public ReadOnly DONOT_LIST_KEY As String() = {"", "S", "F", "Q"}

    '学年マスタの学年（学年ID順）。大会を開いたときに作り直す
    Public LIST_GRADE As New List(Of String)

    '編集できる列の見出しの文字色
    Public ReadOnly COLOR_EDITABLE As Color = Color.Blue

#End Region

#Region "データベース"

    ''' <summary>
    ''' SELECT の結果を DataTable で返す（キー・スキーマは付けない）。
    ''' </summary>
    Public Function GetTableFromSQL(ByVal strSQL As String) As DataTable
        Dim Table As New DataTable

        ' Each call opens its own connection with the PROVIDER value current at that moment.
        Using Connection As New OleDbConnection(PROVIDER)
            Connection.Open()
            Using Adapter As New OleDbDataAdapter(strSQL, Connection)
                Adapter.Fill(Table)
            End Using
        End Using

        Return Table
    End Function

    ''' <summary>
    ''' 先頭行の先頭列の値。行がなければ Nothing、NULL なら DBNull.Value。
    ''' </summary>
    Public Function GetValuefromSQL(ByVal strSQL As String) As Object
        ' No parameters are passed, so any values must already be in strSQL.
        Return GetValueWithParameters(PROVIDER, strSQL)
    End Function

    ''' <summary>
    ''' SQL をまとめて一つのトランザクションで実行する。失敗したらロールバックして False。
    ''' </summary>
    Public Function UpdateDatabase(ByVal strSQL As String) As Boolean
        ' The single statement is wrapped in a list so it takes the same transactional path.
        Return UpdateDatabase(New List(Of String) From {strSQL})
    End Function

    Public Function UpdateDatabase(ByVal lstSQL As List(Of String)) As Boolean
        Try
            Using Connection As New OleDbConnection(PROVIDER)
                Connection.Open()
                ' One transaction covers the whole list, so either every statement takes effect or
                ' none does.
                Dim Transaction As OleDbTransaction = Connection.BeginTransaction()
                Try
                    For Each strSQL As String In lstSQL
                        ' Empty strings are skipped, so callers may pass placeholder entries
                        ' without breaking the batch.
                        If strSQL = "" Then Continue For
                        Using Command As New OleDbCommand(strSQL, Connection, Transaction)
                            Command.ExecuteNonQuery()
                        End Using
                    Next
                    ' Commit runs only after every statement succeeds. Any exception rolls all of
                    ' them back and is rethrown to the outer Catch, which logs it and returns
                    ' False.
                    Transaction.Commit()
                Catch
                    Transaction.Rollback()
                    Throw
                End Try
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("UpdateDatabase: " & ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' INSERT を実行し、同じ接続で SELECT @@IDENTITY の値を返す。
    ''' </summary>
    Public Function InsertAndGetIdentity(ByVal strSQL As String) As Integer
        ' The identity is read on the same open connection as the INSERT, because with Jet
        ' @@IDENTITY is tracked per connection.
        Using Connection As New OleDbConnection(PROVIDER)
            Connection.Open()
            Using Command As New OleDbCommand(strSQL, Connection)
                Command.ExecuteNonQuery()
            End Using
            Using Command As New OleDbCommand("SELECT @@IDENTITY", Connection)
                Return CInt(Command.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Excel ファイル（strPath）に CREATE TABLE / INSERT を実行する。失敗したら False（メッセージは呼び出し元）。
    ''' </summary>
    Public Function FileExport(ByVal lstSQL As List(Of String), ByVal strPath As String) As Boolean
        Try
            ' With HDR=YES the Jet Excel driver treats a sheet's first row as column names. CREATE
            ' TABLE adds a sheet and INSERT adds rows to it.
            Using Connection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strPath & ";Extended Properties=""Excel 8.0;HDR=YES""")
                Connection.Open()
                ' There is no transaction, so statements that succeeded before a failure remain in
                ' the file.
                For Each strSQL As String In lstSQL
                    Using Command As New OleDbCommand(strSQL, Connection)
                        Command.ExecuteNonQuery()
                    End Using
                Next
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("FileExport: " & ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' CSV を書き出す（dlgImport が読むのと同じ Encoding.Default）。
    ''' </summary>
    Public Sub CsvExport(ByVal strText As String, ByVal strPath As String)
        ' Encoding.Default is the system ANSI code page, and an existing file at strPath is
        ' overwritten.
        File.WriteAllText(strPath, strText, System.Text.Encoding.Default)
    End Sub

    ''' <summary>
    ''' 値を "?" パラメータで渡して先頭行の先頭列を返す（行がなければ Nothing）。
    ''' </summary>
    Private Function GetValueWithParameters(ByVal strProvider As String, ByVal strSQL As String, ByVal ParamArray Values() As Object) As Object
        Using Connection As New OleDbConnection(strProvider)
            Connection.Open()
            Using Command As New OleDbCommand(strSQL, Connection)
                ' OleDb binds "?" parameters by position, so Values must follow the order of the
                ' marks in strSQL.
                For Each Value As Object In Values
                    Command.Parameters.AddWithValue("?", Value)
                Next
                ' ExecuteScalar returns Nothing when no row comes back and DBNull.Value when the
                ' first column is NULL.
                Return Command.ExecuteScalar()
            End Using
        End Using
    End Function

#End Region

#Region "バックアップ"

    ''' <summary>
    ''' 開いている大会ファイルを BK\大会名_日時.dat にコピーする。
    ''' </summary>
    ''' <param name="AlwaysFlag">False のときは大会の設定（バックアップ）がオンのときだけ作る</param>
    ''' <returns>作ったファイル名。作らなかったときは ""、失敗したときは "Error"</returns>
    Public Function CreateBackup(ByVal AlwaysFlag As Boolean) As String
        Try
            ' With no open file, or a file that has gone missing, there is nothing to copy; this
            ' returns "" rather than "Error".
            If strFilePath = "" OrElse Not File.Exists(strFilePath) Then Return ""

            If Not AlwaysFlag Then
                ' 大会の切り替え中は PROVIDER が別のファイルを指すので、設定はバックアップするファイルから読む
                Dim objBackup As Object = GetValueWithParameters("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:database Password=YOUR_DB_PASSWORD;Data Source=" & strFilePath, "SELECT バックアップ FROM 設定マスタ")
                ' A missing settings row, a NULL or a False value all mean no backup, and "" is
                ' returned.
                If objBackup Is Nothing OrElse objBackup Is DBNull.Value OrElse Not CBool(objBackup) Then Return ""
            End If

            ' BK always sits under DATABASE_PATH, wherever the competition file itself is.
            If Not Directory.Exists(DATABASE_PATH & "\BK") Then Directory.CreateDirectory(DATABASE_PATH & "\BK")

            ' The yyyyMMddHHmmss stamp makes backup names sort in time order. Two backups in the
            ' same second share a name, and since Copy is called with overwrite True the later one
            ' replaces the earlier.
            Dim strFileName As String = strFileCompName & "_" & Now.ToString("yyyyMMddHHmmss") & ".dat"
            File.Copy(strFilePath, DATABASE_PATH & "\BK\" & strFileName, True)

            Return strFileName
        Catch ex As Exception
            Console.Error.WriteLine("CreateBackup: " & ex.Message)
            ' Any exception, from the settings read, the directory or the copy, is logged and
            ' returned as "Error", so callers can tell failure apart from "nothing made".
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' 現在の状態をバックアップしてから、選んだバックアップファイルを開いている大会ファイルに上書きする。
    ''' </summary>
    Public Function RestoreBackup(ByVal strFileName As String) As Boolean
        If strFilePath = "" Then Return False

        ' A forced backup is taken first so the current state can be recovered. Only "Error" stops
        ' the restore; "" (file not found) lets it go on.
        If CreateBackup(True) = "Error" Then
            MessageBox.Show("現在の状態をバックアップできなかったため、復元を中止しました。", "復元", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Try
            ' The selected backup overwrites the open competition file in place.
            File.Copy(strFileName, strFilePath, True)
        Catch ex As Exception
            MessageBox.Show("復元に失敗しました。" & vbCrLf & ex.Message, "復元", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True
    End Function

#End Region

#Region "値の変換・チェック"

    ''' <summary>
    ''' 表示値をデータベースの値にする。タイムは "1:05.32" → "105.32"（空は ""、読み取れないときは Nothing：= "" は真）。
    ''' </summary>
    Public Function GetDatabaseValue(ByVal Value As Object, ByVal ColumnName As String, ByVal TimeFlag As Boolean) As String
        ' Invariant conversion keeps culture-specific decimal separators out before trimming.
        Dim strValue As String = Convert.ToString(Value, CultureInfo.InvariantCulture).Trim

        ' Non-time columns pass through unchanged, and ColumnName is not used here.
        If Not TimeFlag Then Return strValue

        Dim decTime As Decimal
        If strValue = "" Then Return ""
        ' Nothing marks unreadable input. Because Nothing = "" is True in VB, callers must test
        ' with IsNot Nothing, as CheckError does.
        If Not ParseTime(strValue, decTime) Then Return Nothing

        ' Example: "1:05.32" becomes 1*100 + 5.32 = 105.32 in ParseTime and is returned as
        ' "105.32".
        Return decTime.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' データベースのタイムを表示値にする。"105.32" → "1:05.32"、"5.32" → "0:05.32"（画面の書式 "#,#0,00.00" と同じ）。
    ''' </summary>
    Public Function GetViewValue(ByVal Value As String) As String
        Dim decTime As Decimal
        ' Text that is not a plain decimal, such as "" or an already formatted "1:05.32", is
        ' returned unchanged.
        If Not Decimal.TryParse(Value, NumberStyles.AllowDecimalPoint Or NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, decTime) Then Return Value

        ' A cloned invariant format is set to group two digits at a time with ":" as the
        ' separator, which turns the packed number back into h:mm:ss.
        Dim nfiTime As NumberFormatInfo = CType(CultureInfo.InvariantCulture.NumberFormat.Clone(), NumberFormatInfo)
        nfiTime.NumberGroupSizes = New Integer() {2}
        nfiTime.NumberGroupSeparator = ":"

        ' The three integer zero placeholders force at least "0:ss". For example, 5.32 gives
        ' "0:05.32" and 10532.5 gives "1:05:32.50".
        Return decTime.ToString("#,#0,00.00", nfiTime)
    End Function

    ''' <summary>
    ''' GetDatabaseValue で変換した値を検査する。問題なければ ""、あれば表示するメッセージ。
    ''' </summary>
    Public Function CheckError(ByVal ColumnName As String, ByVal Value As String, ByVal TimeFlag As Boolean) As String
        If TimeFlag Then
            ' 読み取れなかったタイム（Nothing）は下の TryParse で弾く
            If Value IsNot Nothing AndAlso Value = "" Then Return ""

            Dim decTime As Decimal
            ' AllowDecimalPoint rejects signs, spaces and ":", so Nothing or any leftover text
            ' fails here.
            If Not Decimal.TryParse(Value, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, decTime) Then
                Return "タイムは 1:05.32 のように入力してください。"
            End If
            ' 秒（下2桁）と、1時間以上のときの分は 60 未満
            If decTime Mod 100 >= 60 OrElse (decTime >= 10000 AndAlso Decimal.Truncate(decTime / 100) Mod 100 >= 60) Then
                Return "タイムの秒・分は 60 未満で入力してください。（例：1:05.32）"
            End If

            Return ""
        End If

        Select Case ColumnName
            ' The birth date cannot be empty, because "" fails IsDate, whereas 日付 accepts "".
            Case "生年月日"
                ' 年齢・学年・クラスをここから求めるので必須
                If Not IsDate(Value) Then Return "生年月日は 2010/04/01 のように入力してください。"
            Case "日付"
                If Value <> "" AndAlso Not IsDate(Value) Then Return "日付は 2020/06/10 のように入力してください。"
            Case "距離"
                Dim decDistance As Decimal
                ' Distance must be a positive decimal, so zero, signs and empty text are all
                ' rejected.
                If Not Decimal.TryParse(Value, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, decDistance) OrElse decDistance <= 0 Then
                    Return "距離は数値で入力してください。"
                End If
            Case "得点"
                ' Invariant integer parsing rejects a decimal score such as "1.5".
                If Not IsInteger(Value) Then Return "得点は数値で入力してください。"
        End Select

        ' Columns not listed above have no check.
        Return ""
    End Function

    Public Function IsInteger(ByVal Value As Object) As Boolean
        Dim intValue As Integer
        ' NumberStyles.Integer allows surrounding white space and a leading sign; values outside
        ' the Int32 range fail.
        Return Integer.TryParse(Convert.ToString(Value, CultureInfo.InvariantCulture), NumberStyles.Integer, CultureInfo.InvariantCulture, intValue)
    End Function

    ''' <summary>
    ''' CSV の項目に "、, 、改行が含まれるときは " で囲む（中の " は "" にする）。
    ''' </summary>
    Public Function EncloseDoubleQuotesIfNeed(ByVal Value As String) As String
        ' A quote, comma, CR or LF forces quoting; for example, a"b,c becomes "a""b,c".
        If Value.Contains("""") OrElse Value.Contains(",") OrElse Value.Contains(vbCr) OrElse Value.Contains(vbLf) Then
            Return """" & Value.Replace("""", """""") & """"
        End If

        Return Value
    End Function

    ''' <summary>
    ''' "1:05.32"、"105.32"、"1:05:32.00" をまとめた数値（1:05.32 → 105.32）にする。
    ''' </summary>
    Private Function ParseTime(ByVal strTime As String, ByRef decTime As Decimal) As Boolean
        ' Each ":" group shifts the running value two digits left before it is added: "1:05:32.00"
        ' gives ((0*100+1)*100+5)*100+32.00 = 10532.00.
        Dim strParts As String() = strTime.Split(":"c)

        decTime = 0
        For i As Integer = 0 To strParts.Length - 1
            Dim decPart As Decimal
            ' 時・分は整数、最後（秒）だけ小数を許す
            Dim Style As NumberStyles = If(i = strParts.Length - 1, NumberStyles.AllowDecimalPoint, NumberStyles.None)
            ' NumberStyles.None also rejects spaces, signs and empty groups, so " 1:05", "-1:05"
            ' and "1:" fail. Group values are not range-checked here; CheckError does that.
            If Not Decimal.TryParse(strParts(i), Style, CultureInfo.InvariantCulture, decPart) Then Return False
            decTime = decTime * 100 + decPart
        Next

        Return True
    End Function

    'まとめた数値（105.32）→ 秒（65.32）
    Private Function ToSeconds(ByVal decTime As Decimal) As Decimal
        ' Splits the packed value into its groups. 105.32 gives decRest 1 and (0*60+1)*60+5.32 =
        ' 65.32; 10532 gives decRest 105 and (1*60+5)*60+32 = 3932.
        Dim decRest As Decimal = Decimal.Truncate(decTime / 100)
        Return (Decimal.Truncate(decRest / 100) * 60 + decRest Mod 100) * 60 + decTime Mod 100
    End Function

    '秒（65.32）→ まとめた数値（105.32）
    Private Function ToTime(ByVal decSeconds As Decimal) As Decimal
        ' Negative input is handled by symmetry so a negative difference keeps its sign: -65.32
        ' seconds gives -105.32.
        If decSeconds < 0 Then Return -ToTime(-decSeconds)
        Dim decMinutes As Decimal = Decimal.Truncate(decSeconds / 60)
        ' Example: 3932.5 seconds is 65 minutes, giving (1*100+5)*100+32.5 = 10532.5, that is
        ' 1:05:32.50.
        Return (Decimal.Truncate(decMinutes / 60) * 100 + decMinutes Mod 60) * 100 + (decSeconds - decMinutes * 60)
    End Function

#End Region

#Region "年齢・学年・クラス・資格級"

    ''' <summary>
    ''' 基準日の満年齢。
    ''' </summary>
    Public Function GetAge(ByVal Birthday As Date, ByVal BaseDate As Date) As Integer
        Dim intAge As Integer = BaseDate.Year - Birthday.Year
        ' One year is taken off when the birthday has not yet come in BaseDate's year. A 29
        ' February birthday counts as reached from 1 March in non-leap years.
        If BaseDate.Month < Birthday.Month OrElse (BaseDate.Month = Birthday.Month AndAlso BaseDate.Day < Birthday.Day) Then intAge -= 1
        Return intAge
    End Function

    ''' <summary>
    ''' 基準日の学年ID（小学1年 = 1 … 中学1年 = 7 … 高校3年 = 12）。学年マスタにないときは DBNull。
    ''' </summary>
    Public Function GetGrade(ByVal Birthday As Date, ByVal BaseDate As Date) As Object
        ' 学年は4月1日に始まり、その日の満年齢が6歳なら小学1年（4月2日生まれ～翌年4月1日生まれが同じ学年）
        Dim intSchoolYear As Integer = If(BaseDate.Month >= 4, BaseDate.Year, BaseDate.Year - 1)
        ' The school year starts on 1 April of intSchoolYear, and the age on that day minus 5 is
        ' the grade ID: age 6 gives 1, age 12 gives 7. Someone born on 1 April is already a year
        ' older on that day, so they fall into the earlier group.
        Dim intGrade As Integer = GetAge(Birthday, New Date(intSchoolYear, 4, 1)) - 5

        ' The ID counts only if 学年マスタ has it, so ages outside the defined grades give DBNull.
        Dim objGrade As Object = GetValueWithParameters(PROVIDER, "SELECT 学年ID FROM 学年マスタ WHERE 学年ID = ?", intGrade)
        If objGrade Is Nothing Then Return DBNull.Value

        Return objGrade
    End Function

    ''' <summary>
    ''' 個人のクラスID。クラス基準（"12歳" または学年名）が年齢か学年に一致するクラス。なければ DBNull。
    ''' </summary>
    ''' <param name="GradeID">"" のときは生年月日から求める。Nothing / DBNull は学年なし</param>
    Public Function GetClass(ByVal Birthday As Object, ByVal BaseDate As Date, ByVal GradeID As Object) As Object
        ' A birthday that is not a date, such as DBNull, "" or other text, gives no class.
        If Not IsDate(Birthday) Then Return DBNull.Value

        Dim intAge As Integer = GetAge(CDate(Birthday), BaseDate)

        ' Only an empty string makes the grade be computed. DBNull or Nothing means no grade, and
        ' any other value is taken as a grade ID.
        If TypeOf GradeID Is String AndAlso CStr(GradeID) = "" Then GradeID = GetGrade(CDate(Birthday), BaseDate)
        Dim strGrade As String = ""
        If GradeID IsNot Nothing AndAlso GradeID IsNot DBNull.Value Then
            ' The grade name, not its ID, is compared with クラス基準. Without a grade, strGrade stays
            ' "" as the second parameter.
            strGrade = Convert.ToString(GetValueWithParameters(PROVIDER, "SELECT 学年 FROM 学年マスタ WHERE 学年ID = ?", GradeID))
        End If

        ' An age criterion such as "12歳" or the grade name may match. Among individual classes (団体
        ' = FALSE), the row with the lowest クラス基準ID wins, because ExecuteScalar takes the first
        ' row.
        Dim strSQL As String = "SELECT C.クラスID FROM ((クラスDB C INNER JOIN クラス基準DB B ON B.クラス基準ID = C.クラス基準ID) "
        strSQL &= "INNER JOIN クラスマスタ M ON M.クラスID = C.クラスID) WHERE M.団体 = FALSE AND (B.クラス基準 = ? OR B.クラス基準 = ?) ORDER BY C.クラス基準ID"
        Dim objClass As Object = GetValueWithParameters(PROVIDER, strSQL, intAge.ToString(CultureInfo.InvariantCulture) & "歳", strGrade)
        If objClass Is Nothing Then Return DBNull.Value

        Return objClass
    End Function

    ''' <summary>
    ''' 記録の資格級。ModuleExe.ExeCopyEntryTime と同じ規則：資格級DBの年齢のうち年齢以下で最大のもの
    ''' （最小の年齢に満たないときは最小の年齢）で、基準を満たす最大の資格級。なければ DBNull。
    ''' </summary>
    Public Function GetLevel(ByVal Age As Integer, ByVal SexID As Integer, ByVal StyleID As Integer, ByVal Record As Object) As Object
        ' No record (Nothing, DBNull or "") means no level.
        If Record Is Nothing OrElse Record Is DBNull.Value OrElse Record.ToString = "" Then Return DBNull.Value

        ' Picks the age band as the largest 資格級DB age not above Age; with bands 10 and 12, Age 11
        ' uses 10.
        Dim objAge As Object = GetValueWithParameters(PROVIDER, "SELECT MAX(年齢) FROM 資格級DB WHERE 年齢 <= ?", Age)
        ' Someone younger than every band falls back to the smallest age, so Age 8 uses band 10.
        If objAge Is Nothing OrElse objAge Is DBNull.Value Then objAge = GetValueWithParameters(PROVIDER, "SELECT MIN(年齢) FROM 資格級DB")
        ' An empty 資格級DB gives no level.
        If objAge Is Nothing OrElse objAge Is DBNull.Value Then Return DBNull.Value

        ' A level qualifies when its 基準 is at least the record, and the highest such 資格級 is taken.
        ' MAX over no rows returns NULL, which comes back as DBNull.
        Dim objLevel As Object = GetValueWithParameters(PROVIDER, "SELECT MAX(資格級) FROM 資格級DB WHERE 種目ID = ? AND 性別ID = ? AND 年齢 = ? AND 基準 >= ?",
                                                        StyleID, SexID, objAge, CDbl(Convert.ToDecimal(Record, CultureInfo.InvariantCulture)))
        If objLevel Is Nothing Then Return DBNull.Value

        Return objLevel
    End Function

    ''' <summary>
    ''' ラップタイム列に、その行の記録と一つ前の行（距離順）の記録の差を入れる。最初の行は記録そのもの。
    ''' </summary>
    Public Sub SetLapTime(ByVal dgv As DataGridView)
        ' Starting from 0 makes the first row's lap equal to its own record.
        Dim objBefore As Object = 0D

        ' Rows are taken in the grid's current order, so laps follow distance order only if the
        ' grid is sorted that way.
        For Each dgvRow As DataGridViewRow In dgv.Rows
            If dgvRow.IsNewRow Then Continue For

            Dim row As DataRow = CType(dgvRow.DataBoundItem, DataRowView).Row
            Dim objLap As Object = DBNull.Value
            ' A row without a record gets a DBNull lap. objBefore then becomes DBNull, so the next
            ' row's lap is DBNull as well.
            If row("記録") IsNot DBNull.Value AndAlso objBefore IsNot DBNull.Value Then
                ' Records are packed h:mm:ss numbers, so both are converted to seconds before
                ' subtracting. With 45.50 followed by 120.30 (1:20.30), 80.30 - 45.50 = 34.80
                ' seconds, stored as 34.80; plain subtraction would give 74.80.
                objLap = CSng(ToTime(ToSeconds(CDec(row("記録"))) - ToSeconds(CDec(objBefore))))
            End If
            objBefore = row("記録")

            ' 表示だけの列なので、変更のない行は変更なしのままにする（RowValidated で書き戻さない）
            Dim boolUnchanged As Boolean = row.RowState = DataRowState.Unchanged AndAlso Not row.HasVersion(DataRowVersion.Proposed)
            ' A row with a Proposed version is in the middle of a grid edit. Such rows, like rows
            ' already changed, keep their state, so their edits are still written back.
            row("ラップタイム") = objLap
            If boolUnchanged Then row.AcceptChanges()
        Next
    End Sub

    ''' <summary>
    ''' 大会記録画面のデータ（大会記録と、それを破った記録）。
    ''' </summary>
    Public Function GetRecordTable() As DataTable
        ' Runs the SQL from GetSQL_RecordView against the current PROVIDER.
        Return GetTableFromSQL(GetSQL_RecordView())
    End Function

#End Region

#Region "画面"

    ''' <summary>
    ''' 子孫のコントロールから名前で探す。ないときは Nothing。
    ''' </summary>
    Public Function FindControl(ByVal Parent As Control, ByVal Name As String) As Control
        ' The search is depth-first: a control's descendants are searched before its later
        ' siblings, and the first match in that order is returned when names repeat.
        For Each ctl As Control In Parent.Controls
            If ctl.Name = Name Then Return ctl
            Dim ctlFound As Control = FindControl(ctl, Name)
            If ctlFound IsNot Nothing Then Return ctlFound
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' フォームのボタンにツールチップを付ける。文字列はリソース ToolTip_ボタン名（"btn" を除く）、
    ''' btnMenu05 は ToolTip_Menu5。リソースのないボタンには付けない。
    ''' </summary>
    Public Sub SetToolTipMenu(ByVal frm As Form)
        ' One ToolTip instance serves every matching button under frm.
        Dim tt As New ToolTip

        ' The tip appears after 300 ms and hides after 20 s. ShowAlways shows tips even while the
        ' form is inactive.
        tt.InitialDelay = 300
        tt.ReshowDelay = 300
        tt.AutoPopDelay = 20000
        tt.ShowAlways = True

        SetToolTipButton(tt, frm)
    End Sub

    Private Sub SetToolTipButton(ByVal tt As ToolTip, ByVal Parent As Control)
        For Each ctl As Control In Parent.Controls
            ' Only Buttons whose names start with "btn" get tips, but every control is still
            ' searched for nested buttons.
            If TypeOf ctl Is Button AndAlso ctl.Name.StartsWith("btn") Then
                Dim strName As String = ctl.Name.Substring(3)
                ' Leading zeros in menu numbers are dropped, so btnMenu05 maps to ToolTip_Menu5. A
                ' non-numeric suffix is kept as it is.
                If strName.StartsWith("Menu") AndAlso IsInteger(strName.Substring(4)) Then strName = "Menu" & CInt(strName.Substring(4)).ToString
                ' GetString returns Nothing for a missing key, which leaves that button without a
                ' tip.
                Dim strTip As String = My.Resources.ResourceManager.GetString("ToolTip_" & strName)
                If strTip IsNot Nothing Then tt.SetToolTip(ctl, strTip)
            End If
            SetToolTipButton(tt, ctl)
        Next
    End Sub

    ''' <summary>
    ''' ヒント（実行フォルダの Hint.txt、1行に1つ）から一つを選んで表示する。
    ''' </summary>
    Public Sub GetHint()
        Dim strPath As String = My.Application.Info.DirectoryPath & "\Hint.txt"
        If Not File.Exists(strPath) Then Exit Sub

        Dim lstHint As New List(Of String)
        ' Lines are trimmed and blank ones skipped, so the number shown is the position among
        ' non-empty lines, counting from 1.
        For Each strLine As String In File.ReadAllLines(strPath, System.Text.Encoding.UTF8)
            If strLine.Trim <> "" Then lstHint.Add(strLine.Trim)
        Next
        If lstHint.Count = 0 Then Exit Sub

        ' Random.Next(n) returns 0 to n-1, and the dialog gets the 1-based number together with
        ' the text.
        Dim intNo As Integer = New Random().Next(lstHint.Count)
        Dim dlg As New dlgHint((intNo + 1).ToString, lstHint(intNo))
        dlg.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' ヘルプ（実行フォルダの Help.txt）を表示する。
    ''' </summary>
    Public Sub LoadHelp()
        Try
            ' A missing or unreadable Help.txt ends up in the Catch and shows an error instead.
            MessageBox.Show(File.ReadAllText(My.Application.Info.DirectoryPath & "\Help.txt"), "ヘルプ", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("ヘルプを表示できませんでした。" & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "ダウンロード・ライセンス"

    ''' <summary>
    ''' 新しいバージョンの確認。設定 DownloadURL の Version.txt が今のバージョンより新しければ、
    ''' 確認のうえ Swimmy.exe をデスクトップに保存する。応答がなければ何もしない。
    ''' </summary>
    Public Sub CheckDownloadExe(ByVal frm As Form)
        ' DownloadText returns "" on any failure, and Version.TryParse rejects "", so without a
        ' connection the check ends silently.
        Dim strVersion As String = DownloadText(My.Settings.DownloadURL & "Version.txt").Trim
        Dim verNew As Version = Nothing
        ' Only a strictly newer version is offered; an equal or older one stops here.
        If Not Version.TryParse(strVersion, verNew) OrElse verNew <= My.Application.Info.Version Then Exit Sub

        If MessageBox.Show(frm, "新しいバージョン（" & strVersion & "）が公開されています。" & vbCrLf & "ダウンロードしますか？", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub

        ' The file is saved to the desktop with the version in its name, so it does not replace
        ' the running executable.
        Dim strFile As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & Application.ProductName & "_" & strVersion & ".exe"
        Try
            Using Client As New WebClient
                Client.DownloadFile(My.Settings.DownloadURL & Application.ProductName & ".exe", strFile)
            End Using
            MessageBox.Show(frm, "デスクトップに保存しました。" & vbCrLf & strFile, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(frm, "ダウンロードに失敗しました。" & vbCrLf & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' 資格級の確認。設定 DownloadURL の Rank年.csv（種目ID,性別ID,年齢,資格級,基準,クラス）のうち、
    ''' 大会の使う資格級（クラス "-" かどうか）の行が資格級DBと違えば、確認のうえ入れ替える。
    ''' 応答がなければ何もしない。
    ''' </summary>
    Public Sub CheckDownloadRank(ByVal intYear As Integer)
        Dim strText As String = DownloadText(My.Settings.DownloadURL & "Rank" & intYear.ToString(CultureInfo.InvariantCulture) & ".csv")
        If strText = "" Then Exit Sub

        ' boolSecond is True when any 資格級DB row has クラス '-'. Only rows of that same kind are
        ' compared and replaced, and rows of the other kind are left alone.
        Dim boolSecond As Boolean = CInt(GetValuefromSQL("SELECT COUNT(*) FROM 資格級DB WHERE クラス = '-'")) <> 0

        Dim lstNew As New List(Of String())
        For Each strLine As String In strText.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim strItems As String() = strLine.Split(","c)
            Dim decValue As Decimal
            ' Lines with fewer than six fields, or with a non-numeric value among the first five
            ' (a header line, for example), are skipped.
            If strItems.Length < 6 OrElse Not strItems.Take(5).All(Function(s) Decimal.TryParse(s, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, decValue)) Then Continue For
            ' The sixth field sets the kind: '-' rows are kept only when boolSecond is True, and
            ' all other rows only when it is False.
            If (strItems(5).Trim = "-") = boolSecond Then lstNew.Add(strItems)
        Next
        If lstNew.Count = 0 Then Exit Sub

        ' 今の資格級と同じなら何もしない
        Dim lstKeyNew As New List(Of String)
        For Each strItems As String() In lstNew
            ' Each number is normalised to two decimals so that text and database values compare
            ' equal; for example, 1,2,10,3,32.5 becomes "1.00,2.00,10.00,3.00,32.50".
            lstKeyNew.Add(String.Join(",", strItems.Take(5).Select(Function(s) Decimal.Parse(s, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture).ToString("0.00", CultureInfo.InvariantCulture))))
        Next
        Dim lstKeyNow As New List(Of String)
        For Each row As DataRow In GetTableFromSQL("SELECT 種目ID, 性別ID, 年齢, 資格級, 基準, クラス FROM 資格級DB").Rows
            If (row("クラス").ToString = "-") <> boolSecond Then Continue For
            ' The database side uses the same kind filter and formatting. クラス itself is not part
            ' of the key.
            lstKeyNow.Add(String.Join(",", New Object() {row("種目ID"), row("性別ID"), row("年齢"), row("資格級"), row("基準")}.Select(Function(o) Convert.ToDecimal(o, CultureInfo.InvariantCulture).ToString("0.00", CultureInfo.InvariantCulture))))
        Next
        ' Sorting both lists makes the comparison independent of row order, while duplicates still
        ' count.
        lstKeyNew.Sort()
        lstKeyNow.Sort()
        If lstKeyNew.SequenceEqual(lstKeyNow) Then Exit Sub

        If MessageBox.Show(intYear.ToString & "年の資格級が公開されています。" & vbCrLf & "大会の資格級を更新しますか？", "資格級", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub

        Try
            Using Connection As New OleDbConnection(PROVIDER)
                Connection.Open()
                Dim Transaction As OleDbTransaction = Connection.BeginTransaction()
                Try
                    ' Only rows of the current kind are deleted. The IS NULL test keeps NULL クラス
                    ' rows in the non-'-' group, because クラス <> '-' alone is not true for NULL.
                    Using Command As New OleDbCommand("DELETE FROM 資格級DB WHERE " & If(boolSecond, "クラス = '-'", "クラス IS NULL OR クラス <> '-'"), Connection, Transaction)
                        Command.ExecuteNonQuery()
                    End Using
                    For Each strItems As String() In lstNew
                        Using Command As New OleDbCommand("INSERT INTO 資格級DB (種目ID, 性別ID, 年齢, 資格級, 基準, クラス) VALUES (?, ?, ?, ?, ?, ?)", Connection, Transaction)
                            ' The first four fields are bound as integers. A value with a fraction
                            ' there makes Integer.Parse throw, which rolls back the delete
                            ' together with all inserts.
                            For i As Integer = 0 To 3
                                Command.Parameters.AddWithValue("?", Integer.Parse(strItems(i), CultureInfo.InvariantCulture))
                            Next
                            ' 基準 is bound as Double, and an empty クラス is stored as NULL.
                            Command.Parameters.AddWithValue("?", Double.Parse(strItems(4), CultureInfo.InvariantCulture))
                            Command.Parameters.AddWithValue("?", If(strItems(5).Trim = "", CObj(DBNull.Value), strItems(5).Trim))
                            Command.ExecuteNonQuery()
                        End Using
                    Next
                    Transaction.Commit()
                Catch
                    ' Rollback restores the deleted rows, and the rethrow reaches the outer Catch,
                    ' which shows the message.
                    Transaction.Rollback()
                    Throw
                End Try
            End Using
        Catch ex As Exception
            MessageBox.Show("資格級を更新できませんでした。" & vbCrLf & ex.Message, "資格級", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' ライセンスキーのない大会を開いたとき、大会当日以降なら登録を促す（ライセンスの判定はしない）。
    ''' </summary>
    Public Sub CheckPayment(ByVal RaceDate As Date, ByVal RaceName As String)
        ' A race date later than today returns silently; only races on or before today show the
        ' prompt.
        If RaceDate > Today Then Exit Sub

        MessageBox.Show("大会「" & RaceName & "」のライセンスキーが登録されていません。" & vbCrLf &
                        "印刷やエクスポートを行うには、ライセンスキーを登録してください。", "ライセンスキー", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    'URL の文字列を取得する。応答がなければ ""
    Private Function DownloadText(ByVal strUrl As String) As String
        Try
            Dim Request As HttpWebRequest = CType(WebRequest.Create(strUrl), HttpWebRequest)
            ' A 5000 ms timeout applies. Any exception, including a timeout or an HTTP error
            ' status, makes the function return "".
            Request.Timeout = 5000
            Using Response As WebResponse = Request.GetResponse()
                ' The body is decoded as UTF-8 whatever charset the response declares.
                Using Reader As New StreamReader(Response.GetResponseStream(), System.Text.Encoding.UTF8)
                    Return Reader.ReadToEnd()
                End Using
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

End Module
