' Stand-in for the Microsoft Jet OLE DB provider (System.Data.OleDb): commands and their parameters, handed on to
' SQLite through Mono.Data.Sqlite after the Jet SQL is turned into SQLite's (JetSql.Translate).
Option Infer On
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Inherits DbCommand

        Private conn As OleDbConnection
        Private ReadOnly params As New OleDbParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            conn = connection
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource
        Protected Overrides Property DbTransaction As DbTransaction

        Public Shadows Property Connection As OleDbConnection
            Get
                Return conn
            End Get
            Set(value As OleDbConnection)
                conn = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return conn
            End Get
            Set(value As DbConnection)
                conn = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return params
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return params
            End Get
        End Property

        ''' <summary>
        ''' Does nothing here, where System.Data.OleDb asks the provider to stop the running
        ''' command.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Does nothing here; System.Data.OleDb prepares the command with the provider and throws
        ''' InvalidOperationException on a closed connection.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return Run(CommandBehavior.Default)
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return Run(behavior)
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return Run(CommandBehavior.Default).RecordsAffected
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Dim rd = Run(CommandBehavior.Default)
            Return If(rd.Read() AndAlso rd.FieldCount > 0, rd.GetValue(0), Nothing)
        End Function

        ' Runs the statement to its end and keeps its rows, so that no SQLite statement or lock outlives the call.
        ' "?" and "@name" markers bind by position to the parameters in the order added.
        Private Function Run(behavior As CommandBehavior) As OleDbDataReader
            If conn Is Nothing OrElse conn.Sqlite Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Dim other As String = Nothing, count As Integer
            Dim sql = JetSql.Translate(CommandText, other, count)
            If count > params.Count Then Throw New OleDbException("No value given for one or more required parameters.")
            If other IsNot Nothing Then other = JetSql.FindFile(other)
            Using cmd = conn.Sqlite.CreateCommand()
                Try
                    If other IsNot Nothing Then
                        cmd.CommandText = "ATTACH DATABASE @f AS jetin"
                        cmd.Parameters.AddWithValue("@f", other)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    cmd.CommandText = sql
                    For i = 0 To count - 1
                        Dim v = params(i).Value
                        If TypeOf v Is Boolean Then v = If(CBool(v), 1, 0)
                        cmd.Parameters.AddWithValue("@p" & (i + 1), If(v, DBNull.Value))
                    Next
                    Using rd = cmd.ExecuteReader(behavior)
                        Return New OleDbDataReader(rd, behavior, sql)
                    End Using
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Last())
                Finally
                    If other IsNot Nothing Then
                        cmd.Parameters.Clear()
                        cmd.CommandText = "DETACH DATABASE jetin"
                        cmd.ExecuteNonQuery()
                    End If
                End Try
            End Using
        End Function
    End Class

    Public Class OleDbParameter
        Inherits DbParameter

        Public Sub New()
        End Sub

        Public Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        ''' <summary>
        ''' DbType is a plain stored property here: it is not inferred from Value as in
        ''' System.Data.OleDb, and ResetDbType leaves it as it is.
        ''' </summary>
        Public Overrides Property DbType As DbType
        ''' <summary>
        ''' Direction is only stored: Run reads each parameter's Value and writes nothing back, so
        ''' output and return-value parameters stay unfilled, unlike System.Data.OleDb.
        ''' </summary>
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object

        Public Overrides Sub ResetDbType()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly list As New List(Of OleDbParameter)

        Public Overloads Function Add(value As OleDbParameter) As OleDbParameter
            ' A Nothing parameter is added here, where System.Data.OleDb throws
            ' ArgumentNullException.
            list.Add(value)
            Return value
        End Function

        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overrides Function Add(value As Object) As Integer
            list.Add(CType(value, OleDbParameter))
            Return list.Count - 1
        End Function

        Public Overrides Sub AddRange(values As Array)
            For Each v In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            list.Clear()
        End Sub

        Public Overrides Function Contains(value As Object) As Boolean
            Return list.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(array As Array, index As Integer)
            CType(list, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return list
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return list.GetEnumerator()
        End Function

        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return list(index)
        End Function

        ''' <summary>
        ''' An unknown name gives IndexOf -1 and so ArgumentOutOfRangeException from the list, here
        ''' and in RemoveAt and SetParameter by name; System.Data.OleDb throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return list(IndexOf(parameterName))
        End Function

        Public Overrides Function IndexOf(value As Object) As Integer
            Return list.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function IndexOf(parameterName As String) As Integer
            Return list.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(index As Integer, value As Object)
            list.Insert(index, CType(value, OleDbParameter))
        End Sub

        ''' <summary>
        ''' A parameter not in the collection is ignored here; System.Data.OleDb throws
        ''' ArgumentException.
        ''' </summary>
        Public Overrides Sub Remove(value As Object)
            list.Remove(TryCast(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(index As Integer)
            list.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(parameterName As String)
            list.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            list(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            list(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub
    End Class

End Namespace
