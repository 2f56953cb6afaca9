' Stand-in for the Microsoft Jet OLE DB provider (System.Data.OleDb): the data reader. It holds the rows that SQLite
' (through Mono.Data.Sqlite) returned, with the types and column names Jet gives.
Option Infer On
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader
        Inherits DbDataReader

        ' The OLE DB type name of each field type.
        Private Shared ReadOnly TypeNames As New Dictionary(Of Type, String) From {
            {GetType(Integer), "DBTYPE_I4"}, {GetType(Boolean), "DBTYPE_BOOL"}, {GetType(Double), "DBTYPE_R8"},
            {GetType(Decimal), "DBTYPE_CY"}, {GetType(Byte()), "DBTYPE_LONGVARBINARY"}, {GetType(String), "DBTYPE_WVARCHAR"}}

        Private ReadOnly names As String(), fieldTypes As Type()
        Private ReadOnly rows As New List(Of Object())
        Private ReadOnly schema As DataTable
        Private ReadOnly affected As Integer
        Private pos As Integer = -1, closed As Boolean

        Friend Sub New(rd As SqliteDataReader, behavior As CommandBehavior, sql As String)
            Dim n = rd.FieldCount
            ReDim names(n - 1), fieldTypes(n - 1)
            For i = 0 To n - 1
                names(i) = rd.GetName(i)
                ' Jet's Long is Int32; date columns give their stored text unless it is a real date.
                fieldTypes(i) = rd.GetFieldType(i)
                If fieldTypes(i) Is GetType(Long) Then fieldTypes(i) = GetType(Integer)
                If fieldTypes(i) Is GetType(Date) Then fieldTypes(i) = GetType(Object)
            Next
            Dim twice = names.Where(Function(a) names.Count(Function(b) String.Equals(a, b, StringComparison.OrdinalIgnoreCase)) > 1).ToList()
            If twice.Count > 0 OrElse (behavior And CommandBehavior.KeyInfo) <> 0 Then schema = rd.GetSchemaTable()
            ' Jet names a column that occurs twice <table or alias>.<column>.
            For i = 0 To n - 1
                Dim table = If(schema Is Nothing, "", schema.Rows(i)("BaseTableName").ToString())
                If twice.Contains(names(i)) AndAlso table <> "" Then
                    Dim m = Regex.Match(sql, "(?:\bFROM|\bJOIN|,)\s*\(*\s*\[?" & Regex.Escape(table) &
                        "\]?\s+(?:AS\s+)?(?!(?:WHERE|INNER|LEFT|RIGHT|JOIN|ON|ORDER|GROUP|HAVING|UNION)\b)(\w+)", RegexOptions.IgnoreCase)
                    names(i) = If(m.Success, m.Groups(1).Value, table) & "." & names(i)
                End If
                If schema IsNot Nothing Then
                    schema.Rows(i)("ColumnName") = names(i)
                    schema.Rows(i)("DataType") = fieldTypes(i)
                End If
            Next
            While rd.Read()
                Dim row(n - 1) As Object
                For i = 0 To n - 1
                    If rd.IsDBNull(i) Then
                        row(i) = DBNull.Value
                    Else
                        Try
                            row(i) = rd.GetValue(i)
                        Catch ex As FormatException
                            row(i) = rd.GetString(i)
                        End Try
                        If TypeOf row(i) Is Long AndAlso Math.Abs(CLng(row(i))) <= Integer.MaxValue Then row(i) = CInt(row(i))
                    End If
                Next
                rows.Add(row)
            End While
            affected = rd.RecordsAffected
        End Sub

        Public Overrides Function Read() As Boolean
            pos += 1
            Return pos < rows.Count
        End Function

        Public Overrides Function NextResult() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Only marks the reader closed: rows can still be read afterwards, and
        ''' CommandBehavior.CloseConnection does not close the connection, both unlike
        ''' System.Data.OleDb.
        ''' </summary>
        Public Overrides Sub Close()
            closed = True
        End Sub

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return closed
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return rows.Count > 0
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return affected
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return names.Length
            End Get
        End Property

        ''' <summary>
        ''' Nothing unless the command asked for KeyInfo or two columns share a name, where
        ''' System.Data.OleDb always describes the columns.
        ''' </summary>
        Public Overrides Function GetSchemaTable() As DataTable
            Return schema
        End Function

        Public Overrides Function GetName(ordinal As Integer) As String
            Return names(ordinal)
        End Function

        ' Column names compare without regard to case, as in Jet.
        Public Overrides Function GetOrdinal(name As String) As Integer
            Dim i = Array.FindIndex(names, Function(s) String.Equals(s, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New IndexOutOfRangeException(name)
            Return i
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return fieldTypes(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Dim name As String = Nothing
            Return If(TypeNames.TryGetValue(fieldTypes(ordinal), name), name, "DBTYPE_VARIANT")
        End Function

        ''' <summary>
        ''' Before the first Read or after the last, the list index throws
        ''' ArgumentOutOfRangeException; System.Data.OleDb throws InvalidOperationException.
        ''' </summary>
        Public Overrides Function GetValue(ordinal As Integer) As Object
            Return rows(pos)(ordinal)
        End Function

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function GetValues(values As Object()) As Integer
            Dim n = Math.Min(values.Length, names.Length)
            Array.Copy(rows(pos), values, n)
            Return n
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return GetValue(ordinal) Is DBNull.Value
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        ''' <summary>
        ''' These getters convert with the Visual Basic conversions, so GetString of 7 gives "7";
        ''' System.Data.OleDb throws InvalidCastException when the field is not of the asked type.
        ''' </summary>
        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return CBool(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return CByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return CChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return CDate(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return CDec(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return CDbl(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return CSng(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return CType(GetValue(ordinal), Guid)
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return CShort(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return CInt(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return CLng(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return CStr(GetValue(ordinal))
        End Function

        ''' <summary>
        ''' GetBytes and GetChars throw here; System.Data.OleDb reads part of a long field into the
        ''' buffer.
        ''' </summary>
        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer As Byte(), bufferOffset As Integer, length As Integer) As Long
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer As Char(), bufferOffset As Integer, length As Integer) As Long
            Throw New NotSupportedException()
        End Function

    End Class

End Namespace
