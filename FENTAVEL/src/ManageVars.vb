Module ManageVars

    ''' <summary>
    ''' Fills MasterVarcollection with the data table (pcfile) of every dictionary field that holds
    ''' data, keyed by field name; SaveData.GetTableName reads it.
    ''' </summary>
    Public Sub LoadMasterPCFile(ByVal dictconn As String)
        Dim locset As DataSet
        Dim locvar As clsdictmaster

        MasterVarcollection = New Collection
        locset = GetRecordSetsWithWhere("ALLMASTERVARS", Nothing, dictconn)
        If locset Is Nothing Then Exit Sub
        For Each locrow As DataRow In locset.Tables("BASE").Rows
            locvar = New clsdictmaster
            locvar.fieldname = Trim(locrow("fieldname") & vbNullString)
            locvar.pcfile = Trim(locrow("pcfile") & vbNullString)
            MasterVarcollection.Add(locvar, UCase(locvar.fieldname))
        Next
        locset.Dispose()
    End Sub

End Module
