' Writes the fleet system's lookup rows (gas stations, insurers, action types, routes, event
' types, licence categories, employee statuses) and event records to SQL Server, with an add,
' update and delete routine per table except gas stations, which only have a delete here. Every
' routine gets its own connection from Globals.GetNewConnection, binds values as named parameters,
' runs one statement with ExecuteNonQuery, and closes and disposes the connection in a Finally
' block whether or not the statement fails. Add routines then ask Globals.LastIdentity for the new
' key on that same connection. No state is kept between calls, so the routines can be called in
' any order.
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Provide_Data

	''' <summary>
	''' Removes the gas station row with this key. The Long key is sent as a Decimal parameter, so
	''' 17 reaches the server as 17. A key that matches no row deletes nothing and raises no error,
	''' because the row count returned by ExecuteNonQuery is discarded.
	''' </summary>
	Public Shared Sub DeleteSqlGaz_Station(ByVal GazSt_ID As Long)
		' ExecuteNonQuery needs an open connection and nothing in this class calls Open, so every
		' routine here relies on GetNewConnection returning one that is already open.
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = " DELETE FROM Gaz_Station WHERE GazSt_ID=@GazSt_ID"
		Dim param As New SqlClient.SqlParameter("@GazSt_ID", SqlDbType.Decimal)
		param.Value = GazSt_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			' The error is passed on to the caller, and the Finally block runs before it leaves
			' the method, so the connection is closed on both the success and failure paths.
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Inserts one insurer and returns its new key. If the insert throws, the exception propagates
	''' and Return is never reached, so the starting value of -1 reaches the caller only if
	''' LastIdentity itself yields it.
	''' </summary>
	Public Shared Function AddSqlInsur_Co(ByVal e As Insur_Co) As Long
		Dim result As Long = -1
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "INSERT INTO Insur_Co (Insur_Co_Descr) VALUES (@Insur_Co_Descr)"
		' Size 50 caps the string sent for an input parameter, so a 60-character description is
		' stored as its first 50 characters rather than failing.
		Dim param As New SqlClient.SqlParameter("@Insur_Co_Descr", SqlDbType.NVarChar, 50)
		' Concatenating with an empty string turns a Nothing description into "", so the column
		' gets an empty string instead of NULL; a value such as "Main" passes through unchanged.
		param.Value = "" & e.Insur_Co_Descr
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()
			' LastIdentity is given the connection that ran the insert, so it must run after
			' ExecuteNonQuery succeeds and before the Finally block closes cn.
			result = Globals.LastIdentity(cn)
		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
		Return result
	End Function

	''' <summary>
	''' Overwrites the description of the insurer whose key is in e.Insur_Co_ID. If that key matches
	''' no row, nothing changes and no error is raised.
	''' </summary>
	Public Shared Sub UpdateSqlInsur_Co(ByVal e As Insur_Co)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "UPDATE Insur_Co SET Insur_Co_Descr=@Insur_Co_Descr WHERE Insur_Co_ID=@Insur_Co_ID"
		Dim param As New SqlClient.SqlParameter("@Insur_Co_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Insur_Co_Descr
		cm.Parameters.Add(param)
		' The variable is reused for the next parameter; the first parameter object is already
		' held by the command's collection, so it is still sent.
		param = New SqlClient.SqlParameter("@Insur_Co_ID", SqlDbType.Decimal)
		param.Value = e.Insur_Co_ID
		' Parameters are matched by name, so adding the key after the description does not need to
		' follow their order in the SQL text.
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Deletes insurer rows with this key and does nothing, silently, when none match.
	''' </summary>
	Public Shared Sub DeleteSqlInsur_Co(ByVal Insur_Co_ID As Long)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = " DELETE FROM Insur_Co WHERE Insur_Co_ID=@Insur_Co_ID"
		Dim param As New SqlClient.SqlParameter("@Insur_Co_ID", SqlDbType.Decimal)
		param.Value = Insur_Co_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Inserts an action type and returns the key LastIdentity reports; as with insurers, a Nothing
	''' description is stored as an empty string.
	''' </summary>
	Public Shared Function AddSqlAction_Type(ByVal e As Fleet_Manage.Objects.Action_Type) As Long
		Dim result As Long = -1
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "INSERT INTO Action_Type (Action_Type_Descr) VALUES (@Action_Type_Descr)"
		Dim param As New SqlClient.SqlParameter("@Action_Type_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Action_Type_Descr
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()
			result = Globals.LastIdentity(cn)
		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
		Return result
	End Function

	''' <summary>
	''' Replaces the description of the action type identified by e.Action_Type_ID; a key with no
	''' matching row changes nothing.
	''' </summary>
	Public Shared Sub UpdateSqlAction_Type(ByVal e As Fleet_Manage.Objects.Action_Type)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "UPDATE Action_Type SET Action_Type_Descr=@Action_Type_Descr WHERE Action_Type_ID=@Action_Type_ID"
		Dim param As New SqlClient.SqlParameter("@Action_Type_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Action_Type_Descr
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Action_Type_ID", SqlDbType.Decimal)
		param.Value = e.Action_Type_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Deletes action type rows with this key; an unknown key is not an error.
	''' </summary>
	Public Shared Sub DeleteSqlAction_Type(ByVal Action_Type_ID As Long)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = " DELETE FROM Action_Type WHERE Action_Type_ID=@Action_Type_ID"
		Dim param As New SqlClient.SqlParameter("@Action_Type_ID", SqlDbType.Decimal)
		param.Value = Action_Type_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Inserts a route description and returns its new key, read on the same connection after the
	''' insert.
	''' </summary>
	Public Shared Function AddSqlRoute(ByVal e As Route) As Long
		Dim result As Long = -1
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "INSERT INTO Route (Route_Descr) VALUES (@Route_Descr)"
		Dim param As New SqlClient.SqlParameter("@Route_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Route_Descr
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()
			result = Globals.LastIdentity(cn)
		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
		Return result
	End Function

	''' <summary>
	''' Replaces the description of the route identified by e.Route_ID.
	''' </summary>
	Public Shared Sub UpdateSqlRoute(ByVal e As Route)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "UPDATE Route SET Route_Descr=@Route_Descr WHERE Route_ID=@Route_ID"
		Dim param As New SqlClient.SqlParameter("@Route_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Route_Descr
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Route_ID", SqlDbType.Decimal)
		param.Value = e.Route_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Deletes route rows with this key; zero affected rows is not reported.
	''' </summary>
	Public Shared Sub DeleteSqlRoute(ByVal Route_ID As Long)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = " DELETE FROM Route WHERE Route_ID=@Route_ID"
		Dim param As New SqlClient.SqlParameter("@Route_ID", SqlDbType.Decimal)
		param.Value = Route_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Inserts an event type and returns its new key; a Nothing description becomes an empty
	''' string.
	''' </summary>
	Public Shared Function AddSqlEvent_Type(ByVal e As Fleet_Manage.Objects.Event_Type) As Long
		Dim result As Long = -1
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "INSERT INTO Event_Type (Event_Type_Descr) VALUES (@Event_Type_Descr)"
		Dim param As New SqlClient.SqlParameter("@Event_Type_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Event_Type_Descr
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()
			result = Globals.LastIdentity(cn)
		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
		Return result
	End Function

	''' <summary>
	''' Replaces the description of the event type identified by e.Event_Type_ID.
	''' </summary>
	Public Shared Sub UpdateSqlEvent_Type(ByVal e As Fleet_Manage.Objects.Event_Type)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "UPDATE Event_Type SET Event_Type_Descr=@Event_Type_Descr WHERE Event_Type_ID=@Event_Type_ID"
		Dim param As New SqlClient.SqlParameter("@Event_Type_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Event_Type_Descr
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Event_Type_ID", SqlDbType.Decimal)
		param.Value = e.Event_Type_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Deletes event type rows with this key; an unknown key is not an error.
	''' </summary>
	Public Shared Sub DeleteSqlEvent_Type(ByVal Event_Type_ID As Long)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = " DELETE FROM Event_Type WHERE Event_Type_ID=@Event_Type_ID"
		Dim param As New SqlClient.SqlParameter("@Event_Type_ID", SqlDbType.Decimal)
		param.Value = Event_Type_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Inserts one event that refers to an event type and an action, with its date, time and text,
	''' and returns its new key. Unlike the lookup tables, the key and date fields may be Nothing
	''' and are then stored as SQL NULL, while Event_Text becomes an empty string when Nothing.
	''' </summary>
	Public Shared Function AddSqlEvent(ByVal e As F_Event) As Long
		Dim result As Long = -1
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "INSERT INTO Event (Event_Type_ID, Action_ID, Event_Date, Event_Time, Event_Text) VALUES (@Event_Type_ID, @Action_ID, @Event_Date, @Event_Time, @Event_Text)"
		Dim param As New SqlClient.SqlParameter("@Event_Type_ID", SqlDbType.Decimal)
		' SqlClient treats a Value of Nothing as a parameter that was never supplied, which makes
		' the statement fail; DBNull.Value is what stores SQL NULL in the column.
		If e.Event_Type_ID Is Nothing Then
			param.Value = DBNull.Value
		Else
			param.Value = e.Event_Type_ID
		End If
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Action_ID", SqlDbType.Decimal)
		If e.Action_ID Is Nothing Then
			param.Value = DBNull.Value
		Else
			param.Value = e.Action_ID
		End If
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Event_Date", SqlDbType.DateTime)
		If e.Event_Date Is Nothing Then
			param.Value = DBNull.Value
		Else
			param.Value = e.Event_Date
		End If
		cm.Parameters.Add(param)
		' Event_Date and Event_Time are both bound as full DateTime values, so each column
		' receives whatever date and time parts the value on e carries.
		param = New SqlClient.SqlParameter("@Event_Time", SqlDbType.DateTime)
		If e.Event_Time Is Nothing Then
			param.Value = DBNull.Value
		Else
			param.Value = e.Event_Time
		End If
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Event_Text", SqlDbType.NVarChar, 50)
		' Event_Text gets no Nothing check; a missing text is stored as "" and, like the
		' descriptions, is capped at 50 characters.
		param.Value = "" & e.Event_Text
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()
			' The new event's key is read on the same connection right after the insert, before
			' the Finally block closes it.
			result = Globals.LastIdentity(cn)
		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
		Return result
	End Function

	''' <summary>
	''' Rewrites every column of the event identified by e.Event_ID, so a field left Nothing on e
	''' sets that column to NULL instead of keeping its old value. For example, an object with only
	''' Event_Text set clears the type, action, date and time.
	''' </summary>
	Public Shared Sub UpdateSqlEvent(ByVal e As F_Event)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "UPDATE Event SET Event_Type_ID=@Event_Type_ID, Action_ID=@Action_ID, Event_Date=@Event_Date, Event_Time=@Event_Time, Event_Text=@Event_Text WHERE Event_ID=@Event_ID"
		Dim param As New SqlClient.SqlParameter("@Event_Type_ID", SqlDbType.Decimal)
		If e.Event_Type_ID Is Nothing Then
			param.Value = DBNull.Value
		Else
			param.Value = e.Event_Type_ID
		End If
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Action_ID", SqlDbType.Decimal)
		If e.Action_ID Is Nothing Then
			param.Value = DBNull.Value
		Else
			param.Value = e.Action_ID
		End If
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Event_Date", SqlDbType.DateTime)
		If e.Event_Date Is Nothing Then
			param.Value = DBNull.Value
		Else
			param.Value = e.Event_Date
		End If
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Event_Time", SqlDbType.DateTime)
		If e.Event_Time Is Nothing Then
			param.Value = DBNull.Value
		Else
			param.Value = e.Event_Time
		End If
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Event_Text", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Event_Text
		cm.Parameters.Add(param)
		' The WHERE clause uses this key to pick the row; it is bound last, which is fine because
		' parameters are matched by name.
		param = New SqlClient.SqlParameter("@Event_ID", SqlDbType.Decimal)
		param.Value = e.Event_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Deletes event rows with this key; zero affected rows is not reported to the caller.
	''' </summary>
	Public Shared Sub DeleteSqlEvent(ByVal Event_ID As Long)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = " DELETE FROM Event WHERE Event_ID=@Event_ID"
		Dim param As New SqlClient.SqlParameter("@Event_ID", SqlDbType.Decimal)
		param.Value = Event_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Inserts a driver licence category and returns its new key; a Nothing description is stored
	''' as an empty string.
	''' </summary>
	Public Shared Function AddSqlDr_LicenceCateg(ByVal e As Dr_LicenceCateg) As Long
		Dim result As Long = -1
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "INSERT INTO Dr_LicenceCateg (Dr_LCateg_Descr) VALUES (@Dr_LCateg_Descr)"
		Dim param As New SqlClient.SqlParameter("@Dr_LCateg_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Dr_LCateg_Descr
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()
			result = Globals.LastIdentity(cn)
		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
		Return result
	End Function

	''' <summary>
	''' Replaces the description of the licence category identified by e.Dr_LCateg_ID; a key with no
	''' matching row changes nothing.
	''' </summary>
	Public Shared Sub UpdateSqlDr_LicenceCateg(ByVal e As Dr_LicenceCateg)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "UPDATE Dr_LicenceCateg SET Dr_LCateg_Descr=@Dr_LCateg_Descr WHERE Dr_LCateg_ID=@Dr_LCateg_ID"
		Dim param As New SqlClient.SqlParameter("@Dr_LCateg_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Dr_LCateg_Descr
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Dr_LCateg_ID", SqlDbType.Decimal)
		param.Value = e.Dr_LCateg_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Deletes licence category rows with this key and does nothing, silently, when none match.
	''' </summary>
	Public Shared Sub DeleteSqlDr_LicenceCateg(ByVal Dr_LCateg_ID As Long)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = " DELETE FROM Dr_LicenceCateg WHERE Dr_LCateg_ID=@Dr_LCateg_ID"
		Dim param As New SqlClient.SqlParameter("@Dr_LCateg_ID", SqlDbType.Decimal)
		param.Value = Dr_LCateg_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Inserts an employee status and returns its new key, read on the same connection right after
	''' the insert.
	''' </summary>
	Public Shared Function AddSqlEmpl_Status(ByVal e As Empl_Status) As Long
		Dim result As Long = -1
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "INSERT INTO Empl_Status (Empl_Status_Descr) VALUES (@Empl_Status_Descr)"
		Dim param As New SqlClient.SqlParameter("@Empl_Status_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Empl_Status_Descr
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()
			result = Globals.LastIdentity(cn)
		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
		Return result
	End Function

	''' <summary>
	''' Replaces the description of the employee status identified by e.Empl_Status_ID; a Nothing
	''' description becomes an empty string.
	''' </summary>
	Public Shared Sub UpdateSqlEmpl_Status(ByVal e As Empl_Status)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = "UPDATE Empl_Status SET Empl_Status_Descr=@Empl_Status_Descr WHERE Empl_Status_ID=@Empl_Status_ID"
		Dim param As New SqlClient.SqlParameter("@Empl_Status_Descr", SqlDbType.NVarChar, 50)
		param.Value = "" & e.Empl_Status_Descr
		cm.Parameters.Add(param)
		param = New SqlClient.SqlParameter("@Empl_Status_ID", SqlDbType.Decimal)
		param.Value = e.Empl_Status_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Deletes employee status rows with this key; an unknown key is not an error.
	''' </summary>
	Public Shared Sub DeleteSqlEmpl_Status(ByVal Empl_Status_ID As Long)
		Dim cn As SqlClient.SqlConnection = Globals.GetNewConnection()
		Dim cm As New SqlClient.SqlCommand()
		cm.Connection = cn
		cm.CommandText = " DELETE FROM Empl_Status WHERE Empl_Status_ID=@Empl_Status_ID"
		Dim param As New SqlClient.SqlParameter("@Empl_Status_ID", SqlDbType.Decimal)
		param.Value = Empl_Status_ID
		cm.Parameters.Add(param)
		Try
			cm.ExecuteNonQuery()

		Catch ex As Exception
			' As in every routine here, the exception reaches the caller only after the Finally
			' block has closed and disposed the connection.
			Throw (ex)
		Finally
			cn.Close()
			cn.Dispose()
		End Try
	End Sub

End Class
