Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports FENTAVEL

' Main's login loop runs on the test's thread and the timer below looks at every open form, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The program's start as basMain.Main runs it, then its login window, used through its own controls as a user would.
Public Class LoginTests

    ''' <summary>
    ''' The callback is called again and again with the login window and the main window, each
    ''' Nothing while not shown, so stage makes each action happen once and in order: 0 signs in, 1
    ''' reads the main window and logs off, 2 cancels the returned login window. The locals are
    ''' filled inside the callback and checked only after RunMain has returned.
    ''' </summary>
    <Fact>
    Public Sub TheAdministratorSignsInAndTheMainWindowShowsThePatients()
        Dim dir = DataFolder()
        Dim stage As Integer, shownUser As String = Nothing, shownAdmin As Boolean, onWhileIn As String = Nothing
        Dim patients As String() = Nothing, columns As String() = Nothing, loginHidden As Boolean, loginCleared As Boolean
        Dim said = RunMain(dir, Sub(login, main)
                               If stage = 0 AndAlso login IsNot Nothing Then
                                   stage = 1
                                   SignIn(login, "admin", "admin123")
                               ElseIf stage = 1 AndAlso main IsNot Nothing Then
                                   stage = 2
                                   shownUser = CStr(ModuleField("basFENTAVEL", "CurrentUserName"))
                                   shownAdmin = CBool(ModuleField("basFENTAVEL", "systemAdmin"))
                                   ' ISON is read while the admin is signed in; the same column is
                                   ' read again after logging off, and the two values must differ
                                   ' ("*" then " ").
                                   onWhileIn = Employee(dir, "ISON")
                                   ' The callback gets Nothing for a window that is not shown, so
                                   ' Nothing here means the login window is hidden while the main
                                   ' window is up.
                                   loginHidden = login Is Nothing
                                   columns = main.patientDBList.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text).ToArray()
                                   ' SubItems(1) is the "Last Name" column, the second header in
                                   ' the list checked below.
                                   patients = main.patientDBList.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToArray()
                                   Click(main, main.logOff) ' log off, back to the login window
                               ElseIf stage = 2 AndAlso login IsNot Nothing AndAlso main Is Nothing Then
                                   stage = 3
                                   ' The stage-2 branch runs only once the main window is gone, so
                                   ' this sees the login fields after log off and not the ones
                                   ' typed to sign in.
                                   loginCleared = Ctl(login, "Username").Text = "" AndAlso Ctl(login, "Password").Text = ""
                                   Click(login, Ctl(login, "btnCancel")) ' closing the login window ends Main
                               End If
                           End Sub)
        Assert.Empty(said)
        ' Stage reaches 3 only if every branch ran, so a login window that never came back would
        ' stop it at 2.
        Assert.Equal(3, stage)
        Assert.Equal("admin", shownUser)
        Assert.True(shownAdmin)
        Assert.True(loginHidden)
        Assert.Equal("*", onWhileIn)
        Assert.Equal({"P#", "Last Name", "First Name", "MI", "SSN", "Unit", "Medicare Number", "Medicaid Number", "Date of Birth", "Patient ID #", "FENTAVEL Internal ID #"}, columns)
        Assert.Equal({"TESTPATIENT"}, patients)
        Assert.True(loginCleared)
        Assert.Equal(" ", Employee(dir, "ISON"))
        Assert.NotEqual("", Employee(dir, "LOGOUTTIME"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefused()
        Dim dir = DataFolder()
        Dim stage As Integer, mainShown As Boolean, passwordCleared As Boolean
        Dim said = RunMain(dir, Sub(login, main)
                               ' This is set on any tick on which the main window exists, so a
                               ' main window shown even briefly fails the test.
                               If main IsNot Nothing Then mainShown = True
                               If stage = 0 AndAlso login IsNot Nothing Then
                                   stage = 1
                                   ' The password is one character short of the right one.
                                   SignIn(login, "admin", "admin12")
                               ElseIf stage = 1 AndAlso login IsNot Nothing AndAlso Ctl(login, "Password").Text = "" Then
                                   stage = 2
                                   passwordCleared = True
                                   Click(login, Ctl(login, "btnCancel"))
                               End If
                           End Sub)
        Assert.Equal({"The User ID or password is incorrect.  Please try again."}, said)
        Assert.Equal(2, stage)
        Assert.False(mainShown)
        Assert.True(passwordCleared)
        ' With a refused sign-in no signed-in mark may be written for the user.
        Assert.NotEqual("*", Employee(dir, "ISON"))
        Directory.Delete(dir, True)
    End Sub

End Class
