Imports System.Reflection

''' <summary>
''' The main program's text rules (003, module myStringFunctions): the patterns the employee and
''' converter forms check typed text with, and the counts spelled out for Section 508 messages.
''' </summary>
Public Class StringFunctionsTests

    ''' <summary>
    ''' The module is found by name in the assembly that holds clsListViewColumnSorter; GetType
    ''' returns Nothing when no type has that name.
    ''' </summary>
    Private Shared ReadOnly StringFunctions As Type = GetType(FENTAVEL.clsListViewColumnSorter).Assembly.GetType("FENTAVEL.myStringFunctions")

    ' regex is True when the text does NOT match the named pattern.
    Private Shared Function Breaks(text As String, pattern As String) As Boolean
        ' The pattern is a public shared field of the module, read with a null target.
        Dim value As String = CStr(StringFunctions.GetField(pattern).GetValue(Nothing))
        Return CBool(StringFunctions.GetMethod("regex").Invoke(Nothing, {text, value}))
    End Function

    ''' <summary>
    ''' Examples: "abc123", "abc!@#" and "123$%^" mix two kinds in six characters and pass; "abcdef"
    ''' and "123456" have one kind, "ab12" is too short, "abcd12345" too long, and "abc 123" holds a
    ''' space.
    ''' </summary>
    <Theory>
    <InlineData("abc123", False)>
    <InlineData("abc!@#", False)>
    <InlineData("123$%^", False)>
    <InlineData("abcdef", True)>
    <InlineData("123456", True)>
    <InlineData("ab12", True)>
    <InlineData("abcd12345", True)>
    <InlineData("abc 123", True)>
    Public Sub PasswordNeedsSixToEightCharactersOfTwoKinds(password As String, refused As Boolean)
        Assert.Equal(refused, Breaks(password, "reg_Password"))
    End Sub

    <Fact>
    Public Sub KeyFiltersLetBackspaceThrough()
        ' The key filters test single keystrokes, so vbBack, Chr(8), must pass for Backspace to
        ' work.
        Assert.False(Breaks("a", "reg_alphaNumeric"))
        Assert.False(Breaks(vbBack, "reg_alphaNumeric"))
        Assert.True(Breaks("-", "reg_alphaNumeric"))
        ' reg_password2 lets an apostrophe through but refuses a space.
        Assert.False(Breaks("'", "reg_password2"))
        Assert.True(Breaks(" ", "reg_password2"))
    End Sub

    <Fact>
    Public Sub NamesDatesAndInitials()
        ' Apostrophes, hyphens, parentheses, # and digits pass in names, while a semicolon is
        ' refused.
        Assert.False(Breaks("O'Brien-Smith (Jr) #2", "reg_validString"))
        Assert.True(Breaks("Smith;", "reg_validString"))
        Assert.True(Breaks("Q1", "reg_Alpha"))
        ' Dates pass as mm/dd/yyyy; a time of day is refused.
        Assert.False(Breaks("03/17/1950", "reg_Date"))
        Assert.True(Breaks("2:45 PM", "reg_Date"))
    End Sub

    ''' <summary>
    ''' The first word is capitalized, with no "and" and no hyphen: 42 gives "Forty two".
    ''' </summary>
    <Theory>
    <InlineData("6", "Six")>
    <InlineData("42", "Forty two")>
    <InlineData("115", "One hundred fifteen")>
    <InlineData("2005", "Two thousand five")>
    Public Sub CountsAreSpelledOut(number As String, words As String)
        Assert.Equal(words, StringFunctions.GetMethod("numberToText").Invoke(Nothing, {number}))
    End Sub

End Class
