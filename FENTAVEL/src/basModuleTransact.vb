Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports ADODB

''' <summary>
''' Builds SELECT statements from caller-supplied clause fragments and opens ADODB recordsets
''' against two Jet databases per module: the main one named after ModuleName and its "dict"
''' companion. A query key picks both the database, in OpenADODBConnection, and the statement shape,
''' in GetModuleDataSet, so the keys in those two Select Case blocks must stay in step. Schema
''' helpers list tables or indexes through ADODB or ADO.NET OleDb. SaveSQLToDBRaw writes one field
''' through Transaction.TransactionExecute. On error, each routine shows a message box when
''' ShowErrors is True, otherwise it resumes at the next statement.
''' </summary>
Module basModuleTransact
    ' COMMENTS:  Retrieves rowsets from the module databases.

    Public Sub GetModuleDataSet(ByVal QueryKey As String, ByVal FieldList As String, ByRef FromClause As String, ByRef WhereClause As String, ByRef OrderClause As String, ByRef locRecordSet As ADODB.Recordset, ByRef locADODBconn As ADODB.Connection, ByVal locMDBpath As String)
        On Error GoTo ErrorHandler
        Dim locSQLString As String
        ' A new recordset is assigned first, so a key that matches no Case still hands back a
        ' recordset, just an unopened one.
        locRecordSet = New ADODB.Recordset

        locSQLString = Nothing

        locMDBpath = QualifyPath(locMDBpath)

        OpenADODBConnection(QueryKey, locADODBconn, locMDBpath)

        If FieldList = Nothing Then FieldList = "*"
        ' The clause arguments are ByRef, so the caller gets the prefixed text back, e.g.
        ' WhereClause "id = 3" returns as " WHERE id = 3".
        If FromClause <> Nothing Then FromClause = " FROM " & FromClause
        If WhereClause <> Nothing Then WhereClause = " WHERE " & WhereClause
        If OrderClause <> Nothing Then
            ' For the DICTGROUP key the order text becomes a grouping clause instead, e.g.
            ' "fieldname" gives " GROUP BY fieldname".
            If QueryKey = ModuleName & "DICTGROUP" Then
                OrderClause = " GROUP BY " & OrderClause
            Else
                OrderClause = " ORDER BY " & OrderClause
            End If
        End If

        Select Case QueryKey
            Case ModuleName
                ' Defaults to table pbp only when the caller gave no FROM text; caller text
                ' already carries the " FROM " prefix added above.
                If FromClause = Nothing Then FromClause = " FROM pbp"
                ' main table
                locRecordSet.Open("SELECT " & FieldList & FromClause & WhereClause & OrderClause, locADODBconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Case ModuleName & "DICT", ModuleName & "DICTGROUP"
                If FromClause = Nothing Then FromClause = " FROM master"
                'dict table
                locRecordSet.Open("SELECT " & FieldList & FromClause & WhereClause & OrderClause, locADODBconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Case "SCREENSETS"
                ' This key always reads screensets and ignores FromClause, but still uses the
                ' field list, where and order text.
                locRecordSet.Open("SELECT " & FieldList & " FROM screensets" & WhereClause & OrderClause, locADODBconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Case "FIELDSCOLLECTION"
                ' Ignores every clause argument and joins the four tables so fields come out in
                ' screen-set, then screen, then view order, leaving out rows whose edittype is 4
                ' or 21.
                locSQLString = "SELECT d.screensetname as screensetname, c.screenname as screenname, b.fieldname as fieldname, a.pcfile as pcfile, a.edittype as edittype, a.preventcopy as preventcopy, a.fieldlen as fieldlen " & _
                    "FROM screensets AS d, screenlevel_xwalktest AS c, views AS b, master AS a " & _
                    "WHERE d.screensetname = c.screensetname AND (c.screenname = b.screenname) AND b.fieldname = a.fieldname And a.edittype <> 4 and a.edittype <> 21 " & _
                    "ORDER BY d.order, c.order, b.order"
                locRecordSet.Open(locSQLString, locADODBconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Case "DATAREPORT"
                ' Like the fields query, but keeps only screen sets whose modulename equals
                ' ModuleName and also sorts by screenlevel within a screen.
                locSQLString = "SELECT * FROM ((master INNER JOIN views ON master.fieldname = views.fieldname) " & _
                            " INNER JOIN screenlevel_xwalktest ON views.screenname = screenlevel_xwalktest.screenname) " & _
                             " INNER JOIN screensets ON screenlevel_xwalktest.screensetname = screensets.screensetname " & _
                             " WHERE master.edittype <> 4 AND master.edittype <> 21 AND " & _
                             " screensets.modulename='" & ModuleName & "' " & _
                             " ORDER BY screensets.order, screenlevel_xwalktest.order, screenlevel_xwalktest.screenlevel, views.order;"
                locRecordSet.Open(locSQLString, locADODBconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Case ModuleName & "READONLY"
                ' Same statement shape and main database as the plain ModuleName key, but opened
                ' with a static cursor and unspecified locking.
                If FromClause = Nothing Then FromClause = " FROM pbp"
                ' main table
                locRecordSet.Open("SELECT " & FieldList & FromClause & WhereClause & OrderClause, locADODBconn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' Unknown keys open nothing and leave the recordset closed.
            Case Else
        End Select

Exit Sub
ErrorHandler:
    ' With ShowErrors on, the message is shown and the sub ends there; otherwise Resume Next
    ' carries on past the failing line, so a failed connection still lets the later Open run.
    If ShowErrors = True Then MsgBox(Err.Description, MsgBoxStyle.Critical) Else Resume Next
End Sub

''' <summary>
''' Runs a complete caller-written statement; QueryKey only chooses which database
''' OpenADODBConnection opens.
''' </summary>
Public Sub GetSQLRecordSet(ByVal QueryKey As String, ByVal locSQL As String, ByRef locRecordSet As ADODB.Recordset, ByRef locADODBconn As ADODB.Connection, ByVal locMDBpath As String)
    On Error GoTo ErrorHandler
    locRecordSet = New ADODB.Recordset

    OpenADODBConnection(QueryKey, locADODBconn, locMDBpath)

    locRecordSet.Open(locSQL, locADODBconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

    Exit Sub
ErrorHandler:
    If ShowErrors = True Then MsgBox(Err.Description, MsgBoxStyle.Critical) Else Resume Next

End Sub

Public Sub GetTableSchemaRecordSet(ByVal QueryKey As String, ByRef locRecordSet As ADODB.Recordset, ByRef locADODBconn As ADODB.Connection, ByVal locMDBpath As String)
    On Error GoTo ErrorHandler
    ' The four slots are catalog, owner, table name and table type; only the type is set, so every
    ' table of that type is listed.
    Dim Restrictions(3) As Object

    Restrictions(0) = Nothing   ' Catalog
    Restrictions(1) = Nothing     ' Owner
    Restrictions(2) = Nothing    ' Table
    Restrictions(3) = "table"

    locRecordSet = New Recordset

    OpenADODBConnection(QueryKey, locADODBconn, QualifyPath(locMDBpath))
    ' OpenSchema returns its own recordset, which replaces the one created above.
    locRecordSet = locADODBconn.OpenSchema(ADODB.SchemaEnum.adSchemaTables, Restrictions)

    Exit Sub
ErrorHandler:
    If ShowErrors = True Then MsgBox(Err.Description, MsgBoxStyle.Critical) Else Resume Next
End Sub

''' <summary>
''' Works through an ADO.NET connection string in locConn rather than the ADODB connection helper.
''' </summary>
Public Sub GetTableSchemaDataSet(ByVal QueryKey As String, ByRef locDataTable As DataTable, ByVal locConn As String, ByVal locMDBpath As String)
    On Error GoTo ErrorHandler
    Dim lObjConnection As OleDbConnection
    Dim Restrictions(3) As String

    Restrictions(0) = Nothing   ' Catalog
    Restrictions(1) = Nothing     ' Owner
    Restrictions(2) = Nothing    ' Table
    Restrictions(3) = "TABLE"

    lObjConnection = New OleDbConnection(locConn)
    '--- open our connection 
    lObjConnection.Open()
    '--- fill in our datatable from the connections schema
    locDataTable = lObjConnection.GetSchema(OleDbMetaDataCollectionNames.Tables, Restrictions)
    '--- close our connection once we are done.
    lObjConnection.Close()

    Exit Sub
ErrorHandler:
    ' Closes the connection if the failure came after it was created, so an error in Open or
    ' GetSchema does not leave it open.
    If lObjConnection IsNot Nothing Then lObjConnection.Close()
    If ShowErrors = True Then MsgBox(Err.Description, MsgBoxStyle.Critical) Else Resume Next
End Sub

Public Sub GetIndexSchemaDataSet(ByVal QueryKey As String, ByRef locDataTable As DataTable, ByVal locConn As String, ByVal locMDBpath As String)
    On Error GoTo ErrorHandler
    Dim lObjConnection As OleDbConnection
    Dim Restrictions(3) As String

    Restrictions(0) = Nothing   ' Catalog
    Restrictions(1) = Nothing     ' Owner
    Restrictions(2) = Nothing    ' Table
    ' All restrictions are empty, so indexes for every table are returned.
    Restrictions(3) = Nothing

    lObjConnection = New OleDbConnection(locConn)
    '--- open our connection 
    lObjConnection.Open()
    '--- fill in our datatable from the connections schema
    locDataTable = lObjConnection.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Indexes, Restrictions)
    '--- close our connection once we are done.
    lObjConnection.Close()

    Exit Sub
ErrorHandler:
    If lObjConnection IsNot Nothing Then lObjConnection.Close()
    If ShowErrors = True Then MsgBox(Err.Description, MsgBoxStyle.Critical) Else Resume Next
End Sub

''' <summary>
''' Creates a fresh Connection on each call; the Data Source is the QualifyPath result followed
''' directly by ModuleName and ".mdb" or "dict.mdb", with no separator added here.
''' </summary>
Public Sub OpenADODBConnection(ByVal QueryKey As String, ByRef locADODBconn As ADODB.Connection, ByVal locMDBpath As String)
    On Error GoTo ErrorHandler

    locADODBconn = New ADODB.Connection
    Select Case QueryKey

        Case ModuleName, ModuleName & "READONLY"
            ' main table
            locADODBconn.Open("Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & QualifyPath(locMDBpath) & ModuleName & ".mdb", "", "")

        Case ModuleName & "DICT", ModuleName & "DICTGROUP", "SCREENSETS", "FIELDSCOLLECTION", "DATAREPORT"
            'dict table
            locADODBconn.Open("Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & QualifyPath(locMDBpath) & ModuleName & "dict.mdb", "", "")
        ' An unmatched key leaves the new connection unopened.
        Case Else
    End Select

Exit Sub
ErrorHandler:
    If ShowErrors = True Then MsgBox(Err.Description, MsgBoxStyle.Critical) Else Resume Next
End Sub

''' <summary>
''' Builds an UPDATE setting one field of pcfile to the trimmed value as a quoted string, or to Null
''' when the value is empty; quotes are doubled, e.g. it's becomes 'it''s'.
''' </summary>
Public Sub SaveSQLToDBRaw(ByVal locdataconn As String, ByVal pcfile As String, ByVal where As String, ByVal fieldname As String, ByVal item_value As String)
    On Error GoTo ErrorHandler
    Dim SQLString As String

    ' With no where text the UPDATE has no WHERE clause, so it applies to every row of pcfile.
    If where = Nothing Then
        ' No WHERE suggests an EOF condition
        If item_value = Nothing Then
            ' no item value, set NULL
            SQLString = "UPDATE " & pcfile & " SET " & fieldname & "=Null"
        Else
            ' Add item value - escape "'"
            SQLString = "UPDATE " & pcfile & " SET " & fieldname & "='" & Replace(Trim(item_value), "'", "''") & "'"
        End If
        ' locdataconn is passed to TransactionExecute together with the built statement.
        Transaction.TransactionExecute(locdataconn, SQLString)
    Else
        ' Common UPDATE to a record in the current record set
        If item_value = Nothing Then
            ' no item value, set NULL
            SQLString = "UPDATE " & pcfile & " SET " & fieldname & "=Null WHERE " & where
        Else
            ' Add item value - escape "'"
            SQLString = "UPDATE " & pcfile & " SET " & fieldname & "='" & Replace(Trim(item_value), "'", "''") & "' WHERE " & where
        End If
        Transaction.TransactionExecute(locdataconn, SQLString)
    End If

Exit Sub
ErrorHandler:
    If ShowErrors = True Then MsgBox(Err.Description, MsgBoxStyle.Critical) Else Resume Next
End Sub
End Module
