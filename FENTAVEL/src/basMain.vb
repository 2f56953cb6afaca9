' Runs program startup and provides helpers for connection strings, the employee-table upgrade
' offer and path splitting. Main fills in missing settings, shows frmPathPick for each missing
' data or tracking database, then builds the Jet connection strings from whatever DataPath holds
' after those dialogs. It then loads the dictionary collections, makes sure an archive database
' exists, saves the settings, and offers the upgrade before the login. The connection strings must
' be set before anything that reads the dictionary connection.
Option Strict On
Option Explicit On
Imports System.Net
Imports System.Net.Security
Module basMain

    ''' <summary>
    ''' These three stay Nothing until Main copies them from the validator after its LoadCollections
    ''' call.
    ''' </summary>
    Public IRFPAI_vars As Collection = Nothing
    Public IRFPAI_header_vars As Collection = Nothing
    Public IRFPAI_trailer_vars As Collection = Nothing
    Public ArchiveMode As Boolean = False

    Sub Main()
        ' Any failure in the startup steps jumps to err_handler, which reports it and leaves Main
        ' without showing the login.
        On Error GoTo err_handler

        ShowErrors = True
        changesMade = False

        Application.EnableVisualStyles()

        AccessOptions = New clsAccessibility

        If My.Settings.SAPI = True Then AccessOptions.UsingSAPI = My.Settings.SAPI

        If My.Settings.SAPI = True Then
            Voice = CreateVoice()
            ' CreateVoice returns Nothing when the COM object cannot be created; startup only
            ' warns and continues with Voice unset.
            If Voice Is Nothing Then
                Share.MsgBox("Voice SAPI is not installed", MessageBoxIcon.Hand)
            End If
        End If

        'set the data and dictionary pathnames

        'Ensure that the last character in the string is the directory separator "\"
        If Trim(My.Settings.DataPath & vbNullString) = vbNullString Then
            ' An empty or blank DataPath falls back to the startup folder, and QualifyPath gives
            ' it the trailing separator the later concatenations rely on.
            My.Settings.DataPath = Share.QualifyPath(Application.StartupPath)
        Else
            My.Settings.DataPath = Share.QualifyPath(My.Settings.DataPath)
        End If

        If My.Computer.FileSystem.FileExists(My.Settings.DataPath & ModuleName & ".MDB") = True Then

        Else
            frmPathPick.ShowDialog()
        End If
        If My.Computer.FileSystem.FileExists(My.Settings.DataPath & ModuleName & "TRACK.MDB") = True Then

        Else
            frmPathPick.ShowDialog()
        End If
        ' this is control module for all modules
        SetDataConnVars()

        'Load collections of records from Master.PCF file - Common to all States
        ManageVars.LoadMasterPCFile(ModuleDictConn)

        'Load collections of records from PCF file
        Dim i_clsIRFPAIValidate As New IRF_PAI_Validation.clsIRFPAIValidate()
        ' The collections are read through the dictionary connection, so SetDataConnVars must
        ' already have run.
        i_clsIRFPAIValidate.LoadCollections(ModuleDictConn, Nothing)

        IRFPAI_vars = i_clsIRFPAIValidate.IRFPAIVars
        IRFPAI_header_vars = i_clsIRFPAIValidate.HeaderVars
        IRFPAI_trailer_vars = i_clsIRFPAIValidate.TrailerVars

        ' Only the validator is released; its collections stay reachable through the module
        ' fields.
        i_clsIRFPAIValidate = Nothing

        'Initialize non-visual fields
        UpdateFacilityNonVisualFields()

        'Set current record values to Nothing
        CurrentFacility = Nothing
        CurrentPatient = Nothing
        CurrentQID = Nothing


        'FENTAVEL 2.3.0.0 changes
        'Set the acrhive database option
        If Trim(My.Settings.archiveInf & vbNullString) = vbNullString Then
            ' With no archive configured, empty.mdb from the startup folder is copied into the
            ' data folder unless an archive is already there, and that path is recorded.
            If Not My.Computer.FileSystem.FileExists(Share.QualifyPath(My.Settings.DataPath) & ModuleName & "ARCH.MDB") = True Then
                My.Computer.FileSystem.CopyFile(Share.QualifyPath(Application.StartupPath) & ModuleName & "empty.mdb", Share.QualifyPath(My.Settings.DataPath) & ModuleName & "ARCH.MDB")
            End If
            My.Settings.archiveInf = Share.QualifyPath(My.Settings.DataPath) & ModuleName & "ARCH.MDB"
        Else
            ' A configured archive that no longer exists falls back to the same default file in
            ' the data folder, while an existing one is kept unchanged.
            If Not My.Computer.FileSystem.FileExists(My.Settings.archiveInf) = True Then
                If Not My.Computer.FileSystem.FileExists(Share.QualifyPath(My.Settings.DataPath) & ModuleName & "ARCH.MDB") = True Then
                    My.Computer.FileSystem.CopyFile(Share.QualifyPath(Application.StartupPath) & ModuleName & "empty.mdb", Share.QualifyPath(My.Settings.DataPath) & ModuleName & "ARCH.MDB")
                End If
                My.Settings.archiveInf = Share.QualifyPath(My.Settings.DataPath) & ModuleName & "ARCH.MDB"
            Else

            End If

        End If


        ' Saving keeps any DataPath or archiveInf change for later runs.
        My.Settings.Save()

        TrackedObjects = InitTrackedObjectsCollection()

        ' The upgrade runs before the login so that the login sees the upgraded employee data.
        OfferUpgrade()
        frmLogin.ShowDialog()

        Exit Sub

err_handler:

        Share.MsgBox(Err.Description & Space(2) & ProgramName & " will now terminate.", MessageBoxIcon.Hand)

    End Sub

    ''' <summary>
    ''' While the data file still holds the plain EMPLOYEE table, every start offers the upgrade (frmEncrypt) before
    ''' the login; declined or cancelled, the login goes on with the old table.
    ''' </summary>
    Sub OfferUpgrade()
        ' AndAlso means the question is asked only while the old table still exists.
        If oldEmpTabExists() AndAlso MessageBox.Show("The FENTAVEL database has not been upgraded: the employee information is not encrypted yet.  Would you like to upgrade it now?", _
                                                     "Database Upgrade", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            frmEncrypt.ShowDialog()
            frmEncrypt.Dispose()
        End If
    End Sub

    Public Function CreateVoice() As Object
        Try
            ' Any failure to create the late-bound object, such as SAPI not being registered, is
            ' caught and turned into Nothing.
            Return CreateObject("SAPI.SpVoice")
        Catch
            Return Nothing
        End Try
    End Function

    Public Sub SetDataConnVars()
        ' The dictionary, ICD9, export and printer databases come from the program folder, while
        ' the data, employee and tracking databases come from DataPath.
        ModuleDictConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & Share.QualifyPath(Application.StartupPath) & ModuleName & "dict.mdb"
        ModuleICD9Conn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & Share.QualifyPath(Application.StartupPath) & "ICD9.mdb"
        ModuleDataConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & Share.QualifyPath(My.Settings.DataPath) & ModuleName & ".mdb"
        ' The employee file the upgrade (frmEncrypt) creates; while the old EMPLOYEE table is still in the data file,
        ' the callers use ModuleDataConn instead.
        ModuleEmpConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & Share.QualifyPath(My.Settings.DataPath) & EmpModuleName & ".mdb"
        ModuleExportConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & Share.QualifyPath(Application.StartupPath) & "export.mdb"
        ModulePrinterConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & Share.QualifyPath(Application.StartupPath) & "printer.mdb"
        ModuleTrackConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & Share.QualifyPath(My.Settings.DataPath) & ModuleName & "track.mdb"
    End Sub



    ''' <summary>
    ''' Splits a path at its last backslash, returning the folder with its backslash and putting the
    ''' name after it in outfile; for example "C:\data\f.mdb" gives z = 8, a return of "C:\data\"
    ''' and outfile "f.mdb".
    ''' </summary>
    Public Function Parse_Dir(ByVal locstr As String, ByRef outfile As String) As String
        On Error GoTo err_Handler

        Dim x As Integer, y As String, z As Integer
        Parse_Dir = locstr
        outfile = "nofile"
        z = 0

        For x = 1 To Len(locstr)
            y = Mid(locstr, x, 1)
            If y = "\" Then
                z = x
            ElseIf y = Space(1) Then
                'pass
            End If
        Next

        ' With no backslash the whole input is taken as the file name and the folder is empty.
        If z = 0 Then
            Parse_Dir = vbNullString
            outfile = locstr
            Return Parse_Dir
        End If

        ' When the path ends in a backslash, outfile keeps "nofile".
        If z < Len(locstr) Then outfile = Mid(locstr, z + 1, Len(locstr))

        Return Mid(locstr, 1, z)

err_Handler:

    End Function

End Module
