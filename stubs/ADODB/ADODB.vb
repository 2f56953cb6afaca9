' Stand-in for the COM library Microsoft ActiveX Data Objects 2.x (ADODB): Connection.Open and OpenSchema,
' Recordset.Open and the enums, as basModuleTransact.vb calls them, handed on to the Jet stand-in in stubs/OleDb
' (System.Data.OleDb on SQLite). The program reads nothing back from a Recordset, so it has no public reader: Open
' fills its rows into a DataTable and keeps them.
Imports System.Data.OleDb

Namespace Global.ADODB

    Public Enum CursorTypeEnum
        adOpenDynamic
        adOpenStatic
    End Enum

    Public Enum LockTypeEnum
        adLockUnspecified
        adLockOptimistic
    End Enum

    Public Enum SchemaEnum
        adSchemaTables
    End Enum

    Public Class Connection
        Friend Jet As OleDbConnection

        ' User and password are ignored, as the Jet stand-in ignores them.
        Public Sub Open(ConnectionString As String, UserID As String, Password As String)
            Jet = New OleDbConnection(ConnectionString)
            Jet.Open()
        End Sub

        ' Restrictions as OLE DB orders them: catalog, schema, table name, table type.
        Public Function OpenSchema(Schema As SchemaEnum, Restrictions As Object()) As Recordset
            Return New Recordset With {.Table = Jet.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Restrictions)}
        End Function
    End Class

    Public Class Recordset
        Friend Table As DataTable

        ' Cursor and lock type do not change what is read.
        Public Sub Open(Source As String, ActiveConnection As Connection, CursorType As CursorTypeEnum, LockType As LockTypeEnum)
            Table = New DataTable()
            Using adapter As New OleDbDataAdapter With {.SelectCommand = New OleDbCommand(Source, ActiveConnection.Jet)}
                adapter.Fill(Table)
            End Using
        End Sub
    End Class

End Namespace
