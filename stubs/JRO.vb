' Stand-in for JRO (Microsoft Jet and Replication Objects, COM): JetEngine.CompactDatabase copies the
' source database compacted to the destination. The .mdb files here are SQLite files (see OleDb.vb),
' so the compaction is SQLite's VACUUM INTO.
Imports Mono.Data.Sqlite

Namespace Global.JRO

    Public Class JetEngine

        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String)
            Dim src = System.Data.OleDb.OleDbConnection.Prop(SourceConnection, "Data Source").Replace("\", "/")
            Dim dst = System.Data.OleDb.OleDbConnection.Prop(Destconnection, "Data Source").Replace("\", "/")
            If Not IO.File.Exists(src) Then Throw New IO.FileNotFoundException("Could not find file '" & src & "'.", src)
            Using cn As New SqliteConnection("Data Source=" & src & ";FailIfMissing=True")
                cn.Open()
                Using cmd As New SqliteCommand("VACUUM INTO '" & dst.Replace("'", "''") & "'", cn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

    End Class

End Namespace
