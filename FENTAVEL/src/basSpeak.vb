Option Strict Off
Option Explicit On

''' <summary>
''' Speech for blind users through the SAPI voice that basMain creates (PublicDeclares.Voice)
''' when the SAPI setting is on, and the messages of Section 508 mode. Nothing is spoken while
''' there is no voice or speech is switched off (AccessOptions.UsingSAPI).
''' </summary>
Module basSpeak

    ' SpVoice.Speak flags: return at once, and cut off what is still being spoken.
    Private Const SVSFlagsAsync As Integer = 1
    Private Const SVSFPurgeBeforeSpeak As Integer = 2

    Public Sub Speak(ByVal text As String)
        If Voice Is Nothing OrElse Not AccessOptions.UsingSAPI Then Exit Sub
        Voice.Speak(text, SVSFlagsAsync Or SVSFPurgeBeforeSpeak)
    End Sub

    ''' <summary>
    ''' Speaks a control that gets the focus: text (the item's own words) and extra, then what kind
    ''' of control it is. The callers pass the words in either argument.
    ''' </summary>
    Public Sub SpeakItem(ByVal text As String, ByVal ctl As Object, ByVal extra As String)
        Dim kind As String = ""
        If TypeOf ctl Is Button Then
            kind = " button"
        ElseIf TypeOf ctl Is ListBox Then
            kind = " list"
        ElseIf TypeOf ctl Is TextBoxBase Then
            kind = " edit"
        End If
        Speak(Trim(text & " " & extra) & kind)
    End Sub

    ''' <summary>
    ''' Speaks an entry field that gets the focus: "Enter" (when typing is expected) and its
    ''' prompt, then what it holds now. The prompts are worded to follow "Enter"; the edit type
    ''' and the control make no difference to the words.
    ''' </summary>
    Public Sub Speak_Entry_Item(ByVal edittype As Integer, ByVal value As String, ByVal prompt As String, ByVal ctl As Control, ByVal typing As Boolean)
        Speak(IIf(typing, "Enter", "") & prompt & IIf(Trim(value) = vbNullString, " The field is blank.", " Current value: " & value))
    End Sub

    ''' <summary>
    ''' Speaks the title and the value of the data-entry item whose key is tag (the control's Tag),
    ''' a choice by the option the screen shows for its stored code.
    ''' </summary>
    Public Sub SpeakValue(ByVal tag As Object, ByVal ctl As Control)
        On Error Resume Next
        Dim shown As String = ScreenVars.Item(tag).value & vbNullString
        For Each item As clsLookup In ScreenVars.Item(tag).lookup
            If item.govalue = shown Then shown = item.golookup : Exit For
        Next
        If Trim(shown) = vbNullString Then
            Speak(ScreenVars.Item(tag).title & ", blank")
        Else
            Speak(ScreenVars.Item(tag).title & ", " & shown)
        End If
    End Sub

    ''' <summary>
    ''' A code with a space after each character, so that the voice reads it one character at a
    ''' time: "B12" gives "B 1 2".
    ''' </summary>
    Public Function SpeakSpaced(ByVal text As String) As String
        Return Trim(System.Text.RegularExpressions.Regex.Replace(text & vbNullString, "(.)", "$1 "))
    End Function

    ''' <summary>
    ''' Tells a speech user how printing goes ("Printing Started", "Printing Done"); the text and
    ''' the detail are spoken, the numbers and the last argument are not needed for speech.
    ''' </summary>
    Public Sub PrintEx(ByVal text As String, ByVal detail As String, ByVal x As Integer, ByVal y As Integer, ByVal size As Integer, ByVal fontName As String)
        Speak(Trim(text & " " & detail))
    End Sub

    ''' <summary>
    ''' A message for Section 508 users: spoken when speech is on and shown in a message box, which
    ''' the screen reader reads.
    ''' </summary>
    Public Sub Msg508(ByVal text As String)
        Share.CustomOKMsgBox(text)
    End Sub

End Module
