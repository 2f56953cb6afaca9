' Stand-in for the COM library Microsoft Jet and Replication Objects (JRO): JetEngine.CompactDatabase,
' done by SQLite (VACUUM INTO) on the .mdb files of stubs/OleDb, which are SQLite database files.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.JRO

    Public Interface JetEngine
        Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
    End Interface

    Public Class JetEngineClass
        Implements JetEngine

        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String) Implements JetEngine.CompactDatabase
            ' Only Data Source is read here, and the provider and Engine Type are ignored, whereas
            ' JRO writes the copy in the format that Engine Type names.
            Dim src As String = DataSource(SourceConnection), dst As String = DataSource(Destconnection)
            If Not File.Exists(src) Then Throw New FileNotFoundException("Could not find file '" & src & "'.", src)
            If File.Exists(dst) Then Throw New IOException("Database already exists.")
            Using cn As New SqliteConnection("Data Source=" & src)
                cn.Open()
                Using cmd As SqliteCommand = cn.CreateCommand()
                    cmd.CommandText = "VACUUM INTO '" & dst.Replace("'", "''") & "'"
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        Private Shared Function DataSource(ByVal connection As String) As String
            For Each part As String In connection.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso String.Equals(kv(0).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return kv(1).Trim().Trim(""""c).Replace("\"c, "/"c)
                End If
            Next
            Throw New ArgumentException("No Data Source in the connection string.")
        End Function
    End Class

End Namespace
