' Runs inserts, updates and deletes against six SQL Server tables (Employee, Employee_Action,
' Vehicle_Categ, Manuf_Co, Vehicle_Type and Fuel_Type) as shared methods of the partial data
' class. Each method gets its own connection from GetNewConnection and builds one parameterized
' command. It runs that command with ExecuteNonQuery and closes and disposes the connection in a
' Finally block, so no connection or transaction is shared between calls. Every Add method except
' the one for Employee_Action reads a key back through LastIdentity on the same connection before
' closing it, and returns that key as a Long. Update methods find their row by an ID column, and
' Delete methods take a Long key.
Imports System.Data.SqlClient
Partial Public Class Provide_Data


    ' 1st Class Methods 

#Region "<Sql Employee>"

''' <summary>
''' Inserts one employee row and returns the value LastIdentity reads after the insert. The twelve
''' columns are eleven NVarChar(50) text fields plus the Decimal status ID, which is the only one
''' that can be stored as NULL.
''' </summary>
Public Shared Function AddSqlEmployee(ByVal e As Objects.Employee) As Long

' The -1 is overwritten once the insert and LastIdentity succeed. If either one throws, the
' exception leaves the method before Return, so a failed insert surfaces as an exception, not as
' -1.
Dim result As Long = -1
Dim myCmd As SqlCommand
Dim myConn As SqlConnection
' A fresh connection is made for each call and the Finally block below closes it, so callers need
' no setup or teardown order between calls.
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
' Parameters bind by name, so the order of the Parameters.Add calls below need not follow the
' column list. Each @name in this text needs exactly one matching parameter, or the command fails
' when it runs.
myCmd.CommandText = "INSERT INTO Employee (Empl_FName, Empl_LName, Empl_FatherName, Empl_Status_ID, Empl_Addr_Road, Empl_Addr_No, Empl_Addr_City, Empl_Addr_TK, Empl_Addr_Nomos, Empl_Tel, Empl_TelMobile, Empl_Expertise) VALUES (@Empl_FName, @Empl_LName, @Empl_FatherName, @Empl_Status_ID, @Empl_Addr_Road, @Empl_Addr_No, @Empl_Addr_City, @Empl_Addr_TK, @Empl_Addr_Nomos, @Empl_Tel, @Empl_TelMobile, @Empl_Expertise)"
Dim param As SqlParameter
' The size of 50 limits what is sent. A longer string, for example a 60-character name, goes to
' the server as its first 50 characters instead of raising an error.
param = New SqlParameter("@Empl_FName", SqlDbType.NVarChar, 50)
' Concatenating with "" turns a Nothing property into an empty string, so these text columns
' receive '' rather than NULL. Only the ID values tested with Is Nothing are mapped to DBNull.
param.Value = "" & e.Empl_FName
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_LName", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_LName
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_FatherName", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_FatherName
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Status_ID", SqlDbType.Decimal)
' A missing status becomes DBNull.Value so the column is stored as NULL. A parameter whose Value
' is left as Nothing counts as not supplied, and the command would fail.
If e.Empl_Status_ID Is Nothing Then
param.Value = System.DBNull.Value
Else
param.Value = e.Empl_Status_ID
End If
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Addr_Road", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Addr_Road
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Addr_No", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Addr_No
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Addr_City", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Addr_City
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Addr_TK", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Addr_TK
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Addr_Nomos", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Addr_Nomos
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Tel", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Tel
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_TelMobile", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_TelMobile
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Expertise", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Expertise
myCmd.Parameters.Add(param)
' The insert and LastIdentity both use myConn, so the key is read on the same connection as the
' insert, before the Finally block closes it.
Try
myCmd.ExecuteNonQuery()
result = LastIdentity(myConn)
Catch ex As Exception
' Any failure goes back to the caller, and the Finally block still closes and disposes the
' connection first.
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
Return result
End Function

''' <summary>
''' Overwrites every column of the employee whose Empl_ID matches. A text property left as Nothing
''' is written as '' and so clears the stored value; it does not leave the value as it was.
''' </summary>
Public Shared Sub UpdateSqlEmployee(ByVal e As Objects.Employee)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "UPDATE Employee SET Empl_FName=@Empl_FName, Empl_LName=@Empl_LName, Empl_FatherName=@Empl_FatherName, Empl_Status_ID=@Empl_Status_ID, Empl_Addr_Road=@Empl_Addr_Road, Empl_Addr_No=@Empl_Addr_No, Empl_Addr_City=@Empl_Addr_City, Empl_Addr_TK=@Empl_Addr_TK, Empl_Addr_Nomos=@Empl_Addr_Nomos, Empl_Tel=@Empl_Tel, Empl_TelMobile=@Empl_TelMobile, Empl_Expertise=@Empl_Expertise WHERE Empl_ID=@Empl_ID"
Dim param As SqlParameter
param = New SqlParameter("@Empl_FName", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_FName
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_LName", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_LName
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_FatherName", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_FatherName
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Status_ID", SqlDbType.Decimal)
If e.Empl_Status_ID Is Nothing Then
param.Value = System.DBNull.Value
Else
param.Value = e.Empl_Status_ID
End If
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Addr_Road", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Addr_Road
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Addr_No", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Addr_No
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Addr_City", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Addr_City
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Addr_TK", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Addr_TK
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Addr_Nomos", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Addr_Nomos
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Tel", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Tel
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_TelMobile", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_TelMobile
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_Expertise", SqlDbType.NVarChar, 50)
param.Value = "" & e.Empl_Expertise
myCmd.Parameters.Add(param)
' Empl_ID has no Nothing check, unlike the status ID. An ID with no matching row updates zero rows
' without error, because the row count from ExecuteNonQuery is not examined.
param = New SqlParameter("@Empl_ID", SqlDbType.Decimal)
param.Value = e.Empl_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

''' <summary>
''' Removes the employee with the given key, and a key with no row does nothing. The Long goes
''' through a Decimal parameter, the same type used for every ID parameter in this class.
''' </summary>
Public Shared Sub DeleteSqlEmployee(ByVal Empl_ID As Long)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = " DELETE FROM Employee WHERE Empl_ID=@Empl_ID"
Dim param As SqlParameter
param = New SqlParameter("@Empl_ID", SqlDbType.Decimal)
param.Value = Empl_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

#End Region

#Region "<Sql Employee_Action>"

''' <summary>
''' Links an action to an employee with one row. The method returns nothing, so LastIdentity is not
''' called. Either ID may be Nothing and is then stored as NULL.
''' </summary>
Public Shared Sub AddSqlEmployee_Action(ByVal e As Objects.Employee_Action)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "INSERT INTO Employee_Action (Action_ID, Empl_ID) VALUES (@Action_ID, @Empl_ID)"
Dim param As SqlParameter
param = New SqlParameter("@Action_ID", SqlDbType.Decimal)
If e.Action_ID Is Nothing Then
param.Value = System.DBNull.Value
Else
param.Value = e.Action_ID
End If
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_ID", SqlDbType.Decimal)
If e.Empl_ID Is Nothing Then
param.Value = System.DBNull.Value
Else
param.Value = e.Empl_ID
End If
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

''' <summary>
''' Action_ID acts as the row key here: only Empl_ID is rewritten, on each row whose Action_ID
''' matches. Passing an existing Action_ID with a new Empl_ID moves that action to another employee.
''' </summary>
Public Shared Sub UpdateSqlEmployee_Action(ByVal e As Objects.Employee_Action)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "UPDATE Employee_Action SET Empl_ID=@Empl_ID WHERE Action_ID=@Action_ID"
Dim param As SqlParameter
param = New SqlParameter("@Action_ID", SqlDbType.Decimal)
' If Action_ID is Nothing, the WHERE clause compares with NULL. Under SQL Server's default null
' handling that matches no row, so the update changes nothing and raises no error.
If e.Action_ID Is Nothing Then
param.Value = System.DBNull.Value
Else
param.Value = e.Action_ID
End If
myCmd.Parameters.Add(param)
param = New SqlParameter("@Empl_ID", SqlDbType.Decimal)
' A Nothing Empl_ID here detaches the action by setting the column to NULL, as long as the table
' allows it.
If e.Empl_ID Is Nothing Then
param.Value = System.DBNull.Value
Else
param.Value = e.Empl_ID
End If
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

''' <summary>
''' Deletes by Action_ID alone, so it removes every Employee_Action row with that action ID,
''' whichever employee the row links.
''' </summary>
Public Shared Sub DeleteSqlEmployee_Action(ByVal Action_ID As Long)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = " DELETE FROM Employee_Action WHERE Action_ID=@Action_ID"
Dim param As SqlParameter
param = New SqlParameter("@Action_ID", SqlDbType.Decimal)
param.Value = Action_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

#End Region

#Region "<Sql Vehicle_Categ>"

''' <summary>
''' Inserts a category code and description and returns the key from LastIdentity. Both values go
''' through the same "" concatenation and 50-character limit as the employee fields, so a Nothing
''' code is stored as ''.
''' </summary>
Public Shared Function AddSqlVehicle_Categ(ByVal e As Objects.Vehicle_Categ) As Long

Dim result As Long = -1
Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "INSERT INTO Vehicle_Categ (Vehicle_Categ_Code, Vehicle_Categ_Descr) VALUES (@Vehicle_Categ_Code, @Vehicle_Categ_Descr)"
Dim param As SqlParameter
param = New SqlParameter("@Vehicle_Categ_Code", SqlDbType.NVarChar, 50)
param.Value = "" & e.Vehicle_Categ_Code
myCmd.Parameters.Add(param)
param = New SqlParameter("@Vehicle_Categ_Descr", SqlDbType.NVarChar, 50)
param.Value = "" & e.Vehicle_Categ_Descr
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
' Runs only after ExecuteNonQuery succeeds, on the still-open connection, as in AddSqlEmployee.
result = LastIdentity(myConn)
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
Return result
End Function

''' <summary>
''' Rewrites both the code and the description of the category matched by Vehicle_Categ_ID. To
''' change one field, the caller must pass the current value of the other, or it is overwritten,
''' with '' if it was Nothing.
''' </summary>
Public Shared Sub UpdateSqlVehicle_Categ(ByVal e As Objects.Vehicle_Categ)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "UPDATE Vehicle_Categ SET Vehicle_Categ_Code=@Vehicle_Categ_Code, Vehicle_Categ_Descr=@Vehicle_Categ_Descr WHERE Vehicle_Categ_ID=@Vehicle_Categ_ID"
Dim param As SqlParameter
param = New SqlParameter("@Vehicle_Categ_Code", SqlDbType.NVarChar, 50)
param.Value = "" & e.Vehicle_Categ_Code
myCmd.Parameters.Add(param)
param = New SqlParameter("@Vehicle_Categ_Descr", SqlDbType.NVarChar, 50)
param.Value = "" & e.Vehicle_Categ_Descr
myCmd.Parameters.Add(param)
param = New SqlParameter("@Vehicle_Categ_ID", SqlDbType.Decimal)
' The ID goes in as given, with no Nothing check. An unmatched ID updates zero rows silently.
param.Value = e.Vehicle_Categ_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

''' <summary>
''' Deletes one category by key. No matching row is not an error, and the row count is not returned.
''' </summary>
Public Shared Sub DeleteSqlVehicle_Categ(ByVal Vehicle_Categ_ID As Long)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = " DELETE FROM Vehicle_Categ WHERE Vehicle_Categ_ID=@Vehicle_Categ_ID"
Dim param As SqlParameter
param = New SqlParameter("@Vehicle_Categ_ID", SqlDbType.Decimal)
param.Value = Vehicle_Categ_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

#End Region

#Region "<Sql Manuf_Co>"

''' <summary>
''' Uses the same insert-then-LastIdentity steps with a single description column. A Nothing
''' description is stored as '', and the returned key is what later update and delete calls for this
''' row take.
''' </summary>
Public Shared Function AddSqlManuf_Co(ByVal e As Objects.Manuf_Co) As Long

Dim result As Long = -1
Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "INSERT INTO Manuf_Co (Manuf_Co_Descr) VALUES (@Manuf_Co_Descr)"
Dim param As SqlParameter
param = New SqlParameter("@Manuf_Co_Descr", SqlDbType.NVarChar, 50)
param.Value = "" & e.Manuf_Co_Descr
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
result = LastIdentity(myConn)
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
Return result
End Function

''' <summary>
''' Replaces the description of the manufacturer matched by Manuf_Co_ID. The ID needs no Nothing
''' handling here, and an unknown ID changes no rows.
''' </summary>
Public Shared Sub UpdateSqlManuf_Co(ByVal e As Objects.Manuf_Co)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "UPDATE Manuf_Co SET Manuf_Co_Descr=@Manuf_Co_Descr WHERE Manuf_Co_ID=@Manuf_Co_ID"
Dim param As SqlParameter
param = New SqlParameter("@Manuf_Co_Descr", SqlDbType.NVarChar, 50)
param.Value = "" & e.Manuf_Co_Descr
myCmd.Parameters.Add(param)
param = New SqlParameter("@Manuf_Co_ID", SqlDbType.Decimal)
param.Value = e.Manuf_Co_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

''' <summary>
''' Deletes the manufacturer with the given key. Any database error from the delete goes back to the
''' caller after the connection is closed.
''' </summary>
Public Shared Sub DeleteSqlManuf_Co(ByVal Manuf_Co_ID As Long)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = " DELETE FROM Manuf_Co WHERE Manuf_Co_ID=@Manuf_Co_ID"
Dim param As SqlParameter
param = New SqlParameter("@Manuf_Co_ID", SqlDbType.Decimal)
param.Value = Manuf_Co_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

#End Region

#Region "<Sql Vehicle_Type>"

''' <summary>
''' Inserts a vehicle type description and returns the key from LastIdentity. The steps match
''' AddSqlManuf_Co, including the '' for Nothing and the 50-character limit.
''' </summary>
Public Shared Function AddSqlVehicle_Type(ByVal e As Objects.Vehicle_Type) As Long

Dim result As Long = -1
Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "INSERT INTO Vehicle_Type (Vehicle_Type_Descr) VALUES (@Vehicle_Type_Descr)"
Dim param As SqlParameter
param = New SqlParameter("@Vehicle_Type_Descr", SqlDbType.NVarChar, 50)
param.Value = "" & e.Vehicle_Type_Descr
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
result = LastIdentity(myConn)
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
Return result
End Function

''' <summary>
''' Replaces the description of the vehicle type matched by Vehicle_Type_ID. Zero matching rows
''' gives no error and no signal to the caller.
''' </summary>
Public Shared Sub UpdateSqlVehicle_Type(ByVal e As Objects.Vehicle_Type)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "UPDATE Vehicle_Type SET Vehicle_Type_Descr=@Vehicle_Type_Descr WHERE Vehicle_Type_ID=@Vehicle_Type_ID"
Dim param As SqlParameter
param = New SqlParameter("@Vehicle_Type_Descr", SqlDbType.NVarChar, 50)
param.Value = "" & e.Vehicle_Type_Descr
myCmd.Parameters.Add(param)
param = New SqlParameter("@Vehicle_Type_ID", SqlDbType.Decimal)
param.Value = e.Vehicle_Type_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

''' <summary>
''' Deletes one vehicle type by key. A key with no row completes without effect.
''' </summary>
Public Shared Sub DeleteSqlVehicle_Type(ByVal Vehicle_Type_ID As Long)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = " DELETE FROM Vehicle_Type WHERE Vehicle_Type_ID=@Vehicle_Type_ID"
Dim param As SqlParameter
param = New SqlParameter("@Vehicle_Type_ID", SqlDbType.Decimal)
param.Value = Vehicle_Type_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

#End Region

#Region "<Sql Fuel_Type>"

''' <summary>
''' Inserts a fuel type description and returns the key that LastIdentity reads on the same
''' connection. A description over 50 characters is shortened before it is sent.
''' </summary>
Public Shared Function AddSqlFuel_Type(ByVal e As Objects.Fuel_Type) As Long

Dim result As Long = -1
Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "INSERT INTO Fuel_Type (Fuel_Type_Descr) VALUES (@Fuel_Type_Descr)"
Dim param As SqlParameter
param = New SqlParameter("@Fuel_Type_Descr", SqlDbType.NVarChar, 50)
param.Value = "" & e.Fuel_Type_Descr
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
result = LastIdentity(myConn)
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
Return result
End Function

''' <summary>
''' Replaces the description of the fuel type matched by Fuel_Type_ID. A Nothing description clears
''' the stored text to ''.
''' </summary>
Public Shared Sub UpdateSqlFuel_Type(ByVal e As Objects.Fuel_Type)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = "UPDATE Fuel_Type SET Fuel_Type_Descr=@Fuel_Type_Descr WHERE Fuel_Type_ID=@Fuel_Type_ID"
Dim param As SqlParameter
param = New SqlParameter("@Fuel_Type_Descr", SqlDbType.NVarChar, 50)
param.Value = "" & e.Fuel_Type_Descr
myCmd.Parameters.Add(param)
param = New SqlParameter("@Fuel_Type_ID", SqlDbType.Decimal)
param.Value = e.Fuel_Type_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

''' <summary>
''' Deletes one fuel type by key, with the same open-run-close steps as the other Delete methods. A
''' missing row is not reported.
''' </summary>
Public Shared Sub DeleteSqlFuel_Type(ByVal Fuel_Type_ID As Long)

Dim myCmd As SqlCommand
Dim myConn As SqlConnection
myConn = GetNewConnection()
myCmd = New SqlCommand
myCmd.Connection = myConn
myCmd.CommandText = " DELETE FROM Fuel_Type WHERE Fuel_Type_ID=@Fuel_Type_ID"
Dim param As SqlParameter
param = New SqlParameter("@Fuel_Type_ID", SqlDbType.Decimal)
param.Value = Fuel_Type_ID
myCmd.Parameters.Add(param)
Try
myCmd.ExecuteNonQuery()
Catch ex As Exception
Throw ex
Finally
myConn.Close()
myConn.Dispose()
End Try
End Sub

#End Region


End Class
