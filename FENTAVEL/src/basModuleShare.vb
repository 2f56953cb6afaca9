' Holds module-wide state shared across the program and a set of general helpers. The public
' fields keep the current facility, patient, user and connection strings that query code such as
' basModulePatch passes to Transaction. They start as Nothing, so the connections must be assigned
' before any helper here that runs a query. The helpers open context help through the HTML Help
' control, fill a clsModuleConfig from the version constants and the dictionary, probe a web
' address, check for plans marked in use, name the current time zone, and create indexes that the
' dictionary lists but the data database lacks.
Option Strict Off
Option Explicit On 

Imports System.ComponentModel

Imports Microsoft.Win32
Imports System
Imports ADODB
Module basModuleShare

#Region "Private declarations"
    ''' <summary>
    ''' Binds to the ANSI entry HtmlHelpA. Passing HH_HELP_CONTEXT as uCommand makes dwData a
    ''' context number, so the call opens the topic mapped to that number.
    ''' </summary>
    Public Declare Function HTMLHelp_BaseCall Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hWnd As IntPtr, ByVal lpHelpFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer
    Public Const HH_HELP_CONTEXT As Integer = 15

#End Region

#Region "Public creation declarations"

    ''' <summary>
    ''' Only a bare file name; GetGeneralHelp joins it to the application's folder.
    ''' </summary>
    Public gsModuleHelpFileName As String = "IRFHELP32.CHM"

    Public CurrentFacility As String = Nothing
    Public CurrentPatient As String = Nothing
    Public CurrentQID As String = Nothing
    Public CurrentCorrNum As String = Nothing
    Public CurrentUserAccessLevel As String = Nothing

    Public ProgramName As String = "FENTAVEL"
    ''' <summary>
    ''' Also serves as the name of a data table in AnyPlansAreInUse, as the prefix of the index
    ''' dictionary table and as the start of the patch report title.
    ''' </summary>
    Public ModuleName As String = "IRF"
    Public EmpModuleName As String = "EMP"

    ''' <summary>
    ''' The dictionary connection is read for versions, system and the index list; the data
    ''' connection serves patch_history and the plan table.
    ''' </summary>
    Public ModuleDictConn As String = Nothing
    Public ModuleDataConn As String = Nothing
    Public ModuleEmpConn As String = Nothing
    Public ModuleArchiveConn As String = Nothing
    Public ModuleExportConn As String = Nothing
    Public ModulePrinterConn As String = Nothing
    Public ModuleICD9Conn As String = Nothing
    Public ModuleTrackConn As String = Nothing

    Public AccessOptions As clsAccessibility
    Public PlanSynchEnabled As Boolean
    Public ShowErrors As Boolean

    ''' <summary>
    ''' Copied into clsModuleConfig by GetModuleConfig; ApplyPatches writes the same value to the
    ''' version table.
    ''' </summary>
    Public Const Version_ID As String = "2.5"
    Public Const Version_Date As String = "10/01/2011"

#End Region

#Region "Other public declarations"

    Public Const MAXLEN_NOTES_FIELD As Integer = 4000

    Public Structure MODULE_ERROR_TYPE
        Public errororder As Integer
        Public errorstring As String
        Public errortype As String
        Public tabtitle As String
        Public subtabtitle As String
        Public errordesc As String
    End Structure

#End Region

#Region "Functions"

    Public Sub GetGeneralHelp(ByVal lochWnd As Long, ByVal locHelpContextID As Integer)

        ' Errors from the file check or the help call are ignored, so a failure here shows
        ' nothing.
        On Error Resume Next
        'checks if help file exists in the application directory,
        'if not found, error will occur
        If My.Computer.FileSystem.FileExists(QualifyPath(My.Application.Info.DirectoryPath()) & gsModuleHelpFileName) Then
            GetHTMLHelp(lochWnd, QualifyPath(My.Application.Info.DirectoryPath()) & gsModuleHelpFileName, locHelpContextID)
        Else
            MsgBox("The help file, " & QualifyPath(My.Application.Info.DirectoryPath()) & gsModuleHelpFileName & ", could not be found.", MsgBoxStyle.Critical)
        End If

    End Sub

    ''' <summary>
    ''' The return value of the help call is stored but never checked, so a topic that fails to open
    ''' raises no message.
    ''' </summary>
    Public Sub GetHTMLHelp(ByVal ParentWindow As Long, ByVal HelpFile As String, ByVal ContextID As Integer)

        On Error GoTo ERROR_LABEL
        Dim lRet As Long

        lRet = HTMLHelp_BaseCall(ParentWindow, HelpFile, HH_HELP_CONTEXT, ContextID)
        Exit Sub

ERROR_LABEL:
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Element 0 is never examined and the running maximum starts at 0. For {9, 3, 7, 7} the scan
    ''' of items 1 to 3 returns 7 with WhichItem = 2, the first of the tied values. If no element is
    ''' above 0, the result is 0 and WhichItem keeps whatever the caller passed in.
    ''' </summary>
    Public Function GetMax(ByRef locVals() As Integer, ByRef WhichItem As Integer) As Integer

        'the value is returned in the function's return value and the
        'item's subscipt is returned in the ByRef variable - WhichItem

        Dim I As Integer
        Dim locMax As Integer

        On Error Resume Next

        locMax = 0

        For I = 1 To UBound(locVals)
            If locVals(I) > locMax Then
                locMax = locVals(I)
                WhichItem = I
            End If
        Next

        GetMax = locMax

    End Function

    ''' <summary>
    ''' The ByRef argument is replaced with a new instance, so any object the caller passed in is
    ''' dropped instead of updated.
    ''' </summary>
    Public Sub GetModuleConfig(ByRef locModuleConfig As clsModuleConfig)

        Dim p_oRs As DataSet = Nothing

        locModuleConfig = Nothing
        locModuleConfig = New clsModuleConfig

        locModuleConfig.VersionID = Version_ID
        locModuleConfig.VersionDate = Version_Date

        p_oRs = Transaction.OpenRecordset("SELECT versiondate FROM system", basModuleShare.ModuleDictConn)

        ' An empty system table leaves DictionaryDate at the new object's default.
        If p_oRs.Tables("BASE").Rows.Count > 0 Then
            With p_oRs.Tables("BASE").Rows(0)
                ' Only the first row is used, and its trimmed text is cut to its first ten
                ' characters.
                locModuleConfig.DictionaryDate = Mid(Trim(.Item("versiondate").ToString), 1, 10)
            End With
        End If

        p_oRs.Dispose()

    End Sub

    ''' <summary>
    ''' Returns True when the address answers over http or https. On failure it returns False with a
    ''' readable reason in locError, except in the cases noted below.
    ''' </summary>
    Public Function TestURLConnection(ByRef locURL As String, ByVal locProtocol As String, ByRef locError As String) As Boolean

        Select Case locProtocol
            Case "http", "https"

                Dim request As System.Net.HttpWebRequest
                Dim response As System.Net.HttpWebResponse

                Try

                    request = CType(System.Net.WebRequest.Create(locURL), System.Net.HttpWebRequest)

                    ' Sends the current Windows user's credentials, so servers using integrated
                    ' authentication can accept the request.
                    request.Credentials = System.Net.CredentialCache.DefaultCredentials

                    ' Any response that raises no exception counts as reachable; closing it
                    ' releases the connection.
                    response = CType(request.GetResponse(), System.Net.HttpWebResponse)
                    response.Close()

                    TestURLConnection = True

                Catch e As System.Net.WebException
                    TestURLConnection = False

                    Select Case e.Status
                        Case System.Net.WebExceptionStatus.ProtocolError
                            Dim resp As System.Net.HttpWebResponse
                            Dim val As Integer

                            resp = CType(e.Response, System.Net.HttpWebResponse)
                            val = CType(resp.StatusCode, Integer)

                            ' A 401 still proves that the server is up and answering, only that it
                            ' wants different credentials, so it counts as reachable.
                            If Trim(val.ToString()) = "401" Then
                                TestURLConnection = True
                            Else
                                ' A 404, for example, gives "Protocol error:  404 - NotFound".
                                locError = "Protocol error:  " & val.ToString + " - " & resp.StatusCode.ToString()
                            End If

                            resp.Close()
                            resp = Nothing
                        Case System.Net.WebExceptionStatus.CacheEntryNotFound
                            locError = "Cache entry not found"
                        Case System.Net.WebExceptionStatus.ConnectFailure
                            locError = "Connect failure"
                        Case System.Net.WebExceptionStatus.ConnectionClosed
                            locError = "Connection closed"
                        Case System.Net.WebExceptionStatus.MessageLengthLimitExceeded
                            locError = "Message length limit exceeded"
                        Case System.Net.WebExceptionStatus.NameResolutionFailure
                            locError = "Name resolution failure"
                        Case System.Net.WebExceptionStatus.Pending
                            locError = "Pending"
                        Case System.Net.WebExceptionStatus.PipelineFailure
                            locError = "Pipeline failure"
                        Case System.Net.WebExceptionStatus.ProxyNameResolutionFailure
                            locError = "Proxy name resolution failure"
                        Case System.Net.WebExceptionStatus.ReceiveFailure
                            locError = "Receive failure"
                        Case System.Net.WebExceptionStatus.RequestCanceled
                            locError = "Request canceled"
                        Case System.Net.WebExceptionStatus.RequestProhibitedByCachePolicy
                            locError = "Request prohibited by cache policy"
                        Case System.Net.WebExceptionStatus.RequestProhibitedByProxy
                            locError = "Request prohibited by policy"
                        Case System.Net.WebExceptionStatus.SecureChannelFailure
                            ' Shows a message instead of filling locError, so the caller gets
                            ' False with locError unchanged.
                            MsgBox("Secure channel failure", MsgBoxStyle.Critical)
                        Case System.Net.WebExceptionStatus.SendFailure
                            locError = "Send failure"
                        Case System.Net.WebExceptionStatus.ServerProtocolViolation
                            locError = "Server protocol violation"
                        Case System.Net.WebExceptionStatus.Success
                            locError = "Success"
                        Case System.Net.WebExceptionStatus.Timeout
                            locError = "Timeout"
                        Case System.Net.WebExceptionStatus.TrustFailure
                            locError = "Trust failure"
                        Case System.Net.WebExceptionStatus.UnknownError
                            locError = "Unknown error"
                    End Select
                Catch ex As Exception
                    TestURLConnection = False
                    locError = ex.Message
                End Try

                request = Nothing
                response = Nothing

            ' Any other protocol skips the test: the result stays False and locError is untouched.
            Case Else

        End Select

    End Function

    ''' <summary>
    ''' True when at least one row of the module's plan table has IsInUse set to "*".
    ''' </summary>
    Public Function AnyPlansAreInUse() As Boolean

        On Error GoTo ERROR_HANDLER

        Dim p_oRs As DataSet
        Dim sSQL As String

        ' With ModuleName "IRF" this becomes SELECT IsInUse FROM IRF WHERE isinuse = '*'.
        sSQL = "SELECT IsInUse FROM " & ModuleName & " WHERE isinuse = '*'"
        p_oRs = Transaction.OpenRecordset(sSQL, basModuleShare.ModuleDataConn)
        ' A query that returns Nothing ends the function with the default False.
        If p_oRs Is Nothing Then Exit Function

        If p_oRs.Tables("BASE").Rows.Count > 0 Then
            p_oRs.Dispose()
            AnyPlansAreInUse = True
            Exit Function
        Else
            p_oRs.Dispose()
            AnyPlansAreInUse = False
            Exit Function
        End If

ERROR_HANDLER:

        ' With ShowErrors off, Resume Next continues with the statement after the one that failed
        ' instead of reaching the cleanup below.
        If ShowErrors Then
            Call MsgBox("An error occurred in AnyPlansAreInUse.  Please see your System Administrator." _
                    & vbCrLf & vbCrLf & "Error is:  " & Err.Description, MsgBoxStyle.Critical)
        Else
            Resume Next
        End If

        If p_oRs IsNot Nothing Then p_oRs.Dispose()

        Exit Function

    End Function

    ''' <summary>
    ''' IIf evaluates both names; the daylight name is returned only while the current local time is
    ''' in daylight saving time.
    ''' </summary>
    Public Function GetTimeZone() As String
        Return CStr(IIf(System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(Now), _
               System.TimeZone.CurrentTimeZone.DaylightName, _
               System.TimeZone.CurrentTimeZone.StandardName))
    End Function

    ''' <summary>
    ''' Compares the index list kept in the dictionary with the indexes that already exist in the
    ''' data database, and creates each one that is missing.
    ''' </summary>
    Public Sub CreateModuleIndexes(ByVal locModuleDataConn As String)

        Dim I As Integer
        Dim X As Integer
        Dim bIsMatch As Boolean
        Dim sIndexName As String
        Dim sTableName As String
        Dim sIndexFields As String
        Dim sSQL As String
        Dim p_oDict As DataSet = Nothing
        Dim p_oDB As DataTable = Nothing

        On Error GoTo ERROR_HANDLER

        ' Each dictionary row gives the index name, its table and its comma-separated fields, e.g.
        ' "IRF_INDEX" when ModuleName is "IRF".
        p_oDict = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & "_INDEX", basModuleShare.ModuleDictConn)

        GetIndexSchemaDataSet(ModuleName, p_oDB, locModuleDataConn, My.MySettings.Default.DataPath)

        With p_oDict
            For I = 0 To .Tables("BASE").Rows.Count - 1

                sIndexName = UCase(Trim(.Tables("BASE").Rows(I)("INDEXNAME")))

                sTableName = UCase(Trim(.Tables("BASE").Rows(I)("TABLENAME")))
                sIndexFields = UCase(Trim(.Tables("BASE").Rows(I)("INDEXFIELDS")))

                bIsMatch = False

                ' A match needs the same name and table, compared without regard to case; the
                ' fields are not compared, so an existing index with different fields is left
                ' alone.
                For X = 0 To p_oDB.Rows.Count - 1
                    If UCase(Trim(p_oDB.Rows(X)("INDEX_NAME") & "")) = sIndexName And UCase(Trim(p_oDB.Rows(X)("TABLE_NAME") & "")) = sTableName Then
                        bIsMatch = True
                        Exit For
                    End If
                Next

                If bIsMatch = False Then
                    ' A row PrimaryKey / irf / a, b yields CREATE INDEX PRIMARYKEY ON [IRF] (A,
                    ' B), since every part is uppercased above.
                    sSQL = "CREATE INDEX " & sIndexName & " ON [" & sTableName & "] (" & sIndexFields & ")"

                    ' Only an index named PRIMARYKEY becomes the table's primary key.
                    If UCase(sIndexName) = "PRIMARYKEY" Then
                        sSQL = sSQL & " WITH PRIMARY"
                    End If

                    Call Transaction.TransactionExecute(locModuleDataConn, sSQL)

                End If
            Next
        End With

        p_oDict.Dispose()
        p_oDB.Dispose()

        Exit Sub

ERROR_HANDLER:

        ' An error on any row stops the loop, so indexes later in the dictionary list are not
        ' created on this call.
        MsgBox("Error in CreateModuleIndexes: " & Err.Description, MsgBoxStyle.Critical)

    End Sub

#End Region

End Module
