''' <summary>
''' Builds a select statement that reads a given column plus qid from a table for the row with the
''' given qid. GetFieldUpdateSQL joins BuildItemNames' column list with BuildKeyFieldWhereSQL's
''' clause.
''' </summary>
Module basSQL
    '******************************************************************************
    ' Module:   basSQL
    ' Type:     Visual Basic .NET Module
    ' Date:     January 5, 2008
    '
    ' Functions in this module to generate SQL statements in one place.
    '******************************************************************************
    Public Function GetFieldUpdateSQL(item_name As String, loctable As String, qid As String) As String
        Dim sqlstr As String

        sqlstr = "select " & BuildItemNames(item_name) & " from " & loctable & " where " & BuildKeyFieldWhereSQL(qid)
        GetFieldUpdateSQL = sqlstr
    End Function
    Public Function BuildItemNames(item_name) As String
        Dim find_string As String
        find_string = item_name & ", qid, "
        ' Removes the trailing comma and space, so "age" becomes "age, qid".
        find_string = Mid(find_string, 1, Len(find_string) - 2)
        BuildItemNames = find_string
    End Function
    Public Function BuildKeyFieldWhereSQL(qid As String) As String
        Dim where_string As String
        ' Doubles each single quote so the qid stays inside its quoted literal.
        where_string = " qid='" & Replace(qid, "'", "''") & "' "
        BuildKeyFieldWhereSQL = where_string
    End Function
End Module
