''' <summary>
''' Resets every record's 記録 to its entry and clears 資格級, then gives each record the highest 資格級
''' whose 基準 is at or above its entry for that event type, athlete sex and age bracket.
''' </summary>
Module ModuleExe
    Public Sub ExeCopyEntryTime()
        Dim intAgeMin As String = CStr(GetValuefromSQL("SELECT MIN(年齢) FROM 資格級DB"))

        Dim strSQL As String = "SELECT 記録ID, MAX(資格級) AS 資格級 FROM ("
        ' An athlete's age bracket is the largest 年齢 in 資格級DB not above their age, or 0 when there
        ' is none, and is then raised to the minimum: with brackets 10 and 12, age 8 maps to 10.
        strSQL = strSQL &
            "SELECT R.記録ID, L.資格級 FROM (((記録DB R " &
            "INNER JOIN 競技DB E ON E.競技ID = R.競技ID) " &
            "INNER JOIN (SELECT 選手ID, 性別ID, IIF(ISNULL(年齢), 0, 年齢) AS 年齢 FROM (SELECT S.選手ID, S.性別ID, MAX(L.年齢) AS 年齢 FROM 選手マスタ S LEFT JOIN (SELECT DISTINCT 年齢 FROM 資格級DB) L ON L.年齢 <= S.年齢 GROUP BY S.選手ID, S.性別ID) S) S ON S.選手ID = R.選手ID) " &
            "INNER JOIN 資格級DB L ON L.種目ID = E.種目ID AND L.性別ID = S.性別ID AND L.年齢 = IIF(S.年齢 < " & intAgeMin & ", " & intAgeMin & ", S.年齢) AND L.基準 >= R.エントリー) "
        strSQL = strSQL & ") S GROUP BY 記録ID"

        Dim Table As DataTable = GetTableFromSQL(strSQL)

        Dim lstSQL As New List(Of String)
        lstSQL.Add("UPDATE 記録DB SET 記録 = エントリー, 資格級 = NULL")

        For Each row As DataRow In Table.Rows
            Dim insQualify As String = "NULL"
            If Not row("資格級") Is DBNull.Value Then insQualify = row("資格級").ToString
            strSQL = "UPDATE 記録DB SET 資格級 = " & insQualify & " WHERE 記録ID = " & row("記録ID")
            lstSQL.Add(strSQL)
        Next

        UpdateDatabase(lstSQL)
    End Sub
End Module
