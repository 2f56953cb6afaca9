' Shared helpers for message boxes and string handling. The dialog wrappers check
' basModuleShare.AccessOptions.UsingSAPI. When it is set, they either speak the prompt and then
' show a normal MessageBox, or they hand the prompt to frmMsgBx.Load_Form and return its result.
' When it is not set, they show a MessageBox and turn its DialogResult into a MsgBoxResult. The
' string helpers are independent of each other and work character by character with the VB Mid,
' InStr and Len functions, so positions are 1-based. ViewControlProperties reads the shared
' ScreenControls collection built elsewhere for the current screen set.
Imports ADODB
Imports System.Data.OleDb
Imports IrfPaiValidation.basModuleValidate
Imports Cmg200Dll

Module Share
    ''' <summary>
    ''' Builds one line per control from every group in ScreenControls, walking both collections
    ''' from index 1, and shows all the lines in a single box. Inside this module, the MsgBox call
    ''' resolves to the MsgBox sub below, so it uses the Hand icon.
    ''' </summary>
    Public Sub ViewControlProperties()
        Dim Z As Integer
        Dim m As Integer
        Dim cont As Control
        Dim type_name As String = Nothing
        Dim msgstr As String = Nothing


        For Z = 1 To ScreenControls.Count
            For m = 1 To ScreenControls(Z).controls.Count
                cont = ScreenControls(Z).controls(m).screencontrol
                ' type_name is cleared for each control, so a control of another type shows no type.
                type_name = Nothing
                If TypeOf cont Is Label Then
                    type_name = "LABEL"
                ElseIf TypeOf cont Is RadioButton Then
                    type_name = "RADIO"
                ElseIf TypeOf cont Is CheckBox Then
                    type_name = "CHECK"
                ElseIf TypeOf cont Is ListBox Then
                    type_name = "LISTBOX"
                ElseIf TypeOf cont Is GroupBox Then
                    type_name = "GROUPBOX"
                ElseIf TypeOf cont Is TextBox Then
                    type_name = "TEXTBOX"
                ElseIf TypeOf cont Is MaskedTextBox Then
                    type_name = "MASKBOX"
                End If
                ' Each line reads as type, AccessibleDescription, TabIndex, TabStop and Tag
                ' separated by colons, with a trailing colon and CRLF; Nothing parts concatenate
                ' as empty text.
                msgstr = msgstr + type_name + cont.AccessibleDescription + ":" + _
                CStr(cont.TabIndex) + ":" + _
                 CStr(cont.TabStop) + ":" & _
                  cont.Tag & ":" & Chr(13) & Chr(10)
            Next
        Next

        MsgBox(msgstr)
    End Sub

    Public Sub CustomOKMsgBox(ByVal prompt As Object)

        ' Errors from Speak or from showing the box are skipped, so the caller always continues.
        On Error Resume Next

        If basModuleShare.AccessOptions.UsingSAPI Then
            ' The spoken prompt gets a spoken hint added, and the visual box is still shown
            ' afterwards.
            Speak(CStr(prompt) + ". press space bar to continue")
        End If

        MessageBox.Show(prompt, "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Public Function CustomOKCancelMsgBox(ByVal prompt As Object) As MsgBoxResult
        On Error Resume Next

        ' With speech on, the whole dialog is handled by frmMsgBx in OK/Cancel mode, and its
        ' Load_Form result is returned unchanged.
        Dim locmsg As New frmMsgBx

        If basModuleShare.AccessOptions.UsingSAPI Then
            locmsg.useOKCANCEL = True
            CustomOKCancelMsgBox = locmsg.Load_Form(prompt, "Question")
            locmsg = Nothing
            Exit Function
        End If

        ' Only an OK click maps to Ok; Cancel or closing the box maps to Cancel.
        If MessageBox.Show(prompt, "Message", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
            CustomOKCancelMsgBox = MsgBoxResult.Ok
        Else
            CustomOKCancelMsgBox = MsgBoxResult.Cancel
        End If

    End Function

    ''' <summary>
    ''' The default icon is Hand and the caption is always "Warning"; with speech on, the prompt is
    ''' spoken before the box is shown.
    ''' </summary>
    Public Sub MsgBox(ByVal prompt As Object, Optional ByVal type As MessageBoxIcon = MessageBoxIcon.Hand)
        On Error Resume Next

        If basModuleShare.AccessOptions.UsingSAPI Then
            Speak(CStr(prompt) + ". press space bar to continue")
        End If

        MessageBox.Show(prompt, "Warning", MessageBoxButtons.OK, type)

    End Sub
    ''' <summary>
    ''' Shows Yes/No buttons; any answer other than No is returned as Yes. With speech on, frmMsgBx
    ''' decides the result instead.
    ''' </summary>
    Public Function MsgBox(ByVal prompt As Object, ByVal buttons As MsgBoxStyle) As MsgBoxResult

        On Error Resume Next

        If basModuleShare.AccessOptions.UsingSAPI Then
            Dim locmsg As New frmMsgBx
            MsgBox = locmsg.Load_Form(prompt, "Question")
            locmsg = Nothing
        Else
            If MessageBox.Show(prompt, "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                MsgBox = MsgBoxResult.No
            Else
                MsgBox = MsgBoxResult.Yes
            End If
        End If
       
    End Function

    Public Function CustomYesNoCancelMsgBox(ByVal prompt As Object) As MsgBoxResult
        On Error Resume Next
        If basModuleShare.AccessOptions.UsingSAPI Then
            Dim locmsg As New frmMsgBx

            CustomYesNoCancelMsgBox = locmsg.Load_Form(prompt, "Question")
            locmsg = Nothing
        Else
            ' The cast works by number because DialogResult and MsgBoxResult share the values for
            ' Yes (6), No (7) and Cancel (2).
            CustomYesNoCancelMsgBox = CType(MessageBox.Show(prompt, "Warning", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question), MsgBoxResult)

        End If
    End Function
    Public Function CustomYesNoAllMsgBox(ByVal locMsg As String) As Integer
        'locMsg is associated label, that is displayed when Response2- number is selected 
        '1- Yes;2-No; 3-Please fax me all documents;4-NA

        Dim msg_option As New frmCustomMsgBox
        ' The function's own return variable is the second argument, so the result is 0 unless
        ' AskQuestion sets it through that argument.
        msg_option.AskQuestion(locMsg, CustomYesNoAllMsgBox)
        msg_option = Nothing
    End Function
    ''' <summary>
    ''' Same as the two-argument MsgBox, except that title becomes the caption. It has no On Error
    ''' handler, so exceptions reach the caller.
    ''' </summary>
    Public Function MsgBox(ByVal prompt As Object, ByVal buttons As MsgBoxStyle, ByVal title As Object) As MsgBoxResult
        If basModuleShare.AccessOptions.UsingSAPI Then

            Dim locmsg As New frmMsgBx
            MsgBox = locmsg.Load_Form(prompt, "Question")
            locmsg = Nothing
        Else
            If MessageBox.Show(prompt, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                MsgBox = MsgBoxResult.No
            Else
                MsgBox = MsgBoxResult.Yes
            End If
        End If
    End Function

    ''' <summary>
    ''' Example: StringChars(3, "-") gives "---". A count of zero or less skips the loop and returns
    ''' Nothing.
    ''' </summary>
    Public Function StringChars(ByVal number_of_characters As Integer, ByVal character As String) As String
        'This function allows you to put a character repetitively a multiple of times inside a containing string type
        Dim temp As String
        Dim Y As Integer
        temp = Nothing

        For Y = 1 To number_of_characters
            temp = temp & character
        Next Y
        StringChars = temp
    End Function

    ''' <summary>
    ''' Only 16-character values are changed. Hours are read from characters 12-13 and minutes from
    ''' 15-16. For example, hours 15 and minutes 30 give the first 11 characters followed by "3:30
    ''' PM". Hours 09 keep the text as it is and add " AM". Hour 0 is rebuilt as 12 with " AM".
    ''' </summary>
    Public Function Convert_Military_To_Normal(ByVal item_value As String) As String
        'This function allows you to convert military time into standard time if its even
        Dim temp_time, hours, minutes As String

        If Len(item_value) = 16 Then
            Dim temp_array() As String
            temp_time = item_value
            hours = Mid(item_value, 12, 2)
            minutes = Mid(item_value, 15, 2)
            If (Val(hours) >= 1 And Val(hours) <= 11) Then
                temp_time = item_value & " AM"
            ElseIf Val(hours) = 12 Then
                temp_time = item_value & " PM"
            ElseIf Val(hours) = 0 Then
                ' Str puts a leading space before positive numbers, so Trim is needed before
                ' concatenating.
                temp_array = New String() {Mid(item_value, 1, 11), Trim(Str(Val(hours) + 12)), ":", minutes, " AM"}
                temp_time = String.Concat(temp_array)
            Else
                temp_array = New String() {Mid(item_value, 1, 11), Trim(Str(Val(hours) - 12)), ":", minutes, " PM"}
                temp_time = String.Concat(temp_array)
            End If

        Else
            temp_time = item_value
        End If
        Convert_Military_To_Normal = temp_time
    End Function

    ''' <summary>
    ''' The list starts and ends with ";" and every code follows a ";". So searching for the code
    ''' plus ";" can only hit a whole two-letter entry, never the end of one code next to the start
    ''' of another.
    ''' </summary>
    Public Function IsState(ByVal locstate As String) As Boolean
        IsState = False
        If Len(Trim(locstate)) = 2 Then
            If InStr(";FM;MH;PW;AL;AK;AZ;AR;CA;CO;CT;DE;DC;FL;GA;HI;ID;IL;IN;IA;KS;KY;LA;ME;MD;MA;MI;MN;MS;MO;MT;NE;NV;NH;NJ;NM;NY;NC;ND;OH;OK;OR;PA;PR;RI;SC;SD;TN;TX;UT;VT;VA;WA;WV;WI;WY;VI;GU;AS;MP;", locstate + ";") > 0 Then
                IsState = True
            End If
        End If
    End Function

    Public Function QualifyPath(ByVal cDir As String) As String
        'This function allows you to Qualify Paths
        On Error GoTo Err_QualifyPath
        ' Appends a backslash unless the path already ends with one. An empty path makes Mid fail
        ' on start 0, so the handler runs and Nothing is returned.
        QualifyPath = cDir & IIf(Mid(cDir, Len(cDir), 1) = "\", "", "\")

Exit_QualifyPath:
        Exit Function

Err_QualifyPath:
    End Function

    ''' <summary>
    ''' Comparing with Nothing treats empty strings as Nothing too, so an empty source or search
    ''' text is returned as it is.
    ''' </summary>
    Public Function ReplaceChars(ByVal cString As String, ByVal cFrom As String, ByVal cTo As String) As String
        'This function allows you to replace character(s) 
        If cFrom <> Nothing And cString <> Nothing Then
            Dim pos As Integer = InStr(cString, cFrom)
            While pos > 0
                ' Only one character at pos is removed, so cFrom acts as a single character.
                ' Example: ReplaceChars("a-b-c", "-", "+") gives "a+b+c". Text more than 9999
                ' characters past the match is dropped.
                cString = Mid(cString, 1, pos - 1) & cTo & Mid(cString, pos + 1, 9999)
                ' The search resumes after the inserted cTo, so a cTo containing cFrom is not
                ' matched again.
                pos = InStr(pos + Len(cTo), cString, cFrom)
            End While
        End If
        ReplaceChars = cString

    End Function

    Public Function CountFor(ByVal locstr As String, ByVal srchfor As String) As Integer
        On Error GoTo Err_CountFor
        'This function counts how many times a searchfor string is in a main string
        Dim m As Integer
        Dim locchar As String

        CountFor = 0

        If locstr = Nothing Or srchfor = Nothing Then Exit Function
        For m = 1 To Len(locstr)
            locchar = Mid(locstr, m, 1)
            ' Each single character is compared with the whole srchfor, so only a one-character
            ' srchfor can be counted. Example: CountFor("a:b:c", ":") is 2.
            If locchar = srchfor Then
                CountFor = CountFor + 1
            End If
        Next m
        Exit Function

Err_CountFor:
        CountFor = Nothing
    End Function

    ''' <summary>
    ''' The index starts at 0, and a field is returned only when a separator follows it.
    ''' ParseChar("first:second:", 1, ":") gives "second", but ParseChar("first:second", 1, ":")
    ''' gives Nothing. The trimmed text is parsed, and empty or missing fields give Nothing.
    ''' </summary>
    Public Function ParseChar(ByVal LOCPARS As String, ByVal locnumb As Integer, ByVal matchchar As String) As String
        'Ex. locpars = "first:second"
        '    locnumb = 2 - first(0) second(1)
        '    macthchar = ":" 
        'NOTE: Will return nothing
        Dim m As Integer
        Dim sep_count As Integer
        Dim field_text As String
        Dim currentchar As String

        ParseChar = Nothing
        On Error GoTo Err_ParseChar
        If Not Len(Trim(LOCPARS)) > 0 Then Exit Function

        sep_count = 0
        field_text = Nothing
        For m = 1 To Len(Trim(LOCPARS))
            currentchar = Mid(Trim(LOCPARS), m, 1)
            If currentchar = matchchar Then
                sep_count = sep_count + 1
                If sep_count = locnumb + 1 Then
                    Return (field_text)
                End If
                field_text = Nothing
            Else
                field_text = field_text & currentchar
            End If
        Next m
        ParseChar = Nothing
        Exit Function

Err_ParseChar:
        ParseChar = Nothing
    End Function

    Public Function Replace_String_With(ByVal chstr As String, ByVal chfrom As String, ByVal chto As String) As String
        'Available for all data editing purposes
        On Error GoTo Replace_Error
        Dim ret As String
        Dim Found As Long
        Dim original_text As String

        original_text = chstr  'Give us the original string
        ret = chstr
        Do
            ' Both sides are upper-cased, so matching ignores case. Example: ("Cat cat", "CAT",
            ' "dog") gives "dog dog".
            Found = InStr(UCase(ret), UCase(chfrom))
            If Found > 0 Then
                ret = Mid(ret, 1, Found - 1) & chto & Mid(ret, Found + Len(chfrom), Len(chstr))
                ' When the replacement contains the search text (compared with case), only the
                ' first match is replaced, so the loop cannot keep matching its own output.
                If InStr(chto, chfrom) > 0 Then
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop

        Replace_String_With = ret
        Exit Function

Replace_Error:
        ' On any error the untouched input is returned rather than a partly replaced string.
        Replace_String_With = original_text
    End Function

End Module
