' Drives data entry through a screen set, one screen per pass. BeginScreenSetDataEntry copies its
' arguments into a new de_public, loads the screen set variables and creates a loading window,
' either vertical or standard. Each pass from DO_OVER loads the one-to-one recordsets, loads the
' screen list and the module's one-to-many recordsets, then runs StartDataEntry.BeginDataEntry,
' which leaves the next screen id in locScreen_Name. The loop ends when there are no screens or no
' next screen. At that point case saves run, shared state is cleared and each screen set recordset
' has its adapter closed.
Imports System.Data.OleDb

Imports ActiveReports
Imports IrfPaiValidation.basModuleValidate
Module basDataEntry

   
    Public Sub BeginScreenSetDataEntry(ByVal painted As Boolean, ByVal paintoption As String, ByVal dataconn As String, ByVal dictconn As String, ByVal screenset_name As String, _
ByVal screen_name As String, ByVal screen_title As String, ByVal apppath As String, ByVal helpfile As String, _
ByVal status As String, ByVal view_only As Boolean, ByVal password As String, ByVal userid As String, ByVal software_name As String, ByVal CallingForm As Object, _
 ByVal qid As String, ByVal newfontsize As Single, ByVal accessoptions As clsAccessibility, ByVal manual As Boolean, ByVal form_title As String)

        On Error GoTo ERROR_REFRESH
        Dim m As Integer
        Dim tempdatatable As DataTable
        Dim locScreen_Name As String = Nothing
        Dim locModuleName As String = Nothing
        Dim ModuleScreens As String = Nothing

        Screens = Nothing

        de_public = New clsPublicDeclares
        ' Any paintoption containing VERTICAL selects the vertical layout, which uses
        ' frmLoadingNew2 as its loading window.
        If InStr(paintoption, "VERTICAL") > 0 Then
            de_public.paintvertical = True
        End If

        If screen_name = Nothing Then
            ' Without a starting screen name, manual mode is turned off; 0 converts to False.
            manual = 0
        End If

        de_public.accessoptions = accessoptions
        de_public.pubpassword = password
        de_public.pubdictconn = dictconn
        de_public.gapppath = apppath
        de_public.ghelpfile = helpfile
        de_public.pubuserid = userid
        de_public.pubviewonly = view_only
        de_public.public_manual = manual

        ' Case is ignored here, so "Enabled" and "ENABLED" both turn on view status management.
        If (LCase(status) = "enabled") Then
            de_public.public_manageviewstatus = True
        Else
            de_public.public_manageviewstatus = False
        End If

        de_public.public_de_screenname = screen_name
        de_public.public_screentitle = screen_title
        de_public.public_de_screensetname = screenset_name
        de_public.public_de_qid = qid
        de_public.public_de_formtitle = form_title
        de_public.public_de_overridetable = Nothing
        de_public.public_de_dataconn = dataconn

        ' Recordsets are cleared before loading, so nothing from an earlier screen set is reused
        ' or closed twice.
        ScreensetRecordSets = Nothing
        Load_Screenset_Variables(dictconn, ScreensetVars, screenset_name)
        If de_public.paintvertical Then
            vertbackgroundWindow = New frmLoadingNew2
        Else
            backgroundWindow = New frmLoadingNew
        End If

DO_OVER:
        If de_public.paintvertical Then
            vertbackgroundWindow.Text = de_public.public_de_formtitle
            vertbackgroundWindow.Show()
        Else
            backgroundWindow.Text = de_public.public_de_formtitle
            backgroundWindow.Show()
        End If


        ' These are reset on every pass so values set while on one screen do not carry into the
        ' next.
        de_public.public_de_overridetable = Nothing
        de_public.stepup = Nothing
        de_public.tier = False
        Load_One_To_One_PublicRecordsets(manual, dictconn, screenset_name)

        ' Any error from this lookup is ignored, such as a missing recordset under ModuleName or
        ' an empty table. The next line restores the normal handler.
        On Error Resume Next
        tempdatatable = ScreensetRecordSets(ModuleName).zDataTable.rows(0)

        On Error GoTo ERROR_REFRESH
        ModuleScreens = Nothing
      
        ' Screens, locScreen_Name, locModuleName and ModuleScreens are read after this call, so
        ' the screen list and module details for this pass come from it.
        SilverLoadAllScreens(locScreen_Name, ModuleScreens, locModuleName, manual, dictconn, dataconn, screenset_name, Screens)
        ' An empty screen list ends the run after a notice, but still goes through the saves and
        ' cleanup.
        If Screens.Count = 0 Then
            If de_public.paintvertical Then
                vertbackgroundWindow.Refresh()
                MsgBox("This Section Does Not Apply")
                vertbackgroundWindow.Close()
            Else
                backgroundWindow.Refresh()
                MsgBox("This Section Does Not Apply")
                backgroundWindow.Close()
            End If
            GoTo READY_TO_END
        End If

        If locModuleName <> Nothing Then
            ' One-to-many recordsets are loaded only when a module was found for this pass.
            Load_One_To_Many_PublicRecordsets(ModuleScreens, locModuleName, dataconn)
        End If


        Dim startnow As New StartDataEntry
        startnow.BeginDataEntry(manual, painted, paintoption, dataconn, dictconn, screenset_name, de_public.public_de_screenname, de_public.public_screentitle, apppath, helpfile, status, locScreen_Name, _
       locModuleName, view_only, password, userid, software_name, CallingForm, qid, Nothing, de_public.public_de_overridetable, Screens, newfontsize, accessoptions, de_public.public_de_formtitle)
        ' An empty locScreen_Name after BeginDataEntry ends the screen set: the loading window
        ' closes and the save and cleanup under READY_TO_END run.
        If locScreen_Name = Nothing Then
            If de_public.paintvertical Then vertbackgroundWindow.Close() Else backgroundWindow.Close()
            GoTo READY_TO_END
        End If

        ' The id returned by BeginDataEntry is matched against each screen, and that screen's name
        ' and title become the current ones for the next pass.
        For m = 1 To Screens.Count
            If Screens.Item(m).id = locScreen_Name Then
                de_public.public_de_screenname = Screens.Item(m).screenname
                de_public.public_screentitle = Screens.Item(m).title
                Exit For
            End If
        Next
        startnow = Nothing

        GoTo DO_OVER

READY_TO_END:

        ' Case saves run once, after data entry on all screens has finished.
        ModuleValidate_CaseSaves(dataconn, dictconn, status, view_only, Nothing, qid)
        ScreensetVars = Nothing
        de_public = Nothing
        VarControlArray = Nothing
        ScreenVars = Nothing
        VarRules = Nothing
        ScreenControls = Nothing

        If ScreensetRecordSets Is Nothing Then
        Else
            For m = 1 To ScreensetRecordSets.Count
                ' Each part is passed to CloseAdapter and written back, so the item holds whatever
                ' CloseAdapter leaves in it.
                Dim MyConnection As OleDbConnection = ScreensetRecordSets.Item(m).zobjConn
                Dim MyOleDbDataAdapter As OleDbDataAdapter = ScreensetRecordSets.Item(m).zobjAdapter
                Dim MyOleDbCommand As OleDbCommand = ScreensetRecordSets.Item(m).zSQLCommand
                Dim MyDataTable As DataTable = ScreensetRecordSets.Item(m).zDataTable
                Call CloseAdapter(MyConnection, MyOleDbDataAdapter, MyOleDbCommand, MyDataTable)
                ScreensetRecordSets.Item(m).zDataTable = MyDataTable
                ScreensetRecordSets.Item(m).zSQLCommand = MyOleDbCommand
                ScreensetRecordSets.Item(m).zobjAdapter = MyOleDbDataAdapter
                ScreensetRecordSets.Item(m).zobjConn = MyConnection

            Next
            ScreensetRecordSets = Nothing
        End If

        ScreensetRecordSets = Nothing
        Screens = Nothing

        Exit Sub
ERROR_REFRESH:
        ' An error outside the Resume Next section jumps here, so the saves and cleanup under
        ' READY_TO_END are skipped.
        MsgBox("Begin Data Entry:" + Err.Description)
    End Sub


End Module
