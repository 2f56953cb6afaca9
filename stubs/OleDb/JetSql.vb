' Stand-in for the Microsoft Jet OLE DB provider (System.Data.OleDb): finds the .mdb file (an SQLite database), turns
' the Jet SQL the program writes into SQLite's, and gives SQLite (through Mono.Data.Sqlite) the Access functions.
Option Infer On
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetSql

        Private Shared registered As Boolean

        ' The written path with "\" turned to "/", each part matched without regard to case where it is not found as written.
        Friend Shared Function FindFile(written As String) As String
            Dim found = written.Replace("\"c, "/"c)
            If Not File.Exists(found) Then
                found = If(found.StartsWith("/"), "/", Directory.GetCurrentDirectory())
                For Each part In written.Replace("\"c, "/"c).Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim nextPath = Path.Combine(found, part)
                    If Not File.Exists(nextPath) AndAlso Not Directory.Exists(nextPath) AndAlso Directory.Exists(found) Then
                        nextPath = If(Directory.GetFileSystemEntries(found).FirstOrDefault(
                            Function(e) String.Equals(Path.GetFileName(e), part, StringComparison.OrdinalIgnoreCase)), nextPath)
                    End If
                    found = nextPath
                Next
            End If
            If Not File.Exists(found) Then Throw New OleDbException("Could not find file '" & written & "'.")
            Return found
        End Function

        Friend Shared Sub RegisterFunctions()
            If registered Then Return
            For Each t In {GetType(ValFunction), GetType(TrimFunction)}
                SqliteFunction.RegisterFunction(t)
            Next
            registered = True
        End Sub

        ' Jet SQL to SQLite, outside literals and [names]: "?" and "@name" markers become @p1, @p2...; a name after a
        ' dot is quoted (v.order, v.left); desc used as a column is quoted; & becomes ||; INSERT INTO t IN 'file' writes
        ' to the attached file; CREATE INDEX names the index within its table, WITH PRIMARY makes it unique; in
        ' CREATE/ALTER TABLE text columns compare without regard to case and Memo is TEXT.
        Friend Shared Function Translate(sql As String, ByRef otherFile As String, ByRef count As Integer) As String
            Dim m = Regex.Match(sql, "^\s*INSERT\s+INTO\s+(\S+)\s+IN\s+'((?:[^']|'')*)'", RegexOptions.IgnoreCase)
            If m.Success Then
                otherFile = m.Groups(2).Value.Replace("''", "'")
                sql = "INSERT INTO jetin." & m.Groups(1).Value & sql.Substring(m.Length)
            End If
            ' Jet names an index within its table: the SQLite name is [table.name].
            m = Regex.Match(sql, "^\s*CREATE\s+(UNIQUE\s+)?INDEX\s+\[?(\w+)\]?\s+ON\s+\[?(\w+)\]?(.*?)(\bWITH\s+PRIMARY\s*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then sql = "CREATE " & If(m.Groups(1).Success OrElse m.Groups(5).Success, "UNIQUE ", "") & "INDEX [" &
                m.Groups(3).Value & "." & m.Groups(2).Value & "] ON [" & m.Groups(3).Value & "]" & m.Groups(4).Value
            Dim ddl = Regex.IsMatch(sql, "^\s*(CREATE|ALTER)\s+TABLE\b", RegexOptions.IgnoreCase)
            Dim isName = Function(ch As Char) Char.IsLetterOrDigit(ch) OrElse ch = "_"c
            Dim sb As New StringBuilder()
            Dim prev = ""
            Dim i = 0
            count = 0
            While i < sql.Length
                Dim c = sql(i), j = i + 1
                If c = "'"c OrElse c = """"c OrElse c = "["c Then
                    Dim q = If(c = "["c, "]"c, c)
                    Do While j < sql.Length
                        If sql(j) = q Then
                            If q = "]"c OrElse j + 1 >= sql.Length OrElse sql(j + 1) <> q Then Exit Do
                            j += 1
                        End If
                        j += 1
                    Loop
                    j = Math.Min(j + 1, sql.Length)
                    sb.Append(sql, i, j - i)
                    prev = "x"
                ElseIf c = "?"c OrElse (c = "@"c AndAlso j < sql.Length AndAlso isName(sql(j))) Then
                    Do While c = "@"c AndAlso j < sql.Length AndAlso isName(sql(j))
                        j += 1
                    Loop
                    count += 1
                    sb.Append("@p").Append(count)
                    prev = "x"
                ElseIf c = "&"c Then
                    sb.Append("||")
                    prev = "&"
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Do While j < sql.Length AndAlso isName(sql(j))
                        j += 1
                    Loop
                    Dim w = sql.Substring(i, j - i), u = w.ToUpperInvariant()
                    If i >= 2 AndAlso sql(i - 1) = "."c AndAlso (isName(sql(i - 2)) OrElse sql(i - 2) = "]"c) Then
                        sb.Append(""""c).Append(w).Append(""""c)
                    ElseIf u = "DESC" AndAlso {"SELECT", "WHERE", "AND", "OR", ",", "("}.Contains(prev) Then
                        sb.Append("""desc""")
                    ElseIf ddl AndAlso {"VARCHAR", "CHAR", "TEXT", "MEMO"}.Contains(u) Then
                        sb.Append(If(u = "MEMO", "TEXT", w))
                        Dim k = j
                        Do While k < sql.Length AndAlso sql(k) = " "c
                            k += 1
                        Loop
                        If k < sql.Length AndAlso sql(k) = "("c Then
                            j = sql.IndexOf(")"c, k) + 1
                            sb.Append(sql, k, j - k)
                        End If
                        sb.Append(" COLLATE NOCASE")
                    Else
                        sb.Append(w)
                    End If
                    prev = u
                Else
                    sb.Append(c)
                    If Not Char.IsWhiteSpace(c) Then prev = c.ToString()
                End If
                i = j
            End While
            Return sb.ToString()
        End Function

        Friend Shared Function Text(value As Object) As String
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function
    End Class

    ' The Access functions that SQL in the dictionary may call (IIf and Trim are SQLite's own).
    <SqliteFunction(Name:="Val", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class ValFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(args As Object()) As Object
            ' Jet's & treats Null as empty text, where SQLite's || gives Null: Val(x & '') of a Null x is 0 as in Jet.
            If IsDBNull(args(0)) Then Return 0
            Dim d = Conversion.Val(JetSql.Text(args(0)))
            ' A whole number is stored as such ("7", not "7.0").
            If d = Math.Floor(d) AndAlso Math.Abs(d) < Long.MaxValue Then Return CLng(d)
            Return d
        End Function
    End Class

    ' Trim$ is Trim for text (SQLite's trim, which takes no "$").
    <SqliteFunction(Name:="Trim$", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class TrimFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(args As Object()) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return JetSql.Text(args(0)).Trim(" "c)
        End Function
    End Class

End Namespace
