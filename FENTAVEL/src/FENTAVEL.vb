#Const rdb_ver = True
Imports System.Data
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Management
Imports FENTAVEL.basCommon
Imports FENTAVEL.basModuleShare
Imports SpeechLib
Imports FENTAVEL.basEventLog

'-- class to store the information from a rules table in the DB
Public Class clsRules
    ''' <summary>
    ''' Rules is not created here; it stays Nothing until a caller assigns a Collection.
    ''' </summary>
    Public name As String
    Public Rules As Collection
End Class
Public Class clsRule
    Public rule_type As String
    Public fire_rule_id As String
    ''' <summary>
    ''' Also Nothing until assigned, so create the Collection before adding expressions.
    ''' </summary>
    Public expressions As Collection
End Class
'-- variables are stored in a collection
Public Class clsVariables
    Dim locName As String
    Public Property Name() As String
        Get
            Return locName
        End Get
        Set(ByVal value As String)
            locName = value
        End Set
    End Property
End Class

Public Class clsSuperVar
    Public value As String, fieldname As String, help As String, title As String, verttitle As String, shorttitle As String
    Public disabled As Boolean, svreadonly As Boolean, mandatory As Boolean, dataformat As String, length As Integer, edittype As Integer
    ''' <summary>
    ''' Both stay Nothing until assigned; a VB Collection is indexed from 1.
    ''' </summary>
    Public lookup As Collection, vertlookup As Collection
    Public validation_warning_message As String, warning_must_be_fixed As Boolean
    Public action_triggered As Boolean
    Public tabindex As Integer, additional_properties As String, additional_item_to_ignore As Boolean
    Public top As Long, left As Long, height As Long, width As Long
    Public pcfile As String, invisible As Boolean, invisible_label As String
    ''' <summary>
    ''' Bounds are kept as text, so convert before comparing: as strings "10" sorts before "9".
    ''' </summary>
    Public ValueEnglish As String, minimum As String, maximum As String, minmax_message As String
    Public label_before As String, label_after As String
    'label after only used if EditType=2 (comboboxes)
End Class
Public Class clsScreens
    Public screenname As String, title As String, multiple As Boolean, skipme As Boolean, screenlevel As Integer, group_screenname As String, notes_fieldname As String
    Public id As String
    ''' <summary>
    ''' Typed Object, so callers must cast it back to whatever they stored.
    ''' </summary>
    Public screensql As Object, tablename As String, where As String
End Class
Public Class clsscreensetvars
    ' vars that do appear in the order dictated by the DB for
    'each screen
    Public fieldname As String, edittype As Integer, fielddata As String, vertfielddata As String, may_require_notes As Boolean, fieldvalue As String, screenname As String, disabled As Boolean
    Public title As String, verttitle As String, isoptional As Boolean, notes As Boolean
    Public id As String
End Class
'-- screens_setvars has variables which are above, and variables which appear multiple times
'-- such as CHNx_CON_FC, where x is a number.
Public Class clsScreensetVars_Multiples
    Public group_label_name As String
    Public multiplevariables As Collection
End Class

''' <summary>
''' Only holds references; nothing here opens, closes or disposes them, so whoever sets them must.
''' </summary>
Public Class clsPublicRecordsets
    Public pcfile As String, theSQL As String
    Public zobjConn As OleDbConnection, zobjAdapter As OleDbDataAdapter, zSQLCommand As OleDbCommand, zDataTable As DataTable
    Public where As String
End Class
