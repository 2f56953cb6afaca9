''' <summary>
''' Options for one import: the source file and flags for headers, warnings and numbering.
''' </summary>
Public Class clsImportArgs
    Public ImportFile As String
    Public SkipHeader As Boolean
    Public IgnoreData As Boolean
    Public WarnNewPat As Boolean
    Public WarnMod As Boolean
    Public WarnInact As Boolean
    Public ExpStatus As Boolean
    Public IncCorrNum As Boolean
End Class
