Module SaveData

    ''' <summary>
    ''' The table that holds a field: the override table when one is set, otherwise the field's
    ''' master.pcfile; empty for a field that holds no data (headings, buttons).
    ''' </summary>
    Public Function GetTableName(ByVal overridetable As String, ByVal fieldname As String) As String
        If overridetable <> vbNullString Then Return overridetable
        If MasterVarcollection Is Nothing OrElse Not MasterVarcollection.Contains(fieldname) Then Return vbNullString
        Return MasterVarcollection(fieldname).pcfile
    End Function

    ''' <summary>
    ''' Writes one field of the case into its table and into the cached row of that table
    ''' (ScreensetRecordSets). item_value Nothing stores the field's value in Varcollection, or
    ''' clears the field when it is not on the screen; an ICD-9 value "(code) description" is stored
    ''' as its code. A view-only session writes nothing.
    ''' </summary>
    Public Sub Save_Item_To_Database(ByVal item_value As String, ByVal dictconn As String, ByVal dataconn As String, ByVal item_name As String, ByVal Varcollection As Collection, ByVal overridetable As String, ByVal qid As String)
        Dim tablename As String
        Dim where As String

        If de_public.pubviewonly Then Exit Sub
        tablename = GetTableName(overridetable, item_name)
        If tablename = vbNullString Then Exit Sub
        If Varcollection.Contains(item_name) Then
            If item_value Is Nothing Then item_value = Varcollection(item_name).value
            If Varcollection(item_name).edittype = 6 And Left(item_value, 1) = "(" Then item_value = Mid(item_value, 2, InStr(item_value, ")") - 2)
        End If
        If ScreensetRecordSets IsNot Nothing AndAlso ScreensetRecordSets.Contains(tablename) Then
            where = ScreensetRecordSets(tablename).where
        Else
            where = " where " & BuildKeyFieldWhereSQL(qid)
        End If
        SaveSQLToDatabase(tablename, where, item_name, item_value & vbNullString)
    End Sub

End Module
