' Shared data-access routines that insert, update and delete rows in Kteo, Works, Repair_Works,
' Trace_Activity, Department, Torlafen_Signatures and Pro_Timol_Cat_KA through parameterized SQL.
' Most methods follow one path: get a connection from GetNewConnection, build a single INSERT,
' UPDATE or DELETE whose typed parameters are copied from an entity object or a key, run it with
' ExecuteNonQuery, and close and dispose the connection in a Finally block. The Add methods for
' Works, Department, Torlafen_Signatures and Pro_Timol_Cat_KA return the new key by calling
' LastIdentity on the same connection before it is closed. The Pro_Timol_Cat_KA methods build and
' open their own connection from Oik_ConString instead. The methods share no state beyond these
' connection helpers, so they can be called in any order.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Provide_Data


    ''' <summary>
    ''' Removes the Kteo row whose key matches. A key with no row deletes nothing and raises no
    ''' error, because the affected-row count from ExecuteNonQuery is discarded.
    ''' </summary>
    Public Shared Sub DeleteSqlKteo( _
        ByVal Kteo_ID As Long)
        ' ExecuteNonQuery needs an open connection, and nothing in this method opens one, so it
        ' relies on GetNewConnection returning the connection already open.
        Dim con As SqlConnection = GetNewConnection()
        Dim com As New SqlCommand

        com.Connection = con
        com.CommandText = " DELETE FROM Kteo WHERE Kteo_ID=@Kteo_ID"

        ' The Long key is sent as a SQL decimal parameter, which can hold any Long value without
        ' loss.
        Dim param As SqlParameter = New SqlParameter("@Kteo_ID", SqlDbType.Decimal)
        param.Value = Kteo_ID
        com.Parameters.Add(param)

        Try
            com.ExecuteNonQuery()
        Catch e As Exception
            ' Any failure goes back to the caller, but the Finally block runs first, so the
            ' connection is closed on both success and error.
            Throw e
        Finally
            con.Close()
            con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one Works row and returns the key the database assigned to it.
    ''' </summary>
    Public Shared Function AddSqlWorks( _
            ByVal e As Works) As Long
        ' The starting value of -1 is replaced before every Return that is reached, because the
        ' Catch always rethrows. The caller receives -1 only if LastIdentity itself yields it.
        Dim Work_ID as Long = -1

        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myCommand As New SqlCommand

        myCommand.Connection = myConnection
        myCommand.CommandText = "INSERT INTO Works (Work_Descr) VALUES (@Work_Descr)"

        ' With Size set to 50, the parameter sends at most 50 characters of the description to the
        ' column.
        Dim myParam As SqlParameter = New SqlParameter("@Work_Descr", SqlDbType.NVarChar, 50)
        ' Concatenating with "" turns a Nothing description into an empty string, so the column
        ' receives '' rather than NULL.
        myParam.Value = "" & e.Work_Descr
        myCommand.Parameters.Add(myParam)


        ' Execute the command
        Try
            myCommand.ExecuteNonQuery()
            ' LastIdentity is given the same connection and runs inside the Try, before the
            ' Finally closes that connection. Moving the call below the Finally would hand it a
            ' closed connection.
            Work_ID = LastIdentity(myConnection)
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return Work_ID      
    End Function

    ''' <summary>
    ''' Rewrites the description of the Works row named by e.Work_ID. If no row has that ID, nothing
    ''' changes and no error is raised.
    ''' </summary>
    Public Shared Sub UpdateSqlWorks( _
        ByVal e As Works)

        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myCommand As New SqlCommand

        myCommand.Connection = myConnection
        myCommand.CommandText = "UPDATE Works SET Work_Descr=@Work_Descr WHERE Work_ID=@Work_ID"

        Dim myParam As SqlParameter = New SqlParameter("@Work_Descr", SqlDbType.NVarChar, 50)
        myParam.Value = "" & e.Work_Descr
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Work_ID", SqlDbType.Decimal)
        myParam.Value = e.Work_ID
        myCommand.Parameters.Add(myParam)

        ' Execute the command
        Try
            myCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one Works row by key. As with the other deletes, a missing key is silently ignored.
    ''' </summary>
    Public Shared Sub DeleteSqlWorks( _
        ByVal Work_ID As Long)
        Dim con As SqlConnection = GetNewConnection()
        Dim com As New SqlCommand

        com.Connection = con
        com.CommandText = " DELETE FROM Works WHERE Work_ID=@Work_ID"

        Dim param As SqlParameter = New SqlParameter("@Work_ID", SqlDbType.Decimal)
        param.Value = Work_ID
        com.Parameters.Add(param)

        Try
            com.ExecuteNonQuery()
        Catch e As Exception
            Throw e
        Finally
            con.Close()
            con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a row that pairs a repair with a work. No identity is read back, so the caller already
    ''' holds both keys.
    ''' </summary>
    Public Shared Sub AddSqlRepair_Works(ByVal e As Repair_Works)
        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myCommand As New SqlCommand

        myCommand.Connection = myConnection
        myCommand.CommandText = "INSERT INTO Repair_Works (Repair_ID, Work_ID) VALUES (@Repair_ID, @Work_ID)"

        Dim myParam As SqlParameter = New SqlParameter("@Repair_ID", SqlDbType.Decimal)
        ' A Nothing ID is sent as DBNull.Value so the column is written as SQL NULL. Leaving the
        ' parameter's Value as Nothing would make SqlClient treat the parameter as not supplied.
        If e.Repair_ID Is Nothing Then myParam.Value = DBNull.Value Else myParam.Value = e.Repair_ID
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Work_ID", SqlDbType.Decimal)
        If e.Work_ID Is Nothing Then myParam.Value = DBNull.Value Else myParam.Value = e.Work_ID
        myCommand.Parameters.Add(myParam)

        ' Execute the command
        Try
            myCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The WHERE clause uses only Work_ID, so every Repair_Works row for that work receives the new
    ''' Repair_ID. For example, if work 7 is paired with repairs 3 and 4, both rows end up pointing
    ''' at e.Repair_ID.
    ''' </summary>
    Public Shared Sub UpdateSqlRepair_Works(ByVal e As Repair_Works)
        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myCommand As New SqlCommand

        myCommand.Connection = myConnection
        myCommand.CommandText = "UPDATE Repair_Works SET Repair_ID=@Repair_ID WHERE Work_ID=@Work_ID"

        Dim myParam As SqlParameter = New SqlParameter("@Repair_ID", SqlDbType.Decimal)
        If e.Repair_ID Is Nothing Then myParam.Value = DBNull.Value Else myParam.Value = e.Repair_ID
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Work_ID", SqlDbType.Decimal)
        ' When Work_ID is Nothing, the comparison Work_ID=NULL is not true for any row under
        ' default ANSI null handling, so the update changes nothing.
        If e.Work_ID Is Nothing Then myParam.Value = DBNull.Value Else myParam.Value = e.Work_ID
        myCommand.Parameters.Add(myParam)

        ' Execute the command
        Try
            myCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every pairing for the given repair rather than a single row, so zero, one or many
    ''' rows may be removed.
    ''' </summary>
    Public Shared Sub DeleteSqlRepair_Works( _
            ByVal Repair_ID As Long)
        Dim con As SqlConnection = GetNewConnection()
        Dim com As New SqlCommand

        com.Connection = con
        com.CommandText = " DELETE FROM Repair_Works WHERE Repair_ID=@Repair_ID"

        Dim param As SqlParameter = New SqlParameter("@Repair_ID", SqlDbType.Decimal)
        param.Value = Repair_ID
        com.Parameters.Add(param)

        Try
            com.ExecuteNonQuery()
        Catch e As Exception
            Throw e
        Finally
            con.Close()
            con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Appends one audit row describing a change: the application, user and record involved, the
    ''' procedure and column, and the old and new values.
    ''' </summary>
    Public Shared Sub AddSqlTrace(ByVal e As Trace)

        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myCommand As New SqlCommand

        myCommand.Connection = myConnection
        myCommand.CommandText = "INSERT INTO Trace_Activity (Trace_DateTime, Trace_App_ID, Trace_UserID, Trace_RecID, Trace_Procedure, Trace_Column_Name, Trace_Old_Value, Trace_New_Value) VALUES (@Trace_DateTime, @Trace_App_ID, @Trace_UserID, @Trace_RecID, @Trace_Procedure, @Trace_Column_Name, @Trace_Old_Value, @Trace_New_Value)"

        Dim myParam As SqlParameter = New SqlParameter("@Trace_DateTime", SqlDbType.DateTime)
        ' The timestamp comes from the application's local clock at the moment of the call, not
        ' from any field of e.
        myParam.Value = Date.Now
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Trace_App_ID", SqlDbType.Decimal)
        ' Each of the three numeric IDs independently becomes NULL when it is Nothing, so a trace
        ' can be written even when the user or record is unknown.
        If e.Trace_App_ID Is Nothing Then myParam.Value = DBNull.Value Else myParam.Value = e.Trace_App_ID
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Trace_UserID", SqlDbType.Decimal)
        If e.Trace_UserID Is Nothing Then myParam.Value = DBNull.Value Else myParam.Value = e.Trace_UserID
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Trace_RecID", SqlDbType.Decimal)
        If e.Trace_RecID Is Nothing Then myParam.Value = DBNull.Value Else myParam.Value = e.Trace_RecID
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Trace_Procedure", SqlDbType.NVarChar, 50)
        myParam.Value = "" & e.Trace_Procedure
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Trace_Column_Name", SqlDbType.NVarChar, 50)
        myParam.Value = "" & e.Trace_Column_Name
        myCommand.Parameters.Add(myParam)

        ' Old and new values are capped at 100 characters, twice the width of the procedure and
        ' column-name fields.
        myParam = New SqlParameter("@Trace_Old_Value", SqlDbType.NVarChar, 100)
        myParam.Value = "" & e.Trace_Old_Value
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Trace_New_Value", SqlDbType.NVarChar, 100)
        myParam.Value = "" & e.Trace_New_Value
        myCommand.Parameters.Add(myParam)

        ' Execute the command
        Try
            myCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same insert-then-read-identity sequence as AddSqlWorks, this time for Department,
    ''' and returns the new Dep_ID.
    ''' </summary>
    Public Shared Function AddSqlDepartment( _
            ByVal e As Department) As Long
        Dim Dep_ID as Long = -1

        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myCommand As New SqlCommand

        myCommand.Connection = myConnection
        myCommand.CommandText = "INSERT INTO Department (Dep_Descr) VALUES (@Dep_Descr)"

        Dim myParam As SqlParameter = New SqlParameter("@Dep_Descr", SqlDbType.NVarChar, 50)
        myParam.Value = "" & e.Dep_Descr
        myCommand.Parameters.Add(myParam)


        ' Execute the command
        Try
            myCommand.ExecuteNonQuery()
            Dep_ID = LastIdentity(myConnection)
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return Dep_ID      
    End Function

    ''' <summary>
    ''' Replaces the description of the Department row named by e.Dep_ID. The key is bound without a
    ''' Nothing check.
    ''' </summary>
    Public Shared Sub UpdateSqlDepartment( _
        ByVal e As Department)

        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myCommand As New SqlCommand

        myCommand.Connection = myConnection
        myCommand.CommandText = "UPDATE Department SET Dep_Descr=@Dep_Descr WHERE Dep_ID=@Dep_ID"

        Dim myParam As SqlParameter = New SqlParameter("@Dep_Descr", SqlDbType.NVarChar, 50)
        myParam.Value = "" & e.Dep_Descr
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Dep_ID", SqlDbType.Decimal)
        myParam.Value = e.Dep_ID
        myCommand.Parameters.Add(myParam)

        ' Execute the command
        Try
            myCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one Department row by key. A key that matches no row leaves the table unchanged
    ''' without an error.
    ''' </summary>
    Public Shared Sub DeleteSqlDepartment( _
        ByVal Dep_ID As Long)
        Dim con As SqlConnection = GetNewConnection()
        Dim com As New SqlCommand

        com.Connection = con
        com.CommandText = " DELETE FROM Department WHERE Dep_ID=@Dep_ID"

        Dim param As SqlParameter = New SqlParameter("@Dep_ID", SqlDbType.Decimal)
        param.Value = Dep_ID
        com.Parameters.Add(param)

        Try
            com.ExecuteNonQuery()
        Catch e As Exception
            Throw e
        Finally
            con.Close()
            con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a signature made of a title, a body text and a default flag, and returns the new
    ''' S_ID read through LastIdentity.
    ''' </summary>
    Public Shared Function AddSqlTorlafen_Signatures( _
            ByVal e As Torlafen_Signatures) As Long
        Dim S_ID As Long = -1

        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myCommand As New SqlCommand

        myCommand.Connection = myConnection
        myCommand.CommandText = "INSERT INTO Torlafen_Signatures (S_Title, S_Text, S_Def) VALUES (@S_Title, @S_Text, @S_Def)"

        Dim myParam As SqlParameter = New SqlParameter("@S_Title", SqlDbType.NVarChar, 50)
        myParam.Value = "" & e.S_Title
        myCommand.Parameters.Add(myParam)

        ' NText takes no size, so the whole body text is sent whatever its length.
        myParam = New SqlParameter("@S_Text", SqlDbType.NText)
        myParam.Value = "" & e.S_Text
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@S_Def", SqlDbType.Bit)
        ' IIf turns the Boolean flag into 1 or 0 for the bit column, so True is stored as 1. IIf
        ' evaluates both branches, which has no effect here because both are constants.
        myParam.Value = IIf(e.S_Def, 1, 0)
        myCommand.Parameters.Add(myParam)


        ' Execute the command
        Try
            myCommand.ExecuteNonQuery()
            S_ID = LastIdentity(myConnection)
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return S_ID      
    End Function

    Public Shared Sub UpdateSqlTorlafen_Signatures( _
        ByVal e As Torlafen_Signatures)

        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myCommand As New SqlCommand

        myCommand.Connection = myConnection
        ' All three columns are rewritten together, so the caller must fill every field of e, not
        ' only those that changed. Otherwise an empty title or text overwrites the stored one.
        myCommand.CommandText = "UPDATE Torlafen_Signatures SET S_Title=@S_Title, S_Text=@S_Text, S_Def=@S_Def WHERE S_ID=@S_ID"

        Dim myParam As SqlParameter = New SqlParameter("@S_Title", SqlDbType.NVarChar, 50)
        myParam.Value = "" & e.S_Title
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@S_Text", SqlDbType.NText)
        myParam.Value = "" & e.S_Text
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@S_Def", SqlDbType.Bit)
        myParam.Value = IIf(e.S_Def, 1, 0)
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@S_ID", SqlDbType.Decimal)
        myParam.Value = e.S_ID
        myCommand.Parameters.Add(myParam)

        ' Execute the command
        Try
            myCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one signature by key on a connection from GetNewConnection.
    ''' </summary>
    Public Shared Sub DeleteSqlTorlafen_Signatures( _
        ByVal S_ID As Long)
        Dim con As SqlConnection = GetNewConnection()
        Dim com As New SqlCommand

        com.Connection = con
        com.CommandText = " DELETE FROM Torlafen_Signatures WHERE S_ID=@S_ID"

        Dim param As SqlParameter = New SqlParameter("@S_ID", SqlDbType.Decimal)
        param.Value = S_ID
        com.Parameters.Add(param)

        Try
            com.ExecuteNonQuery()
        Catch e As Exception
            Throw e
        Finally
            con.Close()
            con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the methods above, this method builds its own connection from Oik_ConString rather
    ''' than calling GetNewConnection, and it must open that connection before the command can run.
    ''' </summary>
    Public Shared Function AddSqlPro_Timol_Cat_KA(ByVal e As Pro_Timol_Cat_KA) As Long
        Dim P_ID As Long = -1

        Dim myConnection As New SqlConnection(Oik_ConString)
        Dim myCommand As New SqlCommand
        Try
            myConnection.Open()
        Catch e1 As Exception
            ' If the connection cannot be opened, the error is passed back to the caller. No
            ' row is written.
            Throw
        End Try

        myCommand.Connection = myConnection
        myCommand.CommandText = "INSERT INTO Pro_Timol_Cat_KA (P_KA, P_Cat_Descr, P_App_ID) VALUES (@P_KA, @P_Cat_Descr, @P_App_ID)"

        ' No size is given, so the parameter length is taken from the value supplied. Parameters
        ' are matched by name, so adding them in a different order from the SQL text does not
        ' matter.
        Dim myParam As SqlParameter = New SqlParameter("@P_Cat_Descr", SqlDbType.NVarChar)
        myParam.Value = "" & e.P_Cat_Descr
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@P_KA", SqlDbType.NVarChar)
        myParam.Value = "" & e.P_KA
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@P_App_ID", SqlDbType.Decimal)
        ' A Nothing application ID is stored as NULL. Both text fields always get a string, empty
        ' when their source is Nothing.
        If e.P_App_ID Is Nothing Then myParam.Value = DBNull.Value Else myParam.Value = e.P_App_ID
        myCommand.Parameters.Add(myParam)


        Try
            myCommand.ExecuteNonQuery()
            ' The identity is read while the connection opened above is still open, and it is
            ' returned as P_ID.
            P_ID = LastIdentity(myConnection)
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return P_ID
    End Function

    ''' <summary>
    ''' Rewrites the description, KA and application ID of the row named by e.P_ID in a single
    ''' statement. Fields left as Nothing on e become '' or NULL in the database.
    ''' </summary>
    Public Shared Sub UpdateSqlPro_Timol_Cat_KA(ByVal e As Pro_Timol_Cat_KA)

        Dim myConnection As New SqlConnection(Oik_ConString)
        Dim myCommand As New SqlCommand
        Try
            myConnection.Open()
        Catch e1 As Exception
            ' A connection that will not open raises the error to the caller, so the caller can
            ' tell that the update did not happen.
            Throw
        End Try

        myCommand.Connection = myConnection
        myCommand.CommandText = "UPDATE Pro_Timol_Cat_KA SET P_Cat_Descr=@P_Cat_Descr, P_App_ID=@P_App_ID, P_KA=@P_KA WHERE P_ID=@P_ID"

        Dim myParam As SqlParameter = New SqlParameter("@P_Cat_Descr", SqlDbType.NVarChar)
        myParam.Value = "" & e.P_Cat_Descr
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@P_KA", SqlDbType.NVarChar)
        myParam.Value = "" & e.P_KA
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@P_App_ID", SqlDbType.Decimal)
        If e.P_App_ID Is Nothing Then myParam.Value = DBNull.Value Else myParam.Value = e.P_App_ID
        myCommand.Parameters.Add(myParam)


        ' The key is bound without a Nothing check, unlike P_App_ID above.
        myParam = New SqlParameter("@P_ID", SqlDbType.Decimal)
        myParam.Value = e.P_ID
        myCommand.Parameters.Add(myParam)

        Try
            myCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Deletes one Pro_Timol_Cat_KA row by key on its own Oik_ConString connection. A key with no
    ''' matching row removes nothing and raises no error.
    ''' </summary>
    Public Shared Sub DeleteSqlPro_Timol_Cat_KA(ByVal P_ID As Long)

        Dim myConnection As New SqlConnection(Oik_ConString)
        Dim myCommand As New SqlCommand
        Try
            myConnection.Open()
        Catch e1 As Exception
            ' A failed open exits the same way as the update: the exception is raised and the row
            ' stays in place.
            Throw
        End Try

        myCommand.Connection = myConnection
        myCommand.CommandText = "DELETE FROM Pro_Timol_Cat_KA WHERE P_ID=@P_ID"

        Dim myParam As SqlParameter = New SqlParameter("@P_ID", SqlDbType.Decimal)
        myParam.Value = P_ID
        myCommand.Parameters.Add(myParam)

       
        Try
            ' Any SQL error propagates to the caller after the Finally block has closed and
            ' disposed the connection.
            myCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
    End Sub

End Class
