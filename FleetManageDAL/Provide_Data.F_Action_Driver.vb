' Writes action rows (table F_Action) and driver rows (table Driver) to SQL Server through
' parameterized INSERT, UPDATE and DELETE commands, as part of the shared Provide_Data class.
' Every method takes a fresh connection from Globals.GetNewConnection, builds one command, runs it
' once and disposes the connection in a Finally block, so nothing is held between calls. The two
' insert methods read the new key back with Globals.LastIdentity on that same connection before it
' is released. Saving an action that carries an end kilometre value then calls
' Globals.Update_Vehicle_EndKm, which is reached only after the write succeeded because errors are
' rethrown first. Missing numeric and date values are sent as NULL, while missing text is sent as
' an empty string.
Imports System.Data
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects


Partial Public Class Provide_Data
    ''' <summary>
    ''' Inserts one action row built from the fields of e and returns the key reported by
    ''' Globals.LastIdentity. The starting value of -1 does not reach the caller on failure, because
    ''' any exception from the insert is rethrown after the connection is disposed.
    ''' </summary>
    Public Shared Function AddSqlF_Action(ByVal e As F_Action) As Long
        Dim lastID As Long = -1
        ' The connection is never opened in this method, yet ExecuteNonQuery requires an open
        ' connection, so GetNewConnection must hand back one that is already open.
        Dim connection As SqlClient.SqlConnection = Globals.GetNewConnection
        Dim cmd As New SqlClient.SqlCommand
        cmd.Connection = connection
        ' Columns and VALUES placeholders pair up by position, while SqlClient binds each @name to
        ' the parameter of the same name. The order of the Add calls below therefore does not
        ' matter, but every placeholder needs exactly one parameter. A new column must be added to
        ' both lists and given a parameter.
        cmd.CommandText = "INSERT INTO F_Action(Action_Type_ID, Action_Date_Start, Action_Time_Start, Action_Date_End, Action_Time_End, " & _
                "Vehicle_ID, Driver_ID, Action_Start_Place, Action_Destination, Action_End_Place, Action_Start_Km, Action_End_Km, " & _
                "Route_ID, Action_Text, Action_Order_No, Work_Hours, Vardia) VALUES (@Action_Type_ID, @Action_Date_Start, " & _
                "@Action_Time_Start, @Action_Date_End, @Action_Time_End, @Vehicle_ID, @Driver_ID, @Action_Start_Place, " & _
                "@Action_Destination, @Action_End_Place, @Action_Start_Km, @Action_End_Km, @Route_ID, @Action_Text, " & _
                "@Action_Order_No, @Work_Hours, @Vardia)"


        ' Nothing is replaced by DBNull.Value so the column stores NULL. A parameter whose Value
        ' is left as Nothing counts as not supplied, and SqlClient rejects the command instead of
        ' writing NULL.
        Dim INS_Action_Type_ID As New SqlClient.SqlParameter("@Action_Type_ID", SqlDbType.Decimal)
        If e.Action_Type_ID Is Nothing Then
            INS_Action_Type_ID.Value = DBNull.Value
        Else
            INS_Action_Type_ID.Value = e.Action_Type_ID
        End If
        cmd.Parameters.Add(INS_Action_Type_ID)

        ' Start date and start time go to separate DateTime columns, and each is nulled on its
        ' own, so a row can hold a start date with no start time.
        Dim INS_Action_Date_Start As New SqlClient.SqlParameter("@Action_Date_Start", SqlDbType.DateTime)
        If e.Action_Date_Start Is Nothing Then
            INS_Action_Date_Start.Value = DBNull.Value
        Else
            INS_Action_Date_Start.Value = e.Action_Date_Start
        End If
        cmd.Parameters.Add(INS_Action_Date_Start)

        Dim INS_Action_Time_Start As New SqlClient.SqlParameter("@Action_Time_Start", SqlDbType.DateTime)
        If e.Action_Time_Start Is Nothing Then
            INS_Action_Time_Start.Value = DBNull.Value
        Else
            INS_Action_Time_Start.Value = e.Action_Time_Start
        End If
        cmd.Parameters.Add(INS_Action_Time_Start)

        Dim INS_Action_Date_End As New SqlClient.SqlParameter("@Action_Date_End", SqlDbType.DateTime)
        If e.Action_Date_End Is Nothing Then
            INS_Action_Date_End.Value = DBNull.Value
        Else
            INS_Action_Date_End.Value = e.Action_Date_End
        End If
        cmd.Parameters.Add(INS_Action_Date_End)

        Dim INS_Action_Time_End As New SqlClient.SqlParameter("@Action_Time_End", SqlDbType.DateTime)
        If e.Action_Time_End Is Nothing Then
            INS_Action_Time_End.Value = DBNull.Value
        Else
            INS_Action_Time_End.Value = e.Action_Time_End
        End If
        cmd.Parameters.Add(INS_Action_Time_End)

        Dim INS_Vehicle_ID As New SqlClient.SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        If e.Vehicle_ID Is Nothing Then
            INS_Vehicle_ID.Value = DBNull.Value
        Else
            INS_Vehicle_ID.Value = e.Vehicle_ID
        End If
        cmd.Parameters.Add(INS_Vehicle_ID)

        Dim INS_Driver_ID As New SqlClient.SqlParameter("@Driver_ID", SqlDbType.Decimal)
        If e.Driver_ID Is Nothing Then
            INS_Driver_ID.Value = DBNull.Value
        Else
            INS_Driver_ID.Value = e.Driver_ID
        End If
        cmd.Parameters.Add(INS_Driver_ID)

        ' Concatenating with "" turns Nothing into an empty string, so text columns receive ""
        ' rather than NULL. The declared size of 50 caps what is sent, and longer text is cut to
        ' 50 characters rather than raising an error.
        Dim INS_Action_Start_Place As New SqlClient.SqlParameter("@Action_Start_Place", SqlDbType.NVarChar, 50)
        INS_Action_Start_Place.Value = "" & e.Action_Start_Place
        cmd.Parameters.Add(INS_Action_Start_Place)

        Dim INS_Action_Destination As New SqlClient.SqlParameter("@Action_Destination", SqlDbType.NVarChar, 50)
        INS_Action_Destination.Value = "" & e.Action_Destination
        cmd.Parameters.Add(INS_Action_Destination)

        Dim INS_Action_End_Place As New SqlClient.SqlParameter("@Action_End_Place", SqlDbType.NVarChar, 50)
        INS_Action_End_Place.Value = "" & e.Action_End_Place
        cmd.Parameters.Add(INS_Action_End_Place)

        ' Kilometre readings are sent as non-Unicode VarChar text rather than as numbers, so
        ' whatever text the object holds is stored unchanged, or "" when it is absent.
        Dim INS_Action_Start_Km As New SqlClient.SqlParameter("@Action_Start_Km", SqlDbType.VarChar, 50)
        INS_Action_Start_Km.Value = "" & e.Action_Start_Km
        cmd.Parameters.Add(INS_Action_Start_Km)

        Dim INS_Action_End_Km As New SqlClient.SqlParameter("@Action_End_Km", SqlDbType.VarChar, 50)
        INS_Action_End_Km.Value = "" & e.Action_End_Km
        cmd.Parameters.Add(INS_Action_End_Km)

        Dim INS_Route_ID As New SqlClient.SqlParameter("@Route_ID", SqlDbType.Decimal)
        If e.Route_ID Is Nothing Then
            INS_Route_ID.Value = DBNull.Value
        Else
            INS_Route_ID.Value = e.Route_ID
        End If
        cmd.Parameters.Add(INS_Route_ID)

        Dim INS_Action_Text As New SqlClient.SqlParameter("@Action_Text", SqlDbType.NVarChar, 50)
        INS_Action_Text.Value = "" & e.Action_Text
        cmd.Parameters.Add(INS_Action_Text)

        Dim INS_Action_Order_No As New SqlClient.SqlParameter("@Action_Order_No", SqlDbType.NVarChar, 50)
        INS_Action_Order_No.Value = "" & e.Action_Order_No
        cmd.Parameters.Add(INS_Action_Order_No)

        ' Work_Hours goes out as a 32-bit Int, so a value outside that range fails when the
        ' parameter is converted.
        Dim INS_Work_Hours As New SqlClient.SqlParameter("@Work_Hours", SqlDbType.Int)
        If e.Work_Hours Is Nothing Then
            INS_Work_Hours.Value = DBNull.Value
        Else
            INS_Work_Hours.Value = e.Work_Hours
        End If
        cmd.Parameters.Add(INS_Work_Hours)

        ' No size is given here, so the parameter length is taken from the value itself, unlike
        ' the 50-character text fields above.
        Dim INS_Vardia As New SqlClient.SqlParameter("@Vardia", SqlDbType.NVarChar)
        INS_Vardia.Value = "" & e.Vardia
        cmd.Parameters.Add(INS_Vardia)

        Try
            ' Parameter conversion errors and database errors, such as a rejected foreign key,
            ' surface here and reach the caller through the rethrow below.
            cmd.ExecuteNonQuery()
            ' The identity is read on the same connection before the Finally block disposes it, so
            ' the key comes from the session that performed this insert.
            lastID = Globals.LastIdentity(connection)
        Catch exc As Exception
            Throw exc
        Finally
            ' Dispose runs on both success and failure and closes the connection, so the command
            ' cannot be reused after this point.
            connection.Dispose()
        End Try
        ' The test looks at the raw property, while the stored value went through the ""
        ' concatenation. An end km of "" is stored as "" and still triggers the vehicle update. An
        ' end km of Nothing is also stored as "", but skips the update.
        If Not e.Action_End_Km Is Nothing Then
            ' The vehicle refresh sits outside the Try and after the rethrow, so it runs only once
            ' the insert has completed. It receives the vehicle key from e, not the new action
            ' key.
            Globals.Update_Vehicle_EndKm(e.Vehicle_ID)
        End If
        Return lastID
    End Function

    ''' <summary>
    ''' Rewrites every column of the action whose key is e.Action_ID. Fields left Nothing on e clear
    ''' the stored values (NULL or "") instead of keeping the old ones, so callers must pass a fully
    ''' populated object.
    ''' </summary>
    Public Shared Sub UpdateSqlF_Action(ByVal e As F_Action)
        Dim connection As SqlClient.SqlConnection = Globals.GetNewConnection
        Dim cmd As New SqlClient.SqlCommand

        cmd.Connection = connection
        ' The SET list names the same seventeen columns as the INSERT in AddSqlF_Action. A column
        ' added to one statement needs matching changes here and in the parameter list.
        cmd.CommandText = "UPDATE F_Action SET Action_Type_ID=@Action_Type_ID, Action_Date_Start=@Action_Date_Start, Action_Time_Start=@Action_Time_Start, " & _
                "Action_Date_End=@Action_Date_End, Action_Time_End=@Action_Time_End, Vehicle_ID=@Vehicle_ID, Driver_ID=@Driver_ID, Action_Start_Place=@Action_Start_Place, " & _
                "Action_Destination=@Action_Destination, Action_End_Place=@Action_End_Place, Action_Start_Km=@Action_Start_Km, Action_End_Km=@Action_End_Km, " & _
                "Route_ID=@Route_ID, Action_Text=@Action_Text, Action_Order_No=@Action_Order_No, Work_Hours=@Work_Hours, Vardia=@Vardia WHERE Action_ID=@Action_ID"

        Dim UPD_Action_Type_ID As New SqlClient.SqlParameter("@Action_Type_ID", SqlDbType.Decimal)
        If e.Action_Type_ID Is Nothing Then
            UPD_Action_Type_ID.Value = DBNull.Value
        Else
            UPD_Action_Type_ID.Value = e.Action_Type_ID
        End If
        cmd.Parameters.Add(UPD_Action_Type_ID)

        Dim UPD_Action_Date_Start As New SqlClient.SqlParameter("@Action_Date_Start", SqlDbType.DateTime)
        If e.Action_Date_Start Is Nothing Then
            UPD_Action_Date_Start.Value = DBNull.Value
        Else
            UPD_Action_Date_Start.Value = e.Action_Date_Start
        End If
        cmd.Parameters.Add(UPD_Action_Date_Start)

        Dim UPD_Action_Time_Start As New SqlClient.SqlParameter("@Action_Time_Start", SqlDbType.DateTime)
        If e.Action_Time_Start Is Nothing Then
            UPD_Action_Time_Start.Value = DBNull.Value
        Else
            UPD_Action_Time_Start.Value = e.Action_Time_Start
        End If
        cmd.Parameters.Add(UPD_Action_Time_Start)

        Dim UPD_Action_Date_End As New SqlClient.SqlParameter("@Action_Date_End", SqlDbType.DateTime)
        If e.Action_Date_End Is Nothing Then
            UPD_Action_Date_End.Value = DBNull.Value
        Else
            UPD_Action_Date_End.Value = e.Action_Date_End
        End If
        cmd.Parameters.Add(UPD_Action_Date_End)

        Dim UPD_Action_Time_End As New SqlClient.SqlParameter("@Action_Time_End", SqlDbType.DateTime)
        If e.Action_Time_End Is Nothing Then
            UPD_Action_Time_End.Value = DBNull.Value
        Else
            UPD_Action_Time_End.Value = e.Action_Time_End
        End If
        cmd.Parameters.Add(UPD_Action_Time_End)

        Dim UPD_Vehicle_ID As New SqlClient.SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        If e.Vehicle_ID Is Nothing Then
            UPD_Vehicle_ID.Value = DBNull.Value
        Else
            UPD_Vehicle_ID.Value = e.Vehicle_ID
        End If
        cmd.Parameters.Add(UPD_Vehicle_ID)

        Dim UPD_Driver_ID As New SqlClient.SqlParameter("@Driver_ID", SqlDbType.Decimal)
        If e.Driver_ID Is Nothing Then
            UPD_Driver_ID.Value = DBNull.Value
        Else
            UPD_Driver_ID.Value = e.Driver_ID
        End If
        cmd.Parameters.Add(UPD_Driver_ID)

        Dim UPD_Action_Start_Place As New SqlClient.SqlParameter("@Action_Start_Place", SqlDbType.NVarChar, 50)
        UPD_Action_Start_Place.Value = "" & e.Action_Start_Place
        cmd.Parameters.Add(UPD_Action_Start_Place)

        Dim UPD_Action_Destination As New SqlClient.SqlParameter("@Action_Destination", SqlDbType.NVarChar, 50)
        UPD_Action_Destination.Value = "" & e.Action_Destination
        cmd.Parameters.Add(UPD_Action_Destination)

        Dim UPD_Action_End_Place As New SqlClient.SqlParameter("@Action_End_Place", SqlDbType.NVarChar, 50)
        UPD_Action_End_Place.Value = "" & e.Action_End_Place
        cmd.Parameters.Add(UPD_Action_End_Place)

        Dim UPD_Action_Start_Km As New SqlClient.SqlParameter("@Action_Start_Km", SqlDbType.VarChar, 50)
        UPD_Action_Start_Km.Value = "" & e.Action_Start_Km
        cmd.Parameters.Add(UPD_Action_Start_Km)

        Dim UPD_Action_End_Km As New SqlClient.SqlParameter("@Action_End_Km", SqlDbType.VarChar, 50)
        UPD_Action_End_Km.Value = "" & e.Action_End_Km
        cmd.Parameters.Add(UPD_Action_End_Km)

        Dim UPD_Route_ID As New SqlClient.SqlParameter("@Route_ID", SqlDbType.Decimal)
        If e.Route_ID Is Nothing Then
            UPD_Route_ID.Value = DBNull.Value
        Else
            UPD_Route_ID.Value = e.Route_ID
        End If
        cmd.Parameters.Add(UPD_Route_ID)

        Dim UPD_Action_Text As New SqlClient.SqlParameter("@Action_Text", SqlDbType.NVarChar, 50)
        UPD_Action_Text.Value = "" & e.Action_Text
        cmd.Parameters.Add(UPD_Action_Text)

        Dim UPD_Action_Order_No As New SqlClient.SqlParameter("@Action_Order_No", SqlDbType.NVarChar, 50)
        UPD_Action_Order_No.Value = "" & e.Action_Order_No
        cmd.Parameters.Add(UPD_Action_Order_No)

        Dim UPD_Work_Hours As New SqlClient.SqlParameter("@Work_Hours", SqlDbType.Int)
        If e.Work_Hours Is Nothing Then
            UPD_Work_Hours.Value = DBNull.Value
        Else
            UPD_Work_Hours.Value = e.Work_Hours
        End If
        cmd.Parameters.Add(UPD_Work_Hours)

        Dim UPD_Vardia As New SqlClient.SqlParameter("@Vardia", SqlDbType.NVarChar)
        UPD_Vardia.Value = "" & e.Vardia
        cmd.Parameters.Add(UPD_Vardia)

        ' The key is assigned without a Nothing check, because it selects the row to change rather
        ' than a value to store.
        Dim UPD_Action_ID As New SqlClient.SqlParameter("@Action_ID", SqlDbType.Decimal)
        UPD_Action_ID.Value = e.Action_ID
        cmd.Parameters.Add(UPD_Action_ID)

        Try
            ' The affected-row count is discarded, so an Action_ID that matches no row changes
            ' nothing and the method returns normally.
            cmd.ExecuteNonQuery()
        Catch exc As Exception
            Throw exc
        Finally
            connection.Dispose()
        End Try
        ' Same rule as in AddSqlF_Action: any end km that is not Nothing, including "", refreshes
        ' the vehicle's kilometre value after a successful update.
        If Not e.Action_End_Km Is Nothing Then
            Globals.Update_Vehicle_EndKm(e.Vehicle_ID)
        End If
    End Sub

    ''' <summary>
    ''' Removes the action row with the given key. A key that matches no row is not reported, and
    ''' unlike add and update, no vehicle kilometre refresh follows the delete.
    ''' </summary>
    Public Shared Sub DeleteSqlF_Action(ByVal Action_ID As Long)
        Dim connection As SqlClient.SqlConnection = Globals.GetNewConnection
        Dim cmd As New SqlClient.SqlCommand

        cmd.Connection = connection
        cmd.CommandText = "DELETE FROM F_Action WHERE Action_ID=@Action_ID"

        Dim DEL_Action_ID As New SqlClient.SqlParameter("@Action_ID", SqlDbType.Decimal)
        ' The Long key is sent as a Decimal parameter, the same type used for Action_ID in
        ' UpdateSqlF_Action.
        DEL_Action_ID.Value = Action_ID
        cmd.Parameters.Add(DEL_Action_ID)

        Try
            cmd.ExecuteNonQuery()
        Catch exc As Exception
            Throw exc
        Finally
            connection.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Inserts one driver row from the fields of e and returns the key from Globals.LastIdentity,
    ''' read on the same connection before it is closed. Failures are rethrown, so -1 is not
    ''' returned on error.
    ''' </summary>
    Public Shared Function AddSqlDriver(ByVal e As Driver) As Long
        Dim lastID As Long = -1
        Dim connection As SqlClient.SqlConnection = Globals.GetNewConnection
        Dim cmd As New SqlClient.SqlCommand

        cmd.Connection = connection
        cmd.CommandText = "INSERT INTO Driver (Dr_FName, Dr_LName, Dr_FatherName, Dr_LicenceNo, Dr_Lic_IssDate, Dr_Lic_ExpDate, " & _
                          "Dr_LCateg_ID, Empl_Status_ID, Dr_Addr_Road, Dr_Addr_No, Dr_Addr_City, Dr_Addr_TK, Dr_Addr_Nomos, Dr_Tel, Dr_TelMobile)" & _
                          " VALUES (@Dr_FName, @Dr_LName, @Dr_FatherName, @Dr_LicenceNo, @Dr_Lic_IssDate, @Dr_Lic_ExpDate, @Dr_LCateg_ID, " & _
                          "@Empl_Status_ID, @Dr_Addr_Road, @Dr_Addr_No, @Dr_Addr_City, @Dr_Addr_TK, @Dr_Addr_Nomos, @Dr_Tel, @Dr_TelMobile)"

        ' Names, licence number, address parts and phone numbers all use the "" concatenation, so
        ' absent text is stored as an empty string, and each is capped at 50 characters.
        Dim INS_Dr_FName As New SqlClient.SqlParameter("@Dr_FName", SqlDbType.NVarChar, 50)
        INS_Dr_FName.Value = "" & e.Dr_FName
        cmd.Parameters.Add(INS_Dr_FName)

        Dim INS_Dr_LName As New SqlClient.SqlParameter("@Dr_LName", SqlDbType.NVarChar, 50)
        INS_Dr_LName.Value = "" & e.Dr_LName
        cmd.Parameters.Add(INS_Dr_LName)

        Dim INS_Dr_FatherName As New SqlClient.SqlParameter("@Dr_FatherName", SqlDbType.NVarChar, 50)
        INS_Dr_FatherName.Value = "" & e.Dr_FatherName
        cmd.Parameters.Add(INS_Dr_FatherName)

        Dim INS_Dr_LicenceNo As New SqlClient.SqlParameter("@Dr_LicenceNo", SqlDbType.NVarChar, 50)
        INS_Dr_LicenceNo.Value = "" & e.Dr_LicenceNo
        cmd.Parameters.Add(INS_Dr_LicenceNo)

        ' Licence dates are nullable here: Nothing becomes DBNull.Value.
        Dim INS_Dr_Lic_IssDate As New SqlClient.SqlParameter("@Dr_Lic_IssDate", SqlDbType.DateTime)
        If e.Dr_Lic_IssDate Is Nothing Then
            INS_Dr_Lic_IssDate.Value = DBNull.Value
        Else
            ' The date is joined to " 00:00:00" as text, and the resulting string is converted to
            ' DateTime when the command runs. For example, a date text d becomes d followed by "
            ' 00:00:00" and is stored at midnight. The property's text must therefore be a date
            ' the current culture can parse, or execution fails.
            INS_Dr_Lic_IssDate.Value = e.Dr_Lic_IssDate & " 00:00:00"
        End If
        cmd.Parameters.Add(INS_Dr_Lic_IssDate)

        Dim INS_Dr_Lic_ExpDate As New SqlClient.SqlParameter("@Dr_Lic_ExpDate", SqlDbType.DateTime)
        If e.Dr_Lic_ExpDate Is Nothing Then
            INS_Dr_Lic_ExpDate.Value = DBNull.Value
        Else
            INS_Dr_Lic_ExpDate.Value = e.Dr_Lic_ExpDate & " 00:00:00"
        End If
        cmd.Parameters.Add(INS_Dr_Lic_ExpDate)

        ' Dr_LCateg_ID and Empl_Status_ID are decimal keys that may be absent, in which case the
        ' column stores NULL.
        Dim INS_Dr_LCateg_ID As New SqlClient.SqlParameter("@Dr_LCateg_ID", SqlDbType.Decimal)
        If e.Dr_LCateg_ID Is Nothing Then
            INS_Dr_LCateg_ID.Value = DBNull.Value
        Else
            INS_Dr_LCateg_ID.Value = e.Dr_LCateg_ID
        End If
        cmd.Parameters.Add(INS_Dr_LCateg_ID)

        Dim INS_Empl_Status_ID As New SqlClient.SqlParameter("@Empl_Status_ID", SqlDbType.Decimal)
        If e.Empl_Status_ID Is Nothing Then
            INS_Empl_Status_ID.Value = DBNull.Value
        Else
            INS_Empl_Status_ID.Value = e.Empl_Status_ID
        End If
        cmd.Parameters.Add(INS_Empl_Status_ID)

        Dim INS_Dr_Addr_Road As New SqlClient.SqlParameter("@Dr_Addr_Road", SqlDbType.NVarChar, 50)
        INS_Dr_Addr_Road.Value = "" & e.Dr_Addr_Road
        cmd.Parameters.Add(INS_Dr_Addr_Road)

        Dim INS_Dr_Addr_No As New SqlClient.SqlParameter("@Dr_Addr_No", SqlDbType.NVarChar, 50)
        INS_Dr_Addr_No.Value = "" & e.Dr_Addr_No
        cmd.Parameters.Add(INS_Dr_Addr_No)

        Dim INS_Dr_Addr_City As New SqlClient.SqlParameter("@Dr_Addr_City", SqlDbType.NVarChar, 50)
        INS_Dr_Addr_City.Value = "" & e.Dr_Addr_City
        cmd.Parameters.Add(INS_Dr_Addr_City)

        Dim INS_Dr_Addr_TK As New SqlClient.SqlParameter("@Dr_Addr_TK", SqlDbType.NVarChar, 50)
        INS_Dr_Addr_TK.Value = "" & e.Dr_Addr_TK
        cmd.Parameters.Add(INS_Dr_Addr_TK)

        Dim INS_Dr_Addr_Nomos As New SqlClient.SqlParameter("@Dr_Addr_Nomos", SqlDbType.NVarChar, 50)
        INS_Dr_Addr_Nomos.Value = "" & e.Dr_Addr_Nomos
        cmd.Parameters.Add(INS_Dr_Addr_Nomos)

        Dim INS_Dr_Tel As New SqlClient.SqlParameter("@Dr_Tel", SqlDbType.NVarChar, 50)
        INS_Dr_Tel.Value = "" & e.Dr_Tel
        cmd.Parameters.Add(INS_Dr_Tel)

        Dim INS_Dr_TelMobile As New SqlClient.SqlParameter("@Dr_TelMobile", SqlDbType.NVarChar, 50)
        INS_Dr_TelMobile.Value = "" & e.Dr_TelMobile
        cmd.Parameters.Add(INS_Dr_TelMobile)

        Try
            cmd.ExecuteNonQuery()
            ' The key is read before the Finally block closes the connection, because LastIdentity
            ' needs that same live connection.
            lastID = Globals.LastIdentity(connection)
        Catch exc As Exception
            Throw exc
        Finally
            ' Close and then Dispose run on success and failure alike, so the connection is
            ' released even when the insert is rejected.
            connection.Close()
            connection.Dispose()
        End Try
        Return lastID
    End Function

    ''' <summary>
    ''' Overwrites every driver column for the row with key e.Driver_ID. Fields left Nothing clear
    ''' the stored values, so callers must pass the full driver, not only the changed fields.
    ''' </summary>
    Public Shared Sub UpdateSqlDriver(ByVal e As Driver)
        Dim connection As SqlClient.SqlConnection = Globals.GetNewConnection
        Dim cmd As New SqlClient.SqlCommand

        cmd.Connection = connection
        ' The SET list matches the fifteen columns of the INSERT in AddSqlDriver, so changes to
        ' the driver columns must be made in both statements.
        cmd.CommandText = "UPDATE Driver SET Dr_FName=@Dr_FName, Dr_LName=@Dr_LName, Dr_FatherName=@Dr_FatherName, Dr_LicenceNo=@Dr_LicenceNo, " & _
                          "Dr_Lic_IssDate=@Dr_Lic_IssDate, Dr_Lic_ExpDate=@Dr_Lic_ExpDate, Dr_LCateg_ID=@Dr_LCateg_ID, Empl_Status_ID=@Empl_Status_ID, " & _
                          "Dr_Addr_Road=@Dr_Addr_Road, Dr_Addr_No=@Dr_Addr_No, Dr_Addr_City=@Dr_Addr_City, Dr_Addr_TK=@Dr_Addr_TK, Dr_Addr_Nomos=@Dr_Addr_Nomos, " & _
                          "Dr_Tel=@Dr_Tel, Dr_TelMobile=@Dr_TelMobile WHERE Driver_ID=@Driver_ID"

        Dim UPD_Dr_FName As New SqlClient.SqlParameter("@Dr_FName", SqlDbType.NVarChar, 50)
        UPD_Dr_FName.Value = "" & e.Dr_FName
        cmd.Parameters.Add(UPD_Dr_FName)

        Dim UPD_Dr_LName As New SqlClient.SqlParameter("@Dr_LName", SqlDbType.NVarChar, 50)
        UPD_Dr_LName.Value = "" & e.Dr_LName
        cmd.Parameters.Add(UPD_Dr_LName)

        Dim UPD_Dr_FatherName As New SqlClient.SqlParameter("@Dr_FatherName", SqlDbType.NVarChar, 50)
        UPD_Dr_FatherName.Value = "" & e.Dr_FatherName
        cmd.Parameters.Add(UPD_Dr_FatherName)

        Dim UPD_Dr_LicenceNo As New SqlClient.SqlParameter("@Dr_LicenceNo", SqlDbType.NVarChar, 50)
        UPD_Dr_LicenceNo.Value = "" & e.Dr_LicenceNo
        cmd.Parameters.Add(UPD_Dr_LicenceNo)

        Dim UPD_Dr_Lic_IssDate As New SqlClient.SqlParameter("@Dr_Lic_IssDate", SqlDbType.DateTime)
        If e.Dr_Lic_IssDate Is Nothing Then
            UPD_Dr_Lic_IssDate.Value = DBNull.Value
        Else
            ' The same midnight suffix as in AddSqlDriver is used, so inserted and updated licence
            ' dates are stored the same way.
            UPD_Dr_Lic_IssDate.Value = e.Dr_Lic_IssDate & " 00:00:00"
        End If
        cmd.Parameters.Add(UPD_Dr_Lic_IssDate)

        Dim UPD_Dr_Lic_ExpDate As New SqlClient.SqlParameter("@Dr_Lic_ExpDate", SqlDbType.DateTime)
        If e.Dr_Lic_ExpDate Is Nothing Then
            UPD_Dr_Lic_ExpDate.Value = DBNull.Value
        Else
            UPD_Dr_Lic_ExpDate.Value = e.Dr_Lic_ExpDate & " 00:00:00"
        End If
        cmd.Parameters.Add(UPD_Dr_Lic_ExpDate)

        Dim UPD_Dr_LCateg_ID As New SqlClient.SqlParameter("@Dr_LCateg_ID", SqlDbType.Decimal)
        If e.Dr_LCateg_ID Is Nothing Then
            UPD_Dr_LCateg_ID.Value = DBNull.Value
        Else
            UPD_Dr_LCateg_ID.Value = e.Dr_LCateg_ID
        End If
        cmd.Parameters.Add(UPD_Dr_LCateg_ID)

        Dim UPD_Empl_Status_ID As New SqlClient.SqlParameter("@Empl_Status_ID", SqlDbType.Decimal)
        If e.Empl_Status_ID Is Nothing Then
            UPD_Empl_Status_ID.Value = DBNull.Value
        Else
            UPD_Empl_Status_ID.Value = e.Empl_Status_ID
        End If
        cmd.Parameters.Add(UPD_Empl_Status_ID)

        Dim UPD_Dr_Addr_Road As New SqlClient.SqlParameter("@Dr_Addr_Road", SqlDbType.NVarChar, 50)
        UPD_Dr_Addr_Road.Value = "" & e.Dr_Addr_Road
        cmd.Parameters.Add(UPD_Dr_Addr_Road)

        Dim UPD_Dr_Addr_No As New SqlClient.SqlParameter("@Dr_Addr_No", SqlDbType.NVarChar, 50)
        UPD_Dr_Addr_No.Value = "" & e.Dr_Addr_No
        cmd.Parameters.Add(UPD_Dr_Addr_No)

        Dim UPD_Dr_Addr_City As New SqlClient.SqlParameter("@Dr_Addr_City", SqlDbType.NVarChar, 50)
        UPD_Dr_Addr_City.Value = "" & e.Dr_Addr_City
        cmd.Parameters.Add(UPD_Dr_Addr_City)

        Dim UPD_Dr_Addr_TK As New SqlClient.SqlParameter("@Dr_Addr_TK", SqlDbType.NVarChar, 50)
        UPD_Dr_Addr_TK.Value = "" & e.Dr_Addr_TK
        cmd.Parameters.Add(UPD_Dr_Addr_TK)

        Dim UPD_Dr_Addr_Nomos As New SqlClient.SqlParameter("@Dr_Addr_Nomos", SqlDbType.NVarChar, 50)
        UPD_Dr_Addr_Nomos.Value = "" & e.Dr_Addr_Nomos
        cmd.Parameters.Add(UPD_Dr_Addr_Nomos)

        Dim UPD_Dr_Tel As New SqlClient.SqlParameter("@Dr_Tel", SqlDbType.NVarChar, 50)
        UPD_Dr_Tel.Value = "" & e.Dr_Tel
        cmd.Parameters.Add(UPD_Dr_Tel)

        Dim UPD_Dr_TelMobile As New SqlClient.SqlParameter("@Dr_TelMobile", SqlDbType.NVarChar, 50)
        UPD_Dr_TelMobile.Value = "" & e.Dr_TelMobile
        cmd.Parameters.Add(UPD_Dr_TelMobile)

        Dim UPD_Driver_ID As New SqlClient.SqlParameter("@Driver_ID", SqlDbType.Decimal)
        ' The driver key is assigned without a Nothing check, because it identifies the row to
        ' change.
        UPD_Driver_ID.Value = e.Driver_ID
        cmd.Parameters.Add(UPD_Driver_ID)

        Try
            ' The affected-row count is ignored, so an unknown Driver_ID updates nothing and
            ' raises no error.
            cmd.ExecuteNonQuery()
        Catch exc As Exception
            Throw exc
        Finally
            connection.Close()
            connection.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the driver row with the given key. Any rule on F_Action rows that still refer to
    ''' this driver through Driver_ID is left to the database, and a refusal from it reaches the
    ''' caller through the rethrow.
    ''' </summary>
    Public Shared Sub DeleteSqlDriver(ByVal Driver_ID As Long)
        Dim connection As SqlClient.SqlConnection = Globals.GetNewConnection
        Dim cmd As New SqlClient.SqlCommand

        cmd.Connection = connection
        cmd.CommandText = " DELETE FROM Driver WHERE Driver_ID=@Driver_ID"

        Dim DEL_Driver_ID As New SqlClient.SqlParameter("@Driver_ID", SqlDbType.Decimal)
        DEL_Driver_ID.Value = Driver_ID
        cmd.Parameters.Add(DEL_Driver_ID)

        Try
            ' A key that matches no row deletes nothing and is not reported, because the returned
            ' row count is not checked.
            cmd.ExecuteNonQuery()
        Catch exc As Exception
            Throw exc
        Finally
            connection.Close()
            connection.Dispose()
        End Try
    End Sub

End Class
