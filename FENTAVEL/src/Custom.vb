Module Custom

	' Set when Lookup_Value fails.
	Public Lookup_Value_Error As Boolean = False

	Public Function Lookup_Value(ByVal dictconn As String, ByVal Varcollection As Collection, ByVal action As String) As Object
		'This function takes as input the data connection string, control collection, variable collection,
		'and the action.  It returns a value for the item that needs to be set.
		'
		'Actions that need to be implemented are:
		'1.  new_case_id (I) - return a value for the item CASE_ID that should be set
		Dim query, value, database, dictdir As String
		Dim counter As Integer
		' The result is Nothing unless an action sets a value; an error sets Lookup_Value_Error
		' and leaves the result as Nothing.
		Lookup_Value = Nothing
		On Error GoTo lookup_value_err

		Exit Function
lookup_value_err:
		Lookup_Value_Error = True
		Exit Function

	End Function

End Module
