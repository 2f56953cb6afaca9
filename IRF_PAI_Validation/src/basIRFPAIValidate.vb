' Cuts a fixed-width record string into the collection's fields in order, each field taking its
' own length of characters as its data; all-asterisk chunks, and filler or CMS_OTH fields when
' extra data is ignored, are stored as Nothing.
Partial Module basIRFPAIValidate

    Public suppress_messages As Boolean

    Public ShowErrors As Boolean = True
    Public ModuleName As String = "IRF"

    Public ReportPath As String
    Public Const pub_helpfile_name = "irfhelp.chm"

#Region "IRF"

    Public Sub Build_IRF_PAI_Rset_Data_From_String(ByVal locdatastring As String, _
            IRFPAI_vars As Collection, _
        IgnoreExtraData As Boolean)

        On Error GoTo ERR_BUILD_ASSESSMENT

        Dim datachunk As String

        ' Mid is 1-based, so with field lengths 3 and 5 the fields get characters 1–3 and then
        ' 4–8.
        Dim pointer As Integer = 1
        Dim cntr As Integer

        For cntr = 1 To IRFPAI_vars.Count

            datachunk = Mid(locdatastring, pointer, IRFPAI_vars(cntr).length)

            pointer += IRFPAI_vars(cntr).length

            If datachunk = StrDup(IRFPAI_vars(cntr).length, "*") Then
                datachunk = Nothing

            ElseIf IgnoreExtraData Then

                Dim needit As Boolean
                needit = Trim(IRFPAI_vars(cntr).fieldname) = "CNT_FILLER" Or Trim(IRFPAI_vars(cntr).fieldname) = "FILLER_END"

                If needit Or InStr(UCase(IRFPAI_vars(cntr).fieldname), "CMS_OTH") > 0 Then
                    datachunk = Nothing
                End If

            End If

            IRFPAI_vars(cntr).data = datachunk

        Next

        Exit Sub

' Any runtime error jumps here and ends the sub quietly, so fields after the failing one keep
' their earlier data.
ERR_BUILD_ASSESSMENT:

    End Sub

#End Region

End Module
