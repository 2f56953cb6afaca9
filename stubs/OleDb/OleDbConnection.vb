' Stand-in for the Microsoft Jet OLE DB provider (System.Data.OleDb, Microsoft.Jet.OLEDB.4.0): an .mdb file is an
' SQLite database, and these classes hand the work on to SQLite through Mono.Data.Sqlite.
Option Infer On
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Inherits DbConnection

        Friend Sqlite As SqliteConnection

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String = ""
        Public Overrides ReadOnly Property Database As String = ""
        ''' <summary>
        ''' A fixed value, open or closed; System.Data.OleDb reports the provider's version and
        ''' throws InvalidOperationException while the connection is closed.
        ''' </summary>
        Public Overrides ReadOnly Property ServerVersion As String = "04.00.0000"

        ' Only Data Source counts; Provider, User ID, Mode, Jet OLEDB:... are ignored.
        Public Overrides ReadOnly Property DataSource As String
            Get
                For Each part In ConnectionString.Split(";"c)
                    Dim kv = part.Split(New Char() {"="c}, 2)
                    If kv.Length = 2 AndAlso kv(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then Return kv(1).Trim()
                Next
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(Sqlite Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ' Opens an existing file only (Jet never creates one on open).
        Public Overrides Sub Open()
            If Sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim path = JetSql.FindFile(DataSource)
            JetSql.RegisterFunctions()
            Sqlite = New SqliteConnection("Data Source=" & path)
            Sqlite.Open()
        End Sub

        ' No pooling: closing releases the file.
        Public Overrides Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Sqlite = Nothing
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException()
        End Sub

        ''' <summary>
        ''' Transactions are refused here, where System.Data.OleDb with Jet begins one.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        Public Overrides Function GetSchema(collectionName As String, restrictionValues As String()) As DataTable
            ' Only Tables and Indexes are known; any other name throws KeyNotFoundException, where
            ' System.Data.OleDb has more collections and throws ArgumentException for an unknown
            ' one.
            Dim guids As New Dictionary(Of String, Guid)(StringComparer.OrdinalIgnoreCase) From {
                {"Tables", OleDbSchemaGuid.Tables}, {"Indexes", OleDbSchemaGuid.Indexes}}
            Return GetOleDbSchemaTable(guids(collectionName), restrictionValues)
        End Function

        ' Schema rowsets from sqlite_master and the index pragmas. Restrictions by position as OLE DB defines them:
        ' Tables (catalog, schema, table, table type), Indexes (catalog, schema, index, type, table).
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            Dim fits = Function(pos As Integer, value As Object) restrictions Is Nothing OrElse pos >= restrictions.Length OrElse
                           restrictions(pos) Is Nothing OrElse IsDBNull(restrictions(pos)) OrElse
                           String.Equals(CStr(restrictions(pos)), CStr(value), StringComparison.OrdinalIgnoreCase)
            Dim table As New DataTable(schema.ToString())
            Dim rows As New List(Of Object())
            Dim names As String()
            If schema = OleDbSchemaGuid.Indexes Then
                names = {"TABLE_NAME", "INDEX_NAME", "PRIMARY_KEY", "UNIQUE", "ORDINAL_POSITION", "COLUMN_NAME"}
                Dim rd = New OleDbCommand("SELECT m.name AS t, l.name AS x, l.[unique] AS u, l.origin AS o, i.seqno AS n, i.name AS c " &
                    "FROM sqlite_master m, pragma_index_list(m.name) l, pragma_index_info(l.name) i WHERE m.type = 'table' ORDER BY 1, 2, 5", Me).ExecuteReader()
                While rd.Read()
                    ' Jet calls the primary key's index PrimaryKey; an index made by CREATE INDEX is named [table.name].
                    Dim pk = CStr(rd(3)) = "pk", index = CStr(rd(1))
                    If index.StartsWith(CStr(rd(0)) & ".", StringComparison.OrdinalIgnoreCase) Then index = index.Substring(CStr(rd(0)).Length + 1)
                    If pk Then index = "PrimaryKey"
                    If fits(2, index) AndAlso fits(4, rd(0)) Then rows.Add({rd(0), index, pk, CInt(rd(2)) <> 0, CInt(rd(4)) + 1, rd(5)})
                End While
            Else
                ' Any Guid but Indexes gets this Tables rowset with only four of its columns, all
                ' typed Object; System.Data.OleDb returns the full rowset.
                names = {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                Dim rd = New OleDbCommand("SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%' ORDER BY name", Me).ExecuteReader()
                While rd.Read()
                    Dim kind = CStr(rd(1)).ToUpperInvariant()
                    If fits(2, rd(0)) AndAlso fits(3, kind) Then rows.Add({DBNull.Value, DBNull.Value, rd(0), kind})
                End While
            End If
            For Each n In names
                table.Columns.Add(n, GetType(Object))
            Next
            For Each r In rows
                table.Rows.Add(r)
            Next
            Return table
        End Function
    End Class

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("5b0c3a61-7d2e-4c1a-9f00-000000000001")
        Public Shared ReadOnly Indexes As New Guid("5b0c3a61-7d2e-4c1a-9f00-000000000002")
    End Class

    Public NotInheritable Class OleDbMetaDataCollectionNames
        Public Const Tables As String = "Tables"
    End Class

    Public Class OleDbException
        Inherits DbException

        Friend Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
