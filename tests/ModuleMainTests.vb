Imports System.Globalization
Imports System.Threading
Imports NPOI.HSSF.UserModel

''' <summary>
''' ModuleMain：タイムの変換と検査、年齢・学年・クラス・資格級、データベースの更新、バックアップ、書き出し
''' </summary>
Public Class ModuleMainTests

    <Fact>
    Public Sub TimeValues_ConvertBetweenScreenAndDatabase()
        ' 作業スレッドの書式に左右されない（小数点が "," の書式でも同じ）
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        ' The Try puts back the culture set above even when an assertion fails, so later tests on
        ' this thread keep their own format.
        Try
            ' Screen minutes and seconds become one number with the colon dropped: 1:05.32 is
            ' stored as 105.32, read as minute 1, second 05 and hundredths 32.
            Assert.Equal("105.32", GetDatabaseValue("1:05.32", "記録", True))
            ' Surrounding spaces are trimmed first, and hours add another two-digit group, so
            ' 1:02:03.45 becomes 10203.45.
            Assert.Equal("10203.45", GetDatabaseValue(" 1:02:03.45 ", "記録", True))
            ' A character that is not a digit makes the conversion give Nothing instead of a
            ' number.
            Assert.Null(GetDatabaseValue("1:0x.32", "記録", True))
            ' With the last argument False the column is not a time, and the value is only
            ' trimmed.
            Assert.Equal("山田", GetDatabaseValue(" 山田 ", "氏名", False))
            Assert.Equal("1:05.32", GetViewValue("105.32"))
            ' Short stored values are padded: 5.3 has no minute part, so it shows as 0:05.30 with
            ' two digits each for seconds and hundredths.
            Assert.Equal("0:05.30", GetViewValue("5.3"))
            Assert.Equal("1:02:03.45", GetViewValue("10203.45"))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub CheckError_AcceptsOnlyValidValues()
        ' A blank time is accepted, and so is a full hours, minutes and seconds value.
        Assert.Equal("", CheckError("記録", "", True))
        Assert.Equal("", CheckError("記録", "10203.45", True))
        Assert.NotEqual("", CheckError("記録", "165.32", True))       ' 65秒
        Assert.NotEqual("", CheckError("記録", "16005.00", True))     ' 1時間60分
        ' A birth date may not be blank, while a blank meet date passes; text that is not a date
        ' is refused.
        Assert.NotEqual("", CheckError("生年月日", "", False))
        Assert.Equal("", CheckError("日付", "", False))
        Assert.NotEqual("", CheckError("日付", "6月10日頃", False))
        Assert.NotEqual("", CheckError("距離", "0", False))
    End Sub

    <Fact>
    Public Sub TextThatIsNotATime_IsRefusedByCheckErrorAndReadsAsEmpty()
        ' 画面（CellValidating・貼り付け）は CheckError のメッセージで断る
        Assert.Equal("タイムは 1:05.32 のように入力してください。", CheckError("記録", GetDatabaseValue("abc", "記録", True), True))
        ' Whitespace alone converts to a value that CheckError treats as blank, so no message is
        ' given, unlike abc above.
        Assert.Equal("", CheckError("記録", GetDatabaseValue(" ", "記録", True), True))
        ' 選手の追加・取り込みは = "" で断る（今までどおり）
        Assert.True(GetDatabaseValue("abc", "エントリー", True) = "")
    End Sub

    <Fact>
    Public Sub CheckError_PointsMustBeANumber()
        ' 貼り付けは CheckError だけに聞く（ランキング画面で入力したときと同じメッセージ）
        Assert.Equal("得点は数値で入力してください。", CheckError("得点", "abc", False))
        Assert.Equal("", CheckError("得点", "5", False))
    End Sub

    <Fact>
    Public Sub AgeGradeClass_FollowBirthdayAndSchoolYear()
        ' GetClass below reads the classes of the seeded meet, so the seed must come first.
        DatabaseTests.SeedMeet()
        ' Age counts whole years: on the birthday it is 10, and one day earlier it is still 9.
        Assert.Equal(10, GetAge(#5/10/2013#, #5/10/2023#))
        Assert.Equal(9, GetAge(#5/10/2013#, #5/9/2023#))
        ' 学年は4月1日の満年齢から：4月1日生まれは前の学年
        Assert.Equal(6, GetGrade(#4/1/2013#, #6/9/2024#))
        Assert.Equal(5, GetGrade(#4/2/2013#, #6/9/2024#))
        ' A child too young for any grade gets DBNull rather than a number.
        Assert.Equal(DBNull.Value, GetGrade(#4/2/2020#, #6/9/2024#))
        ' クラスは クラス基準 "N歳"（10歳以下・11-12歳）、画面の書式の文字列でもよい
        Assert.Equal(1, GetClass(#5/10/2013#, #4/1/2024#, ""))
        ' The same rule applies to a date given as text: 11 on the base date gives class 2.
        Assert.Equal(2, GetClass("2012/08/01", #4/1/2024#, ""))
        ' At 23 no class fits, and DBNull is returned.
        Assert.Equal(DBNull.Value, GetClass(#5/10/2000#, #4/1/2024#, ""))
    End Sub

    <Fact>
    Public Sub GetLevel_UsesAgeBandAtOrBelowSwimmer()
        NewMeet()
        ' 大会は片方の資格級だけを使う（新規作成で他方を消す）。自由形50m 女子 10歳：1級 45、2級 40 ／ 12歳：1級 41、2級 36
        Assert.True(UpdateDatabase("DELETE FROM 資格級DB WHERE クラス = '-'"))
        ' Age 11 has no band of its own and uses the 10 band: 39.0 is under both 45 and 40, so the
        ' result is level 2, the faster one.
        Assert.Equal(2, GetLevel(11, 1, 2, 39.0))
        ' Age 8 is below the lowest band and falls back to the 10 band; the time may also come as
        ' text.
        Assert.Equal(2, GetLevel(8, 1, 2, "39.00"))
        ' At 12 the limits are 41 and 36: 39.0 beats only 41, so the result is level 1.
        Assert.Equal(1, GetLevel(12, 1, 2, 39.0))
        ' A time of 46.0 is slower than both limits, and a missing time also gives DBNull.
        Assert.Equal(DBNull.Value, GetLevel(10, 1, 2, 46.0))
        Assert.Equal(DBNull.Value, GetLevel(10, 1, 2, DBNull.Value))
    End Sub

    <Fact>
    Public Sub UpdateDatabase_RollsBackWholeListOnError()
        NewMeet()
        ' The second statement fails, so the first insert is undone with it and the count stays 0.
        Assert.False(UpdateDatabase(New List(Of String) From {"INSERT INTO 所属マスタ (所属) VALUES ('Aクラブ')", "INSERT INTO 所属 (所属) VALUES ('Bクラブ')"}))
        Assert.Equal(0, GetValuefromSQL("SELECT COUNT(*) FROM 所属マスタ"))
        ' An empty string in the list does not make the list fail, and an empty list counts as
        ' success.
        Assert.True(UpdateDatabase(New List(Of String) From {"", "INSERT INTO 所属マスタ (所属) VALUES ('Aクラブ')"}))
        Assert.True(UpdateDatabase(New List(Of String)))
        Assert.Equal(1, GetValuefromSQL("SELECT COUNT(*) FROM 所属マスタ"))
    End Sub

    <Fact>
    Public Sub InsertAndGetIdentity_ReturnsKeyOfCopiedRecord()
        DatabaseTests.SeedMeet()
        ' frmMain.ProgramAddMember.vb:214：前の記録をエントリーにして別の組・レーンへ
        Assert.Equal(6, InsertAndGetIdentity("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 記録, プログラムNO, 組, レーン) SELECT 選手ID, 1, 距離, 記録, NULL, 1, 2, 3 FROM 記録DB WHERE 記録ID = 1"))
        ' The key returned above finds the copy, whose entry time is record 1's 記録 from the seed.
        Assert.Equal(39.12, GetValuefromSQL("SELECT エントリー FROM 記録DB WHERE 記録ID = 6"))
    End Sub

    <Fact>
    Public Sub Backup_RestoreBringsBackSavedMeet()
        DatabaseTests.SeedMeet()
        ' Data.mdb のバックアップ設定はオン
        Dim strName As String = CreateBackup(False)
        ' Backup names start with the meet name followed by an underscore.
        Assert.StartsWith("試験大会_", strName)
        ' 同じ秒のバックアップは同じ名前になるので、復元の前に秒を進める
        Dim strSecond As String = Now.ToString("yyyyMMddHHmmss")
        WaitFor(Function() Now.ToString("yyyyMMddHHmmss") <> strSecond)
        Assert.True(UpdateDatabase("DELETE FROM 選手マスタ"))
        ' The restore reads the file under the BK folder that CreateBackup named.
        Assert.True(RestoreBackup(DATABASE_PATH & "\BK\" & strName))
        Assert.Equal(4, GetValuefromSQL("SELECT COUNT(*) FROM 選手マスタ"))
        ' Two files exist: the backup made above and one written during the restore, which needed
        ' the later second to get its own name.
        Assert.Equal(2, Directory.GetFiles(DATABASE_PATH & "\BK").Length)
        Assert.True(UpdateDatabase("UPDATE 設定マスタ SET バックアップ = FALSE"))
        ' With backup switched off in the settings, no file is made and no name is returned.
        Assert.Equal("", CreateBackup(False))
    End Sub

    <Fact>
    Public Sub FileExport_WritesWorkbookOrReportsFailure()
        NewMeet()
        Dim strPath As String = DATABASE_PATH & "\結果.xls"
        ' frmMain.ProgramExport.vb の形：シートごとに CREATE TABLE（列は String）、行ごとに INSERT
        Assert.True(FileExport(New List(Of String) From {
            "CREATE TABLE [1 自由形50m] ([レーン] String, [氏名] String, [記録] String)",
            "INSERT INTO [1 自由形50m] ([レーン], [氏名], [記録]) VALUES ('4', 'O''Brien, J', '0:39.12')",
            "CREATE TABLE [2 ﾘﾚｰ200m] ([レーン] String)"}, strPath))
        ' The result is read back with NPOI as an .xls workbook.
        Using fs As New FileStream(strPath, FileMode.Open)
            Dim book As New HSSFWorkbook(fs)
            ' Sheets follow the order of their CREATE TABLE statements, so the relay sheet comes
            ' second.
            Assert.Equal("2 ﾘﾚｰ200m", book.GetSheetName(1))
            Dim sheet = book.GetSheet("1 自由形50m")
            Assert.Equal({"レーン", "氏名", "記録"}, sheet.GetRow(0).Cells.Select(Function(c) c.StringCellValue))
            ' The doubled quote in the SQL literal arrives as one apostrophe, and the comma stays
            ' inside the cell.
            Assert.Equal({"4", "O'Brien, J", "0:39.12"}, sheet.GetRow(1).Cells.Select(Function(c) c.StringCellValue))
        End Using
        ' 作っていないシートへの INSERT は失敗（メッセージは呼び出し元）
        Assert.False(FileExport(New List(Of String) From {"INSERT INTO [団体] ([所属]) VALUES ('Aクラブ')"}, DATABASE_PATH & "\団体.xls"))
    End Sub

    <Fact>
    Public Sub CsvExport_WritesQuotedFieldsInDefaultEncoding()
        NewMeet()
        Dim strPath As String = DATABASE_PATH & "\申込.csv"
        ' The first field holds a comma and quotes, so it is wrapped and its quotes are doubled;
        ' Aクラブ needs neither and stays bare.
        CsvExport("氏名,所属" & vbNewLine & EncloseDoubleQuotesIfNeed("山田, ""花子""") & "," & EncloseDoubleQuotesIfNeed("Aクラブ") & vbNewLine, strPath)
        ' The file is read back with Encoding.Default, the encoding CsvExport is expected to
        ' write.
        Assert.Equal({"氏名,所属", """山田, """"花子"""""",Aクラブ"}, File.ReadAllLines(strPath, Text.Encoding.Default))
    End Sub

End Class
