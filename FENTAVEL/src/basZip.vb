Imports System
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Checksums
Imports ICSharpCode.SharpZipLib.Zip

Module basZip

Public Sub ZipDirectory(ByVal SourceDir As String, ByVal ZipFileName As string)
    ' *   ZipDirectory:  Zips all files in the SourceDir to the ZipFileNAme specified
    '
    ' *   Params:
    '       SourceDir - the directory to zip, ZipFileName - the filename (including full path) of the zip file that will be created
    ' *   Returns:
    '       N/A
    ' *   Called By:
    '       Simply add the module to an existing project, and call
    '       ZipDirectory("C:\InputDir", "C:\Testing.zip") from within a project
    ' *   Calls:
    '       N/A
    ' *   Date Created:
    '       4/05/05
    ' *   Revision History:
    '       4/05/05
    Dim strFiles() As String = Directory.GetFiles(SourceDir)
    Dim objCrc32 As New Crc32()
    Dim strFile As String
    Dim objFileStream As FileStream = Nothing
    Dim objZipStream As New ZipOutputStream(File.Create(ZipFileName))
    objZipStream.SetLevel(6)                 ' 0 - store only to 9 - means best compression
    Try
        For Each strFile In strFiles
            objFileStream = File.OpenRead(strFile)

            Dim arrData(CInt(objFileStream.Length - 1)) As Byte
            objFileStream.Read(arrData, 0, arrData.Length)

            Dim objEntry As New ZipEntry(Path.GetFileName(strFile))
            objEntry.DateTime = DateTime.Now
            objEntry.Size = objFileStream.Length
            objFileStream.Close()

            objCrc32.Reset()
            objCrc32.Update(arrData)
            objEntry.Crc = objCrc32.Value
            objZipStream.PutNextEntry(objEntry)
            objZipStream.Write(arrData, 0, arrData.Length)
        Next
        'ZipOutputStream
        objZipStream.Finish()
        objZipStream.Close()
    Catch objException As Exception
        Throw objException
    Finally
        If Not objFileStream Is Nothing Then objFileStream.Close()
        objZipStream.Close()
    End Try
End Sub

Public Sub ZipFiles(ByVal FilesToZip As Collection, ByVal strZippedFile As String)
    ' *   ZipFile:  Zips the files listed in the FilesToZip input collection.
    '
    ' *   Params:
    '       FilesToZip - A collection made up of objects of the type clsFilesToZip
    '       strZippedFile - the filename, including path, of the zip file to be created.
    ' *   Returns:
    '       N/A
    ' *   Called By:
    '       N/A
    ' *   Calls:
    '       N/A
    ' *   Date Created:
    '       08/18/2008
    ' *   Revision History:
    '       08/18/2008

    Dim objCrc32 As New Crc32()
    Dim objZipStream As New ZipOutputStream(File.Create(strZippedFile))
    Dim fzfToZip As clsFilesToZip
    Dim strZippedFileOnly As String
    Dim objFileStream As FileStream = Nothing
    objZipStream.SetLevel(6)                 ' 0 - store only to 9 - means best compression
    Try
    For Each fzfToZip In FilesToZip
        objFileStream = File.OpenRead(fzfToZip.FileName)

        Dim arrData(CInt(objFileStream.Length - 1)) As Byte
        objFileStream.Read(arrData, 0, arrData.Length)
        strZippedFileOnly = System.IO.Path.GetFileName(fzfToZip.FileName)
        Dim objEntry As New ZipEntry(strZippedFileOnly)
        objEntry.DateTime = fzfToZip.FileDateTime
        objEntry.Size = objFileStream.Length
        objFileStream.Close()

        objCrc32.Reset()
        objCrc32.Update(arrData)
        objEntry.Crc = objCrc32.Value
        objZipStream.PutNextEntry(objEntry)
        objZipStream.Write(arrData, 0, arrData.Length)
    Next ' For
    objZipStream.Finish()
    objZipStream.Close()
    Finally
        If Not objFileStream Is Nothing Then objFileStream.Close()
        objZipStream.Close()
    End Try
End Sub

Public Sub GetZipContents(ByVal ZipFileName As String, _
                          ByRef ZipContents As Collection)
    '****************************************************************************
    ' * Description:
    ' *   GetZipContents will enumerate the contents of the zip file specified in
    ' *   the function argument,storing the file names, dates, and compressed and
    ' *   uncompressed sizes in the ZipContents collection, which is passed in.
    ' *   However, it does not extract the contents of that zip file.
    ' * Params:
    ' *   String - a valid filename (full path) to a valid zip file
    ' * Returns:
    ' *   N/A
    ' * Called By:
    ' *   Simply add the module to an existing project.
    ' *   Then, a call to the GetZipContents procedure would look like this:
    ' *
    ' *        colContents = New Collection
    ' *        GetZipContents(ZIP_TO_EXTRACT, colContents)
    ' *
    '****************************************************************************

    Dim objZipFileStream As New ZipInputStream(File.OpenRead(ZipFileName))
    Dim objCurrentEntry As ZipEntry
    Dim strKeySuffix As String = String.Empty
    Dim intEntryCount As Integer = 0
    Try

        ZipContents = New Collection
        objCurrentEntry = objZipFileStream.GetNextEntry

        Do Until IsNothing(objCurrentEntry)

            ZipContents.Add(objCurrentEntry.Name.ToString, "NAME" & strKeySuffix)
            ZipContents.Add(objCurrentEntry.DateTime.ToString, "DATE" & strKeySuffix)
            ZipContents.Add(objCurrentEntry.Size.ToString, "SIZE_UNCOMPRESSED" & strKeySuffix)
            ZipContents.Add(objCurrentEntry.CompressedSize.ToString, "SIZE_COMPRESSED" & strKeySuffix)

            intEntryCount += 1
            strKeySuffix = intEntryCount.ToString
            objCurrentEntry = objZipFileStream.GetNextEntry
        Loop

        objZipFileStream.Close()
    Catch objException As Exception
        Throw objException
    Finally
        objZipFileStream.Close()
    End Try
End Sub

Public Sub UnzipFile(ByVal ZipFileName As String, _
                     ByVal UseZipDirectory As Boolean, _
                     ByVal ZipPath As String)
    '****************************************************************************
    ' * Description:
    ' *   This routine will extract the contents of a single zip file that is
    ' *    specified in the input parameters.
    ' * Params:
    ' *   + ZipFileName - Specifies a filename that includes the full path to the
    ' *                   zip file name
    ' *   + UseZipDirectory - Specifies whether to use the directory that the zip file
    ' *                       belongs to in extracting the files from the zip file
    ' *   + ZipPath - If UseZipDirectory = True and ZipPath is supplied, then
    ' *               files are unzipped to the specified directory.
    ' * Returns:
    ' *   N/A
    ' * Called By:
    ' *   Simply add the module to an existing project, then a call to
    ' *   UnzipFile(ZipFile,True,C:\Temp) would look like this:
    ' *
    ' *   UnzipFile("C:\Temp\Test.zip",True,"C:\Temp")
    ' *
    ' * Calls:
    ' *   N/A
    ' * Date Created:
    ' *   7/11/05
    ' * Revision History:
    ' *   7/11/05 - Original
    '****************************************************************************
    Dim objZipFileStream As New ZipInputStream(File.OpenRead(ZipFileName))
    Dim objCurrentEntry As ZipEntry
    Dim strDirName As String
    Dim strFileName As String
    Dim strTargetDir As String
    Dim arrData() As Byte
    Dim size As Integer
    Dim objEntryFileStream As System.IO.FileStream = Nothing
    Try
        objCurrentEntry = objZipFileStream.GetNextEntry()
        Do Until IsNothing(objCurrentEntry)

            strDirName = Path.GetDirectoryName(objCurrentEntry.Name)
            strFileName = Path.GetFileName(objCurrentEntry.Name)

            strTargetDir = ZipPath
            If ZipPath = vbNullString Then
                If Path.IsPathRooted(objCurrentEntry.Name) OrElse Not strDirName Is Nothing AndAlso Array.IndexOf(strDirName.Split(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar), "..") >= 0 Then
                    Throw New IOException("Entry path is outside the extraction folder: " & objCurrentEntry.Name)
                End If
                If UseZipDirectory AndAlso strDirName <> String.Empty Then Directory.CreateDirectory(strDirName)
                strTargetDir = strDirName
            End If

            If Not strFileName = String.Empty Then
                objEntryFileStream = File.Create(Path.Combine(strTargetDir, strFileName))

                size = 2048
                ReDim arrData(2048)
                Do While True
                    size = objZipFileStream.Read(arrData, 0, arrData.Length)
                    If size > 0 Then
                        objEntryFileStream.Write(arrData, 0, size)
                    Else
                        Exit Do
                    End If
                Loop
                objEntryFileStream.Close()
            End If

            objCurrentEntry = objZipFileStream.GetNextEntry()

        Loop
        objZipFileStream.Close()

    Catch objException As Exception
        Throw objException
    Finally
        If Not objEntryFileStream Is Nothing Then objEntryFileStream.Close()
        objZipFileStream.Close()
    End Try

End Sub

End Module
