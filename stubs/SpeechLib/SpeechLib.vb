' Stand-in for the SAPI 5 voice (COM ProgId "SAPI.SpVoice", interop namespace SpeechLib): CreateObject("SAPI.SpVoice")
' finds this class by its ProgId (Mono's CreateObject searches the calling assembly and every .dll and .exe in the program's folder).
' Speak writes the text to standard output instead of speaking it.
Imports System.Runtime.InteropServices

Namespace Global.SpeechLib

    <ProgId("SAPI.SpVoice")>
    Public Class SpVoice
        ' Flags (asynchronous, purge, ...) make no difference to written text.
        Public Sub Speak(Text As String, Optional Flags As Integer = 0)
            Console.WriteLine(Text)
        End Sub
    End Class

End Namespace
