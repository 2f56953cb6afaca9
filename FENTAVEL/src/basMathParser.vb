''' <summary>
''' Evaluates a logical expression by recursive descent: mathparser strips spaces and calls MathOr,
''' which joins MathAnd results, which joins MathTerm results. MathTerm either goes back into MathOr
''' for a parenthesised group or compares two MathOperand strings. All of them share one 1-based
''' cursor, pos, passed ByRef, and each advances it past what it read. Malformed input raises
''' FormatException, which mathparser catches and reports as 1.
''' </summary>
Module basMathParser

    ''' <summary>
    ''' Evaluates the logical expression that Equation_Screaming_Parse builds: comparisons "(a=b)"
    ''' (=, &lt;&gt;, &lt;, &gt;, &lt;=, &gt;=; numbers compare by value, other operands as text) joined by "&amp;"
    ''' (and) and "|" (or), "&amp;" first, with parentheses. answer is -1 when the expression holds,
    ''' else 0. Returns 0, or 1 when the expression cannot be read (answer 0).
    ''' </summary>
    Public Function mathparser(ByVal expr As String, ByRef answer As Double) As Short
        Dim pos As Integer = 1
        answer = 0
        expr = Replace(expr, " ", vbNullString)
        Try
            If MathOr(expr, pos) Then answer = -1
            ' Characters left after the top-level parse are rejected. For example, "(1=1))" stops
            ' with pos at 6 of 6.
            If pos <= Len(expr) Then answer = 0 : Return 1
        Catch ex As Exception
            answer = 0
            Return 1
        End Try
        Return 0
    End Function

    Private Function MathOr(ByVal expr As String, ByRef pos As Integer) As Boolean
        MathOr = MathAnd(expr, pos)
        Do While Mid(expr, pos, 1) = "|"
            pos += 1
            ' MathAnd is called before the Or so that pos always moves past the right operand,
            ' even when the result is already true.
            MathOr = MathAnd(expr, pos) Or MathOr
        Loop
    End Function

    Private Function MathAnd(ByVal expr As String, ByRef pos As Integer) As Boolean
        MathAnd = MathTerm(expr, pos)
        Do While Mid(expr, pos, 1) = "&"
            pos += 1
            MathAnd = MathTerm(expr, pos) And MathAnd
        Loop
    End Function

    Private Function MathTerm(ByVal expr As String, ByRef pos As Integer) As Boolean
        Dim leftside As String, oper As String, rightside As String
        Dim difference As Double

        If Mid(expr, pos, 1) = "(" Then
            pos += 1
            MathTerm = MathOr(expr, pos)
            If Mid(expr, pos, 1) <> ")" Then Throw New FormatException(expr)
            pos += 1
            Return MathTerm
        End If
        leftside = MathOperand(expr, pos)
        oper = vbNullString
        ' Any run of <, > and = becomes the operator. For example, "=<" matches no case below and
        ' throws.
        Do While pos <= Len(expr) AndAlso InStr("<>=", Mid(expr, pos, 1)) > 0
            oper &= Mid(expr, pos, 1) : pos += 1
        Loop
        rightside = MathOperand(expr, pos)
        ' Numeric comparison matters: "10<9" gives difference 1, so false, though as text "10"
        ' sorts before "9".
        If IsNumeric(leftside) And IsNumeric(rightside) Then
            difference = CDbl(leftside) - CDbl(rightside)
        Else
            difference = StrComp(leftside, rightside, CompareMethod.Binary)
        End If
        Select Case oper
            Case "=" : Return difference = 0
            Case "<>" : Return difference <> 0
            Case "<" : Return difference < 0
            Case ">" : Return difference > 0
            Case "<=" : Return difference <= 0
            Case ">=" : Return difference >= 0
        End Select
        Throw New FormatException(expr)
    End Function

    Private Function MathOperand(ByVal expr As String, ByRef pos As Integer) As String
        MathOperand = vbNullString
        ' An operand may be empty, so "(=b)" compares "" with "b".
        Do While pos <= Len(expr) AndAlso InStr("<>=&|()", Mid(expr, pos, 1)) = 0
            MathOperand &= Mid(expr, pos, 1) : pos += 1
        Loop
    End Function

End Module
