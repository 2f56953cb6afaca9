' Stand-in for the Microsoft Jet OLE DB provider (System.Data.OleDb): data adapter and command builder on
' System.Data.Common, over the OleDbCommand that hands on to SQLite (Mono.Data.Sqlite).
Option Infer On
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Friend Updating As Action(Of RowUpdatingEventArgs)

        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property

        ' Lets a command builder supply the INSERT/UPDATE/DELETE commands during Update.
        Protected Overrides Sub OnRowUpdating(value As RowUpdatingEventArgs)
            If Updating IsNot Nothing Then Updating(value)
        End Sub
    End Class

    ' Generates commands with "?" markers from the select command's key columns.
    Public Class OleDbCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New(adapter As OleDbDataAdapter)
            QuotePrefix = "["
            QuoteSuffix = "]"
            DataAdapter = adapter
        End Sub

        Public Shadows Function GetUpdateCommand() As OleDbCommand
            Return CType(MyBase.GetUpdateCommand(), OleDbCommand)
        End Function

        Protected Overrides Sub ApplyParameterInfo(parameter As DbParameter, row As DataRow, statementType As StatementType, whereClause As Boolean)
        End Sub

        Protected Overrides Function GetParameterName(parameterOrdinal As Integer) As String
            Return "@p" & parameterOrdinal
        End Function

        Protected Overrides Function GetParameterName(parameterName As String) As String
            Return "@" & parameterName
        End Function

        Protected Overrides Function GetParameterPlaceholder(parameterOrdinal As Integer) As String
            Return "?"
        End Function

        Protected Overrides Sub SetRowUpdatingHandler(adapter As DbDataAdapter)
            If adapter Is DataAdapter Then
                CType(adapter, OleDbDataAdapter).Updating = Nothing
            Else
                CType(adapter, OleDbDataAdapter).Updating = AddressOf RowUpdatingHandler
            End If
        End Sub
    End Class

End Namespace
