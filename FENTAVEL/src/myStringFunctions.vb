Option Strict Off
Option Explicit On

''' <summary>
''' Text checks and conversions: regex with the reg_ patterns (the key filters and field checks of
''' the employee and converter forms, the date test of clsListViewColumnSorter), numbers spelled
''' out for speech, and letter codes turned into numbers.
''' </summary>
Module myStringFunctions

    Public Const reg_Alpha As String = "^[A-Za-z]+$"
    ' reg_alphaNumeric and reg_password2 test single typed characters; backspace (\b) passes so
    ' that typing can still be corrected.
    Public Const reg_alphaNumeric As String = "^[A-Za-z0-9\b]+$"
    Public Const reg_password2 As String = "^[A-Za-z0-9\-'""?!@#$%^&*()_\b]+$"
    ' 6 to 8 of those characters, with at least two of the kinds letter, digit and special.
    Public Const reg_Password As String = "^(?=.{6,8}$)(?:(?=.*[A-Za-z])(?=.*[0-9])|(?=.*[A-Za-z])(?=.*[-'""?!@#$%^&*()_])|(?=.*[0-9])(?=.*[-'""?!@#$%^&*()_]))[A-Za-z0-9\-'""?!@#$%^&*()_]+$"
    ' Letters, digits, spaces and - # ' " ( ).
    Public Const reg_validString As String = "^[A-Za-z0-9 \-#'""()]+$"
    ' A date as the lists show it, MM/DD/YYYY.
    Public Const reg_Date As String = "^[0-9]{1,2}/[0-9]{1,2}/[0-9]{4}$"

    ''' <summary>
    ''' True when text does NOT match pattern, so that a caller can write
    ''' e.Handled = regex(key, pattern) or "If regex(...) Then add a warning".
    ''' </summary>
    Public Function regex(ByVal text As String, ByVal pattern As String) As Boolean
        Return Not System.Text.RegularExpressions.Regex.IsMatch(text & vbNullString, pattern)
    End Function

    ''' <summary>
    ''' Spells a whole number out for the voice or the screen reader, starting with a capital, as
    ''' the counts that begin frmPatients' messages: "42" gives "Forty two". Anything that is not a
    ''' number comes back unchanged.
    ''' </summary>
    Public Function numberToText(ByVal number As String) As String
        If Not IsNumeric(number) Then Return number
        Dim words As String = NumberWords(CLng(number))
        Return UCase(Left(words, 1)) & Mid(words, 2)
    End Function

    Private Function NumberWords(ByVal n As Long) As String
        Dim ones() As String = {"zero", "one", "two", "three", "four", "five", "six", "seven", "eight", "nine", "ten", _
            "eleven", "twelve", "thirteen", "fourteen", "fifteen", "sixteen", "seventeen", "eighteen", "nineteen"}
        Dim tens() As String = {"", "", "twenty", "thirty", "forty", "fifty", "sixty", "seventy", "eighty", "ninety"}
        Dim scales() As Long = {1000000000, 1000000, 1000, 100}
        Dim scaleNames() As String = {" billion", " million", " thousand", " hundred"}
        Dim i As Integer

        If n < 0 Then Return "minus " & NumberWords(-n)
        If n < 20 Then Return ones(n)
        If n < 100 Then Return tens(n \ 10) & IIf(n Mod 10 > 0, " " & ones(n Mod 10), "")
        For i = 0 To 3
            If n >= scales(i) Then
                Return NumberWords(n \ scales(i)) & scaleNames(i) & IIf(n Mod scales(i) > 0, " " & NumberWords(n Mod scales(i)), "")
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Turns a letter code into its number, counting as spreadsheet columns do (A = 1, Z = 26,
    ''' AA = 27), so that a numeric item entered as a letter code can be checked as a number. A value
    ''' that is not letters only comes back unchanged.
    ''' </summary>
    Public Function convert_let_to_number(ByVal value As String) As String
        Dim n As Long = 0
        Dim ch As Char
        If regex(value, reg_Alpha) Then Return value
        For Each ch In UCase(value)
            n = n * 26 + Asc(ch) - Asc("A"c) + 1
        Next
        Return CStr(n)
    End Function

End Module
