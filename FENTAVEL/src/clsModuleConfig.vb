''' <summary>
''' Holds the version ID, version date and dictionary date as plain strings.
''' </summary>
Public Class clsModuleConfig

    Public VersionID As String
    Public VersionDate As String
    Public DictionaryDate As String

End Class
