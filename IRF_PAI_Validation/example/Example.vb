Imports System.IO
Imports IRF_PAI_Validation

' Checks a submission file with the shipped dictionary and prints the library's error report.
' Usage: mono Example.exe [file]   (default: sample.txt beside the program)
Module Example
    Sub Main(ByVal args() As String)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim infile As String = If(args.Length > 0, args(0), Path.Combine(folder, "sample.txt"))
        Dim report As String = Path.Combine(Path.GetTempPath(), "irfpai_report.txt")
        Dim easy As New clsEasyValidate
        easy.Error_Check_IRFPAI_File(infile, report, True, folder)
        Console.Write(File.ReadAllText(report))
    End Sub
End Module
