Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Data.OleDb
Module basEncrypt
    Public empEnc As Boolean = False

    Public Function oldEmpTabExists() As Boolean
        ' Returns true if the EMPLOYEE table exists in the db
        ' This function was implemented to fix the upgrade problems
        ' caused by the addition of the two new fields

        ' Open the connection to the db
        Dim Conn As New OleDbConnection(ModuleDataConn)
        ' This open is outside any Try, so a failed open reaches the caller.
        Conn.Open()

        ' Get the schema next
        Dim restrict(3) As String
        ' Index 2 of the restrictions is the table name. Catalog, schema and table type stay
        ' unset, so any table type named EMPLOYEE matches.
        restrict(2) = "EMPLOYEE"

        ' Create a datatable from the schema
        Dim Tabs As DataTable = Conn.GetSchema("Tables", restrict)

        ' If number of rows is 0 then the table does not exist
        If Tabs.Rows.Count = 0 Then
            oldEmpTabExists = False
        Else
            oldEmpTabExists = True
        End If

        Tabs.Dispose()
        Conn.Close()
        Conn.Dispose()

    End Function

    Public Function oldPatTabExists() As Boolean
        ' Returns true if the IRF7 field of the patients table is not stored as long binary
        ' This function was implemented to fix the upgrade problems
        ' caused by the addition of the two new fields

        ' Open the connection to the db
        Dim Conn As New OleDbConnection(ModuleDataConn)

        ' Open a command object
        Dim Comm As OleDbCommand
        Dim sCmd As String = "SELECT IRF7 FROM PATIENTS"
        Comm = New OleDbCommand(sCmd, Conn)

        ' Execute the command
        Try
            Conn.Open()
            Dim dr As OleDbDataReader = Comm.ExecuteReader()
            ' Only the column's type is read, not its rows. If the query raises an OleDbException,
            ' such as a missing IRF7 column, the result stays False, as in the binary case.
            If dr.GetDataTypeName(0).ToString = "DBTYPE_LONGVARBINARY" Then
                oldPatTabExists = False
            Else
                oldPatTabExists = True
            End If
            dr.Close()

        Catch ex As OleDbException

        Finally
            ' And close the db connection
            Conn.Close()

        End Try

    End Function

End Module
