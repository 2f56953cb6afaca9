Module basModuleGroups


    ''' <summary>
    ''' Performs no initialisation for any screenset, and varcollection is left unchanged.
    ''' </summary>
    Public Sub ModuleScreenLoadCustom(ByVal varcollection As Collection, ByVal ScreensetName As String)
        ' Include any special variable initialization code here [not commonly used]
        ' Gets run during the execution of (immediately after) the standard
        '  ModuleScreenLoadStandard procedure

        Dim x As String
        x = ScreensetName
    End Sub
End Module
