''' <summary>
''' Speaks the given text through basSpeak only when Public_SAPI is set.
''' </summary>
Module basSAPI
    Public Public_SAPI As Boolean

    Sub SpeakFENTAVELItem(ByVal s As String)
        If Public_SAPI Then basSpeak.Speak(s)
    End Sub
End Module
