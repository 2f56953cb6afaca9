Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports FENTAVEL

''' <summary>
''' The main program (003) started as basMain.Main starts it, on a data folder of its own, with a timer that acts as the
''' user on the windows it shows and answers its message boxes.
''' </summary>
Friend Module ProgramSession

    Public ReadOnly Program As Assembly = GetType(frmLogin).Assembly

    ' What the program asks at each start, before the login, while the data file keeps its employees unencrypted, as the shipped one does.
    Public Const Upgrade = "The FENTAVEL database has not been upgraded: the employee information is not encrypted yet.  Would you like to upgrade it now?"

    ' A field of one of the program's modules (they are Friend).
    Public Function ModuleField(ByVal moduleName As String, ByVal name As String) As Object
        Return Program.GetType("FENTAVEL." & moduleName).GetField(name).GetValue(Nothing)
    End Function

    Public Sub SetField(ByVal moduleName As String, ByVal name As String, ByVal value As Object)
        Program.GetType("FENTAVEL." & moduleName).GetField(name).SetValue(Nothing, value)
    End Sub

    Public Function Run(ByVal moduleName As String, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return Program.GetType("FENTAVEL." & moduleName).GetMethod(name).Invoke(Nothing, args)
    End Function

    Public ReadOnly Property Settings As Object
        Get
            Return Program.GetType("FENTAVEL.My.MySettings").GetProperty("Default").GetValue(Nothing)
        End Get
    End Property

    Public Function Ctl(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ' Every control on a control, at any depth.
    Public Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ' Selects the row of the list whose column holds text, as a click on it would.
    Public Sub SelectRow(ByVal list As ListView, ByVal column As Integer, ByVal text As String)
        list.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(column).Text = text).Selected = True
    End Sub

    ' Fills the login window and presses OK.
    Public Sub SignIn(ByVal login As Form, ByVal user As String, ByVal password As String)
        Ctl(login, "Username").Text = user
        Ctl(login, "Password").Text = password
        Click(login, Ctl(login, "btnOK"))
    End Sub

    ' Runs SQL (its ? given by values) on a data file; returns the first column of the first row, "" for none or Null.
    Public Function Sql(ByVal file As String, ByVal text As String, ByVal ParamArray values() As Object) As String
        Using cn As New SqliteConnection("Data Source=" & file)
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = text
                For Each v In values
                    cmd.Parameters.Add(New SqliteParameter With {.Value = v})
                Next
                Return If(cmd.ExecuteScalar(), "").ToString()
            End Using
        End Using
    End Function

    Public Function Employee(ByVal dataFolder As String, ByVal column As String) As String
        Return Sql(dataFolder & "IRF.MDB", "SELECT " & column & " FROM EMPLOYEE WHERE LOGNAME = 'admin'")
    End Function

    ' A data folder with copies of the shipped data files and one patient, set as the program's DataPath; the backup
    ' folder is set so that the main window does not ask for one.
    Public Function DataFolder() As String
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "login_" & Guid.NewGuid().ToString("N"))).FullName & "/"
        ' Mono's file dialog falls back to the desktop folder and stalls on a message when it is missing, as on a new machine
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        File.Copy(Path.Combine(BinFolder, "IRF.MDB"), dir & "IRF.MDB")
        File.Copy(Path.Combine(BinFolder, "IRFTRACK.MDB"), dir & "IRFTRACK.MDB")
        Sql(dir & "IRF.MDB", "INSERT INTO PATIENTS (FU_PATID, IRF4, IRF5A, IRF6, IRF7, IRF5B) VALUES ('1', 'ANN', 'TESTPATIENT', '01/01/1950', '000000001', 'PC0001');" &
            "UPDATE FACILITY SET LAST_PAT_ID = '1'")
        Settings.Item("DataPath") = dir
        Settings.Item("BackupPath") = dir
        Return dir
    End Function

    ' Starts the program as basMain.Main does and shows its login window; every 100 ms step gets the login window and
    ' the main window (Nothing while not shown) and does what the user would. Message boxes are answered with OK (or No)
    ' and their texts returned. Main itself cannot run here: it takes the dictionary and the other program files from
    ' Application.StartupPath, which in a test is the test host's folder, so its steps are taken one by one with the
    ' tests' folder (where the build puts the program and its files) as the program's folder. answer, when given, names
    ' the button for a message box's text (Nothing: OK or No). The upgrade question is not returned.
    Public Function RunMain(ByVal dataFolder As String, ByVal stepAct As Action(Of frmLogin, frmMain), Optional ByVal answer As Func(Of String, String) = Nothing) As List(Of String)
        Dim said As New List(Of String), started = Now, failed As Exception = Nothing, loginForm As Form = Nothing, answered As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim open As List(Of Form)
                               Try
                                   open = Application.OpenForms.Cast(Of Form)().ToList()
                               Catch ex As InvalidOperationException ' the import's worker thread opened or closed a message box meanwhile
                                   Return
                               End Try
                               If failed Is Nothing AndAlso (Now - started).TotalSeconds > 60 Then failed = New TimeoutException("The session did not end within 60 s.")
                               Dim boxes = open.Where(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm").ToList()
                               For Each box In boxes
                                   If Not answered.Add(box) Then Continue For
                                   said.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                   Dim choice = If(answer Is Nothing OrElse failed IsNot Nothing, Nothing, answer(said.Last()))
                                   Dim button = box.Controls.OfType(Of Button)().First(Function(b) If(choice Is Nothing, b.Text = "OK" OrElse b.Text = "No", b.Text = choice))
                                   ' pressed on the box's own thread: the import shows its boxes from its worker thread
                                   box.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
                                   Exit For
                               Next
                               If boxes.Count > 0 Then Return
                               If failed IsNot Nothing Then
                                   ' A step failed or the run timed out: the top modal window is cancelled (the main
                                   ' window without its exit prompt), down to the login (which a previous session's
                                   ' windows may have left out of OpenForms), so that every modal loop ends.
                                   Dim top = If(open.LastOrDefault(Function(f) f.Modal), loginForm)
                                   If TypeOf top Is frmMain Then GetType(frmMain).GetField("byPassExit", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(top, True)
                                   If top IsNot Nothing Then top.BeginInvoke(New MethodInvoker(Sub() top.DialogResult = DialogResult.Cancel))
                                   Return
                               End If
                               Dim login = open.OfType(Of frmLogin)().FirstOrDefault(Function(f) f.Visible AndAlso f.Enabled)
                               Dim main = open.OfType(Of frmMain)().FirstOrDefault(Function(f) f.Visible)
                               Try
                                   If login IsNot Nothing OrElse main IsNot Nothing Then stepAct(login, main)
                               Catch ex As Exception
                                   failed = ex
                               End Try
                           End Sub
        t.Start()
        Try
            ' basMain.Main, step by step
            SetField("basModuleShare", "ShowErrors", True)
            SetField("basFENTAVEL", "changesMade", False)
            SetField("basModuleShare", "AccessOptions", New clsAccessibility)
            Assert.True(File.Exists(dataFolder & "IRF.MDB") AndAlso File.Exists(dataFolder & "IRFTRACK.MDB")) ' the path check
            Run("basMain", "SetDataConnVars")
            For Each conn In {"ModuleDictConn=IRFdict.mdb", "ModuleICD9Conn=ICD9.mdb", "ModuleExportConn=export.mdb", "ModulePrinterConn=printer.mdb"}
                SetField("basModuleShare", conn.Split("="c)(0), "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & Path.Combine(BinFolder, conn.Split("="c)(1)))
            Next
            Dim dictConn = ModuleField("basModuleShare", "ModuleDictConn")
            Run("ManageVars", "LoadMasterPCFile", dictConn)
            Dim validate As New IRF_PAI_Validation.clsIRFPAIValidate
            validate.LoadCollections(dictConn, Nothing)
            SetField("basMain", "IRFPAI_vars", validate.IRFPAIVars)
            SetField("basMain", "IRFPAI_header_vars", validate.HeaderVars)
            SetField("basMain", "IRFPAI_trailer_vars", validate.TrailerVars)
            Run("basFacility", "UpdateFacilityNonVisualFields")
            File.Copy(Path.Combine(BinFolder, "IRFempty.mdb"), dataFolder & "IRFARCH.MDB")
            Settings.Item("archiveInf") = dataFolder & "IRFARCH.MDB"
            Settings.Save()
            SetField("basTracking", "TrackedObjects", Run("basTracking", "InitTrackedObjectsCollection"))
            Dim forms As Object = Program.GetType("FENTAVEL.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
            Run("basMain", "OfferUpgrade")
            loginForm = forms.frmLogin
            loginForm.ShowDialog()
        Finally
            t.Dispose()
            For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                f.Dispose()
            Next
            ' the session's fonts are finalized now, not on the finalizer thread while the next session makes its own:
            ' libgdiplus's font code is not safe for that
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try
        If failed IsNot Nothing Then Throw New Exception(String.Join(" | ", said), failed)
        said.RemoveAll(Function(text) text = Upgrade)
        Return said
    End Function

    ' Clicks a button once the timer's tick has returned, as a click from the message loop.
    Public Sub Click(ByVal f As Form, ByVal button As Object)
        f.BeginInvoke(New MethodInvoker(Sub() button.PerformClick()))
    End Sub

End Module
