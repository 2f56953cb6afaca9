Imports System.Data.OleDb
Imports FENTAVEL

' Imported as IrfPaiValidation.basModuleValidate (Imports names are not prefixed with the root namespace).
Namespace Global.IrfPaiValidation

    ''' <summary>
    ''' The IRF case checks of data entry, through the record validation library (IRF_PAI_Validation).
    ''' </summary>
    Module basModuleValidate

        ''' <summary>
        ''' Fills ScreensetVars with the editable fields of the screen set, keyed by field name, each
        ''' with the screen it is on (id) so a validation error can lead to its screen.
        ''' </summary>
        Public Sub Load_Screenset_Variables(ByVal dictconn As String, ByRef ScreensetVars As Collection, ByVal screenset As String)
            Dim locset As DataSet
            Dim locvar As clsscreensetvars

            ScreensetVars = New Collection
            locset = GetRecordSetsWithWhere("SCREENSETVARIABLES", screenset, dictconn)
            If locset Is Nothing Then Exit Sub
            For Each locrow As DataRow In locset.Tables("BASE").Rows
                locvar = New clsscreensetvars
                locvar.fieldname = Trim(locrow("fieldname") & vbNullString)
                locvar.edittype = Val(locrow("edittype") & vbNullString)
                locvar.fielddata = locrow("fielddata") & vbNullString
                locvar.vertfielddata = locrow("vertfielddata") & vbNullString
                locvar.fieldvalue = locrow("fieldvalue") & vbNullString
                locvar.title = locrow("fieldtitle") & vbNullString
                locvar.verttitle = locrow("verttitle") & vbNullString
                locvar.may_require_notes = CBool(locrow("may_require_notes"))
                locvar.notes = CBool(locrow("notes"))
                locvar.isoptional = CBool(locrow("optional"))
                locvar.screenname = Trim(locrow("screenname") & vbNullString)
                locvar.id = locvar.screenname
                If Not ScreensetVars.Contains(locvar.fieldname) Then ScreensetVars.Add(locvar, UCase(locvar.fieldname))
            Next
            locset.Dispose()
        End Sub

        ''' <summary>
        ''' Checks the case as the export does: its record is built from the stored row and run
        ''' through the library's field and date checks. ErrorCollection gets a heading (item 1) and
        ''' one clserror per finding, typed ERROR or WARNING, with the screen (id, screentitle) of its
        ''' field when that field is on a screen of the set.
        ''' </summary>
        Public Sub ModuleValidate(ByVal qid As String, ByVal screensetname As String, ByVal dictconn As String, ByVal dataconn As String, ByRef ErrorCollection As Collection)
            Dim validator As New IRF_PAI_Validation.clsIRFPAIValidate
            Dim found As New Collection
            Dim record As String = Nothing
            Dim message As String = Nothing
            Dim fieldname As String
            Dim item As New clserror
            Dim locset As DataSet = OpenCase(qid, dataconn)

            item.errorstring = "Assessment"
            item.description = qid
            ErrorCollection.Add(item)
            If locset.Tables("BASE").Rows.Count = 0 Then Exit Sub
            If validator.Init_ArrayData_from_IRFPAI_MDB(locset, IRFPAI_vars, record, dataconn, False, message) Then
                validator.Errorcheck_IRFPAI_Ver2(record, IRFPAI_vars, found, False, False, True, CurrAdmComp, False, False)
                validator.Compare_IRFPAI_Dates(record, qid, dataconn, ModuleName, IRFPAI_vars, found)
            Else
                found.Add(New IRF_PAI_Validation.clsError With {.errorstring = "ERROR:  " & message, .errortype = "ERROR"})
            End If
            For Each locerror As IRF_PAI_Validation.clsError In found
                item = New clserror
                item.errorstring = locerror.errorstring
                item.type = IIf(locerror.errortype = "WARNING", "WARNING", "ERROR")
                ' The date checks name a field by its record location ("12"), the others by field name.
                fieldname = locerror.errorvarname & vbNullString
                If IRFPAI_vars.Contains(fieldname) Then fieldname = IRFPAI_vars(fieldname).fieldname
                item.fieldname = fieldname
                If ScreensetVars IsNot Nothing AndAlso ScreensetVars.Contains(fieldname) Then
                    item.id = ScreensetVars(fieldname).id
                    If Screens.Contains(item.id) Then item.screentitle = Screens(item.id).title
                End If
                ErrorCollection.Add(item)
            Next
            locset.Dispose()
        End Sub

        ''' <summary>
        ''' At the end of data entry (not view-only): stores the case's record, built from its row,
        ''' in IRFEXPRT for export and printing; for a case that is completed or ready for export the
        ''' CMG and its version are computed from that record and stored in their columns and in the
        ''' record.
        ''' </summary>
        Public Sub ModuleValidate_CaseSaves(ByVal dataconn As String, ByVal dictconn As String, ByVal status As String, ByVal view_only As Boolean, ByVal userid As String, ByVal qid As String)
            Dim validator As New IRF_PAI_Validation.clsIRFPAIValidate
            Dim record As String = Nothing
            Dim message As String = Nothing
            Dim cmg As String = Nothing, cmgver As String = Nothing, cmgerror As String = Nothing
            Dim motor As String = Nothing, cognitive As String = Nothing, age As String = Nothing, dllver As String = Nothing
            Dim withcmg As Boolean
            Dim locset As DataSet
            Dim loccmd As New OleDbCommand

            If view_only Then Exit Sub
            locset = OpenCase(qid, dataconn)
            If locset.Tables("BASE").Rows.Count = 0 Then Exit Sub
            If Not validator.Init_ArrayData_from_IRFPAI_MDB(locset, IRFPAI_vars, record, dataconn, False, message) Then Exit Sub
            loccmd.CommandText = "UPDATE " & ModuleName & " SET irfexprt = ? WHERE qid = ?"
            Select Case locset.Tables("BASE").Rows(0)("actionrs") & vbNullString
                Case ASMT_COMPLETED, ASMT_EXPORT_READY
                    withcmg = IRF_PAI_CMG.Do_CMG(record, cmg, cmgver, cmgerror, motor, cognitive, age, dllver)
                    If withcmg Then
                        Mid(record, IRFPAI_vars("CMG").StartPos, IRFPAI_vars("CMG").Length) = cmg & Space(IRFPAI_vars("CMG").Length)
                        Mid(record, IRFPAI_vars("CMG_VER").StartPos, IRFPAI_vars("CMG_VER").Length) = cmgver & Space(IRFPAI_vars("CMG_VER").Length)
                        loccmd.CommandText = "UPDATE " & ModuleName & " SET irfexprt = ?, cmg = ?, cmg_ver = ? WHERE qid = ?"
                    End If
            End Select
            loccmd.Parameters.AddWithValue("?", record)
            If withcmg Then
                loccmd.Parameters.AddWithValue("?", cmg)
                loccmd.Parameters.AddWithValue("?", cmgver)
            End If
            loccmd.Parameters.AddWithValue("?", qid)
            loccmd.Connection = New OleDbConnection(dataconn)
            loccmd.Connection.Open()
            loccmd.ExecuteNonQuery()
            loccmd.Connection.Close()
            loccmd.Dispose()
            locset.Dispose()
        End Sub

        ''' <summary>
        ''' The case's row of the assessment table, in table "BASE".
        ''' </summary>
        Private Function OpenCase(ByVal qid As String, ByVal dataconn As String) As DataSet
            Dim locadapter As New OleDbDataAdapter
            OpenCase = New DataSet
            locadapter.SelectCommand = New OleDbCommand("SELECT * FROM " & ModuleName & " WHERE qid = ?", New OleDbConnection(dataconn))
            locadapter.SelectCommand.Parameters.AddWithValue("?", qid)
            locadapter.Fill(OpenCase, "BASE")
            locadapter.Dispose()
        End Function

    End Module

End Namespace
