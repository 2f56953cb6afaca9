''' <summary>
''' The signed-in user, his rights and the state the management and employee screens share.
''' </summary>
Module basFENTAVEL

    ' Set by frmLogin: the employee's LOGNAME and the right his TAG grants.
    Public CurrentUserName As String = Nothing
    Public systemAdmin As Boolean = False
    Public ClinicalSupervisor As Boolean = False
    Public DataEntry As Boolean = False
    Public ViewOnly As Boolean = False

    ''' <summary>
    ''' False while a list is being filled, so selection changes are not announced.
    ''' </summary>
    Public loaded As Boolean = False
    ''' <summary>
    ''' Ctrl+Alt+Y turns the automatic sizing of the list columns off and on.
    ''' </summary>
    Public AutoResizeColumns As Boolean = True
    Public fullDOB As Boolean = False
    ''' <summary>
    ''' The patient frmPatientInfo added last, selected in the list afterwards.
    ''' </summary>
    Public lastPatAdded As String = Nothing

    ''' <summary>
    ''' Read by screen readers when a column sort menu opens.
    ''' </summary>
    Public Const jawsColMsg As String = "Sort menu.  Use the up and down arrow keys to select the column to sort by, and press enter."

    ' The employee screens: the employee shown is the signed-in user, unsaved changes, the state
    ' of the checks on save (also frmExport's), and the text describing the last employee change.
    Public isCurUsr As Boolean = False
    Public changesMade As Boolean = False
    Public errorFound As Boolean = False
    Public showWarning As Boolean = False
    Public whatsHappening As String = Nothing

End Module
