' Runs OleDb queries and commands against a connection string supplied on each call.
' GetRecordSetsWithWhere picks one of a fixed set of SELECT statements by key and fills a new
' DataSet. OpenRecordset does the same for SQL the caller writes. Both put the rows in a table
' named "BASE" and, on failure, show the SQL with the error text and return Nothing.
' TransactionExecute and MultiUserTransactionExecute run non-query statements and differ only in
' how they report failure. Each call opens and closes its own connection, so no connection state
' carries over between calls.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Module Transaction

    ''' <summary>
    ''' The incase key chooses the statement. Some keys splice locwhere into the text as a raw
    ''' condition or table name, so it must be valid SQL there. Other keys bind it as the value of a
    ''' "?" placeholder. OleDb matches placeholders by position, so the AddWithValue calls must
    ''' follow the order of the "?" marks in the finished text. An unrecognised key leaves the text
    ''' empty, so Fill fails and the function returns Nothing.
    ''' </summary>
    Function GetRecordSetsWithWhere(ByVal incase As String, ByVal locwhere As String, ByVal locconnect As String) As DataSet
		Dim loccmd As OleDbCommand
		Dim locstring As String
		Dim locdataset As DataSet
		Dim locadapter As OleDbDataAdapter
		Dim locconn As OleDbConnection
		
		locstring = vbNullString
		locdataset = New DataSet
        locconn = New System.Data.OleDb.OleDbConnection(locconnect)
		locadapter = New OleDbDataAdapter
		loccmd = New OleDbCommand
		Try
			
			Select Case incase
				Case "ALLMASTERVARS"
					' Ignores locwhere and lists every field that has a pcfile, except edit types
					' 4 and 21, sorted by fieldname.
					locstring = "select fieldname,pcfile from master where edittype <> 4 and edittype <> 21 and pcfile is not null order by fieldname"
				Case "HELPLOOKUP"
					locstring = "select * from HELPLOOKUP where  " & locwhere & " "
				' locwhere is appended after "and", so it must be a complete condition on the
				' master (m) and views (v) aliases.
				Case "SCREENVARS"
					locstring = "select v.speak_labels, v.speak_labels_after,v.minimum,v.maximum,v.minmax_message,v.invisible,v.invisible_label," & _
								"m.mreadonly,m.pcfile," & _
								"v.top,v.left,v.height,v.width,m.fieldname, " & _
								"help, fieldtitle, memotitle, verttitle, title, readonly, mandatory, " & _
								"fieldformat, fieldlen, edittype, fielddata, vertfielddata,fieldvalue, m.tag, v.tag as viewtag " & _
								"from master m, views v where m.fieldname = v.fieldname and " & locwhere & " order by v.order"

				' Selects screens by group_screenname and keeps screens flagged multiple. It
				' returns only OEENABLE equations on editable, visible fields, where the equation
				' belongs to the field's own screen or to 'allall'. Within each field, rows are
				' grouped by equationid and then follow e.order.
				Case "SCREENSETRULESMULTIPLES"
					locstring = "select e2.actionfieldname, "
					locstring = locstring & "e.equationid,e.equation from equations e, "
					locstring = locstring & "equation_actionfieldnames e2, "
					locstring = locstring & "screenlevel_xwalktest s, views v, master m "
					locstring = locstring & "where s.group_screenname=? and v.screenname=s.screenname "
					loccmd.Parameters.AddWithValue("?", locwhere)
					locstring = locstring & "and v.fieldname = m.fieldname "
					locstring = locstring & "and mreadonly <> true and v.readonly <> true and v.invisible <> true and m.edittype not in (4,21,39) "
					locstring = locstring & " and e2.equationid=e.equationid "
					locstring = locstring & " and e2.actionfieldname=v.fieldname "
					locstring = locstring & " and (e.screenname='allall' or  e.screenname=v.screenname) "
					locstring = locstring & " and e.eventtype='OEENABLE' "
					locstring = locstring & " order by s.order,v.order,e.equationid,e.order"
				' Same rule query as above, but locwhere is a screen set name bound to the "?",
				' and screens flagged multiple are left out.
				Case "SCREENSETRULES"
					locstring = "select e2.actionfieldname, "
					locstring = locstring & "e.equationid,e.equation from equations e, "
					locstring = locstring & "equation_actionfieldnames e2, "
					locstring = locstring & "screenlevel_xwalktest s, views v, master m "
					locstring = locstring & "where s.screensetname=? and v.screenname=s.screenname "
					loccmd.Parameters.AddWithValue("?", locwhere)
					locstring = locstring & "and v.fieldname = m.fieldname "
					locstring = locstring & "and s.multiple <> true and mreadonly <> true and v.readonly <> true and v.invisible <> true and m.edittype not in (4,21,39) "
					locstring = locstring & " and e2.equationid=e.equationid "
					locstring = locstring & " and e2.actionfieldname=v.fieldname "
					locstring = locstring & " and (e.screenname='allall' or  e.screenname=v.screenname) "
					locstring = locstring & " and e.eventtype='OEENABLE' "
					locstring = locstring & " order by s.order,v.order,e.equationid,e.order"
				' The join gives one row per trigger field and action field of each equation, so
				' an equation with two trigger fields and three action fields yields six rows.
				Case "SCREENRULESMEDQUEST"
					locstring = "select e1.fieldname,e2.actionfieldname, e.equationid,e.message,e.savevalue,e.equation,e.eventtype,e.editmode,e.tag " & _
								"from equations e, equation_fieldnames e1, equation_actionfieldnames e2 where e1.equationid=e.equationid " & _
								"and e2.equationid=e.equationid AND " & locwhere & " order by e1.fieldname,e.order"
				Case "SCREENRULESXML"
					locstring = "select rule_logic from screenlevel_xwalktest where " & locwhere & ""
                ' Here locwhere is a table name, not a condition.
                Case "SCREENSETS"
                    locstring = "select distinct screens from " & locwhere & " order by screens"
                ' Leaves out screens flagged multiple and edit types 4 and 21; rows follow screen
                ' order, then view order.
                Case "SCREENSETVARIABLES"
                    locstring = "select v.may_require_notes,m.edittype,m.fieldvalue,m.fielddata,m.vertfielddata,v.notes,v.optional,m.fieldtitle," & _
                                               "m.verttitle,m.memotitle,m.fieldname," & _
                                               "v.screenname from screensets x, screenlevel_xwalktest s, views v, master m "
                    locstring = locstring & "where x.screensetname=s.screensetname and "
                    locstring = locstring & "v.screenname=s.screenname and "
                    locstring = locstring & "v.fieldname = m.fieldname and "
                    locstring = locstring & "s.multiple <> true and mreadonly <> true and v.readonly <> true and v.invisible <> true and m.edittype not in (4,21) "
                    locstring = locstring & " and x.screensetname=? order by s.order, v.order"
                    loccmd.Parameters.AddWithValue("?", locwhere)
                Case "SCREENSETVARIABLESMULTIPLE"
                    locstring = "select v.may_require_notes,m.edittype,m.fieldvalue,m.fielddata,m.vertfielddata,s.group_screenname,v.notes,v.optional,m.fieldtitle," & _
                                                "m.verttitle,m.memotitle,m.fieldname," & _
                                                "v.screenname from screensets x, screenlevel_xwalktest s, views v, master m "
                    locstring = locstring & "where x.screensetname=s.screensetname and "
                    locstring = locstring & "v.screenname=s.screenname and "
                    locstring = locstring & "v.fieldname = m.fieldname and "
                    locstring = locstring & "s.multiple = true and mreadonly <> true and v.readonly <> true and v.invisible <> true and m.edittype not in (4,21,39) "
                    ' The key value SCNSETD widens the match to screen sets named like STEP%,
                    ' OPTOON1 and OPTOON2. The query still uses one placeholder, and sorting by
                    ' screen set first keeps each set's rows together.
                    If locwhere = "SCNSETD" Then
                        locstring = locstring & " and (x.screensetname=? or x.screensetname LIKE 'STEP%' or x.screensetname = 'OPTOON1' or x.screensetname = 'OPTOON2') order by s.screensetname,s.order, v.order"
                    Else
                        locstring = locstring & " and x.screensetname=? order by s.order, v.order"
                    End If
                    loccmd.Parameters.AddWithValue("?", locwhere)
                Case "SCREENSETPCFILE"
                    locstring = "select distinct pcfile from screensets x, screenlevel_xwalktest s, views v, master m "
                    locstring = locstring & "where x.screensetname=s.screensetname and "
                    locstring = locstring & "v.screenname=s.screenname and "
                    locstring = locstring & "v.fieldname = m.fieldname and "
                    locstring = locstring & "s.multiple <> true and "
                    ' Two placeholders: the first takes locwhere and the second takes ModuleName,
                    ' in the order of the AddWithValue calls below. Rows whose pcfile equals
                    ' ModuleName are dropped, and so are rows where pcfile is NULL, since the
                    ' comparison is not true for them.
                    locstring = locstring & "x.screensetname=? and pcfile <> ?"
                    loccmd.Parameters.AddWithValue("?", locwhere)
                    loccmd.Parameters.AddWithValue("?", ModuleName)
                ' Same as SCREENSETPCFILE without the multiple filter, so screens flagged multiple
                ' add their pcfile values too.
                Case "SCREENSETPCFILEALL"
                    locstring = "select distinct pcfile from screensets x, screenlevel_xwalktest s, views v, master m "
                    locstring = locstring & "where x.screensetname=s.screensetname and "
                    locstring = locstring & "v.screenname=s.screenname and "
                    locstring = locstring & "v.fieldname = m.fieldname and "
                    locstring = locstring & "x.screensetname=? and pcfile <> ?"
                    loccmd.Parameters.AddWithValue("?", locwhere)
                    loccmd.Parameters.AddWithValue("?", ModuleName)

				Case "MASTER"
                    locstring = "select * from master" & " where " & locwhere & " order by fieldname"
                Case "MASTERORDERBYNUMB"
                    locstring = "select * from master" & " where " & locwhere & " order by fieldnumb"
                Case "SCREENS"
                    ' An empty locwhere drops the WHERE clause entirely and returns every screen
                    ' set.
                    locstring = "SELECT * from SCREENSETS " & IIf(locwhere = "", "", (" WHERE " & locwhere)) & " ORDER BY SCREENSETS.ORDER"
				Case "SCREENSETLOGIC"
					locstring = "SELECT rule_logic from SCREENSETS WHERE " & locwhere & ""
				Case "SYSTEMINFO"
					locstring = "SELECT * from SYSTEM WHERE " & locwhere & ""
				Case "ALLWORKSHEETS"
                    locstring = "select * from views, worksheets, master where worksheets.name = views.screenname and views.fieldname = master.fieldname and " & locwhere & " order by views.order"
                Case "VIEWS"
                    ' Returns one row with the largest report_page_number among matching views;
                    ' MAX gives NULL when no view matches.
                    locstring = "select max(report_page_number)as max_page_num from views where " & locwhere & " "
                Case "CSVARS"
                    locstring = "select v.fieldname, fieldtitle, verttitle, memotitle, title, has_met_not_met, has_summary, transfer_to_element " & _
                                "from master m, views v where m.fieldname = v.fieldname and " & locwhere & " order by v.order"

            End Select


			' The connection is opened before Fill, so the adapter uses it as it is and leaves it
			' open; that is why it is closed explicitly afterwards.
			locconn.Open()
			loccmd.CommandText = locstring
			loccmd.Connection = locconn
			locadapter.SelectCommand = loccmd

			' Callers read the results from the table named "BASE".
			locadapter.Fill(locdataset, "BASE")
			locconn.Close()
			loccmd.Dispose()
			locadapter.Dispose()
			GetRecordSetsWithWhere = locdataset
			' Only the local variable is cleared; the function result still holds the DataSet.
			locdataset = Nothing
		Catch excep As Exception
            Share.MsgBox("Error in GetRecordSetsWithWhere - the DataSet could not be loaded:" & vbCrLf & locstring & vbCrLf & excep.Message, MessageBoxIcon.Hand)
			GetRecordSetsWithWhere = Nothing
			' Close on a connection that never opened does nothing, so this cleanup also works
			' when Open itself failed.
			locdataset.Dispose()
			locconn.Close()
			loccmd.Dispose()
			locadapter.Dispose()
		End Try
	End Function

	''' <summary>
	''' Runs locsql exactly as given, with no parameters, into table "BASE". Errors show the SQL and
	''' return Nothing, as in GetRecordSetsWithWhere.
	''' </summary>
	Function OpenRecordset(ByVal locsql As String, ByVal locconnect As String) As DataSet
		Dim loccmd As OleDbCommand
		Dim locdataset As DataSet
		Dim locadapter As OleDbDataAdapter
		Dim locconn As OleDbConnection
		
		locdataset = New DataSet
        locconn = New System.Data.OleDb.OleDbConnection(locconnect)
		locadapter = New OleDbDataAdapter
		loccmd = New OleDbCommand
		Try
			
			locconn.Open()
			loccmd.CommandText = locsql
			loccmd.Connection = locconn
			locadapter.SelectCommand = loccmd
			
			locadapter.Fill(locdataset, "BASE")
			locconn.Close()
			loccmd.Dispose()
			locadapter.Dispose()
			OpenRecordset = locdataset
			locdataset = Nothing
		Catch excep As Exception
            Share.MsgBox("Error in OpenRecordset - the DataSet could not be loaded:" & vbCrLf & locsql & vbCrLf & excep.Message, MessageBoxIcon.Hand)
			locconn.Close()
			loccmd.Dispose()
			locadapter.Dispose()
			OpenRecordset = Nothing
			locdataset.Dispose()
		End Try
	End Function

	''' <summary>
	''' Runs one non-query statement and returns nothing to the caller, so a failure is only visible
	''' through the message.
	''' </summary>
	Sub TransactionExecute(ByVal theconnect As String, ByVal theSQL As String)
		Dim loccmd As OleDbCommand
		Dim locconn As OleDbConnection
		Dim retval As Integer
		Dim locsql As String
		
		locconn = New System.Data.OleDb.OleDbConnection(theconnect)
		loccmd = New OleDbCommand
		On Error GoTo ErrorHandler
		loccmd.Connection = locconn
		locsql = theSQL
		loccmd.CommandText = locsql
		loccmd.Connection.Open()
		retval = loccmd.ExecuteNonQuery()
		locconn.Close()
        loccmd.Dispose()
        Exit Sub
ErrorHandler:
        ' When ShowErrors is True, the message shows the SQL, the error text and the number, and
        ' then the connection closes. Otherwise, Resume Next continues after each failing
        ' statement. A failed Open therefore still reaches Close and Dispose, and the sub returns
        ' silently.
        If ShowErrors = True Then
            Share.MsgBox("Could not save data " & theSQL & vbCrLf & "Error:  " & Err.Description & vbCrLf & "Error number: " & Trim(Str(Err.Number)), MessageBoxIcon.Hand)
		Else
			Resume Next
		End If
        locconn.Close()
        loccmd.Dispose()
    End Sub

	''' <summary>
	''' Returns True when the statement ran and False on any error. On error, Errnum is set to
	''' Err.Number and no message is shown, so the caller decides how to react. Errnum is written
	''' only on failure, so after a success it keeps whatever the caller passed in.
	''' </summary>
	Function MultiUserTransactionExecute(ByVal theconnect As String, ByVal theSQL As String, ByRef Errnum As Integer) As Boolean
		Dim loccmd As OleDbCommand
		Dim locconn As OleDbConnection
		Dim retval As Integer
		Dim locsql As String
		
		locconn = New System.Data.OleDb.OleDbConnection(theconnect)
		loccmd = New OleDbCommand
		On Error GoTo ErrorHandler
		loccmd.Connection = locconn
		locsql = theSQL
		loccmd.CommandText = locsql
		loccmd.Connection.Open()
		retval = loccmd.ExecuteNonQuery()
		locconn.Close()
		loccmd.Dispose()
		MultiUserTransactionExecute = True
		Exit Function
		
ErrorHandler: 
		Errnum = Err.Number
		locconn.Close()
		loccmd.Dispose()
		MultiUserTransactionExecute = False
		Exit Function
	End Function
End Module
