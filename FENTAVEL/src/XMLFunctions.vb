Module XMLFunctions
    Public Function GetXMLString(xmlstr As String, loctag As String) As String
        On Error Resume Next
        Dim bindex, eindex As Long
        Dim bdata As String

        ' This skips past the opening tag, which is Len(loctag) + 2 characters. Example: tag "ab"
        ' in "<ab>x</ab>" gives start 5 and end 6, which returns "x".
        bindex = InStr(xmlstr, "<" & loctag & ">")
        If bindex = 0 Then Return Nothing
        bindex = bindex + Len(loctag) + 2
        ' Only the first occurrence is used, and the opening tag must have no attributes.
        eindex = InStr(xmlstr, "</" & loctag & ">")
        ' If the closing tag is missing or comes first, the length is negative. The error is
        ' skipped and Nothing is returned.
        bdata = Mid(xmlstr, bindex, eindex - bindex)
        GetXMLString = bdata
    End Function

    Public Function GetXMLCDATAString(xmlstr As String) As String
        On Error Resume Next
        Dim xmlstring As String
        Dim cdata_start As Integer

        xmlstring = xmlstr
        '*** the cdata_start indicator should come right after the loctag.
        cdata_start = InStr(xmlstring, "CDATA[")
        ' Without a CDATA marker, the input comes back unchanged.
        If cdata_start > 0 Then
            ' This skips the 6 characters of "CDATA[" and the last 3 characters, assumed to be
            ' "]]>". Example: "<![CDATA[abc]]>" gives "abc".
            xmlstring = Mid(xmlstring, cdata_start + 6, Len(xmlstring))
            xmlstring = Mid(xmlstring, 1, Len(xmlstring) - 3)
        End If

        GetXMLCDATAString = xmlstring
    End Function
    Public Function Readfile_To_String(infile As String) As String
        '-------------------------------------------------------------------
        ' Purpose: reads the file into a string

        ' Accepts: String path to the file to be read
        ' Returns: File contents as a string
        '-------------------------------------------------------------------

        Try
            Dim s, result As String ' Declares a string.
            Dim myreader As System.IO.StreamReader  ' Declares object of type streamreader

            myreader = New System.IO.StreamReader(infile)

            result = Nothing
            ' The check runs after appending, so the final Nothing read adds one more vbCrLf.
            ' Example: lines "a" and "b" give "a" vbCrLf "b" vbCrLf vbCrLf.
            Do
                s = myreader.ReadLine()
                result = result & s & vbCrLf
            Loop Until s Is Nothing
            myreader.Close()  ' close it
            Readfile_To_String = result

        Catch ex As Exception
            ' On failure, the user sees the reason and the caller gets Nothing.
            Call Share.MsgBox("The file could not be read:" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Readfile_To_String = Nothing
        End Try

    End Function
End Module
