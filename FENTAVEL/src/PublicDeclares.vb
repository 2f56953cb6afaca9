' Holds program-wide shared state as public module fields, plus a Win32 LockWindowUpdate
' declaration, so any form or class can reach the same screen collections and windows.
Option Strict Off
Option Explicit On
Imports System.Collections.ObjectModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Validation.PAI
Imports FENTAVEL.myStringFunctions

Module PublicDeclares
    ''' <summary>
    ''' Passing a window handle suspends that window's repainting; passing a zero handle resumes it.
    ''' </summary>
    Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As IntPtr) As Integer
    ''' <summary>
    ''' Untyped, so under Option Strict Off it is an Object used by late binding.
    ''' </summary>
    Public Voice
    Public last_spoken_item As String
    Public backgroundWindow As frmLoadingNew
    Public vertbackgroundWindow As frmLoadingNew2
    Public de_public As clsPublicDeclares
    Public VarControlArray As ControlArray
    ''' <summary>
    ''' These collections start as Nothing until some caller assigns them.
    ''' </summary>
    Public ScreenVars As Microsoft.VisualBasic.Collection
    Public VarRules As Collection
    Public startDataEntryflag As Boolean
    Public ScreensetVars As Microsoft.VisualBasic.Collection
    Public ScreensetVarsMultiple As Microsoft.VisualBasic.Collection
    Public ScreenControls As Microsoft.VisualBasic.Collection
    Public MasterVarcollection As Microsoft.VisualBasic.Collection
    Public ScreensetRecordSets As Microsoft.VisualBasic.Collection
    Public Screens As Microsoft.VisualBasic.Collection
End Module
