' Persists three kinds of fleet records (insurance policies, fuel purchases and Kteo entries) by
' copying the properties of an entity object into named SqlParameters and running one INSERT,
' UPDATE or DELETE against the matching table. Every method follows the same path: take a fresh
' connection from Globals.GetNewConnection, attach a new SqlCommand, bind one parameter per
' column, execute inside Try, then close and dispose the connection in Finally whatever the
' outcome. The methods share no state with each other, so they can be called in any order. The Add
' methods also ask Globals.LastIdentity for the new key on the same connection before it is
' closed.
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects


Partial Public Class Provide_Data

#Region " Insurance "

    ''' <summary>
    ''' Inserts one Insurance row and returns the key read back through Globals.LastIdentity; the
    ''' Insurance_ID already on the object is not sent, so the database supplies the key.
    ''' </summary>
    Public Shared Function AddSqlInsurance(ByVal e As Fleet_Manage.Objects.Insurance) As Long

        Dim command As SqlCommand
        Dim sqlcon As SqlConnection
        ' Starts at -1, but a failed insert rethrows before the Return is reached, so -1 comes
        ' back only if LastIdentity itself yields it.
        Dim ID As Long = -1

        ' The command is executed below with no Open call in this method, so the connection handed
        ' back here must already be open or ExecuteNonQuery throws.
        sqlcon = Globals.GetNewConnection()
        command = New SqlCommand
        command.Connection = sqlcon
        ' Columns and placeholders are matched by name, not position, so the order in which
        ' parameters are added below does not have to follow this list.
        command.CommandText = "INSERT INTO Insurance (Insur_Co_ID, Vehicle_ID, Ins_ContractNo, Ins_FromDate, Ins_ToDate, Ins_Type, Ins_Price, Ins_BonusMalus) VALUES (@Insur_Co_ID, @Vehicle_ID, @Ins_ContractNo, @Ins_FromDate, @Ins_ToDate, @Ins_Type, @Ins_Price, @Ins_BonusMalus)"

        Dim param As SqlParameter

        param = New SqlParameter("@Insur_Co_ID", SqlDbType.Decimal)
        ' A missing value is stored as SQL NULL through DBNull.Value, because a parameter whose
        ' Value is Nothing is not sent as NULL by SqlClient.
        If e.Insur_Co_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Insur_Co_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        If e.Vehicle_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_ContractNo", SqlDbType.NVarChar, 50)
        ' Concatenating with "" turns Nothing into an empty string, so this column receives ''
        ' rather than NULL; the declared size of 50 makes SqlClient truncate longer input text to
        ' 50 characters.
        param.Value = "" & e.Ins_ContractNo
        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_FromDate", SqlDbType.DateTime)
        If e.Ins_FromDate Is Nothing Then
            param.Value = DBNull.Value
        Else
            ' The date is turned into text with a midnight time appended, and the DateTime
            ' parameter converts that string when the command executes, so the property's text
            ' form must parse as a date under the current culture.
            param.Value = e.Ins_FromDate & " 00:00:00"
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_ToDate", SqlDbType.DateTime)
        If e.Ins_ToDate Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Ins_ToDate & " 00:00:00"
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_Type", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Ins_Type
        command.Parameters.Add(param)

        ' Price and bonus-malus follow the same Nothing-to-NULL rule as the keys and are typed
        ' Decimal with no precision or scale set here.
        param = New SqlParameter("@Ins_Price", SqlDbType.Decimal)
        If e.Ins_Price Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Ins_Price
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_BonusMalus", SqlDbType.Decimal)
        If e.Ins_BonusMalus Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Ins_BonusMalus
        End If

        command.Parameters.Add(param)

        Try

            ' ExecuteNonQuery's row count is discarded; success is signalled only by the absence
            ' of an exception.
            command.ExecuteNonQuery()
            ' Must run after the insert and before the Finally closes the connection, since it is
            ' given this same connection to read the generated key from.
            ID = Globals.LastIdentity(sqlcon)

        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success and on failure alike, so each call releases its own connection
            ' before returning or rethrowing.
            sqlcon.Close()
            sqlcon.Dispose()
        End Try

        Return ID
    End Function


    ''' <summary>
    ''' Overwrites every data column of the Insurance row whose key matches e.Insurance_ID, using
    ''' the same NULL and empty-string rules as AddSqlInsurance, so a property left as Nothing
    ''' clears that column.
    ''' </summary>
    Public Shared Sub UpdateSqlInsurance(ByVal e As Fleet_Manage.Objects.Insurance)
        Dim command As SqlCommand
        Dim sqlcon As SqlConnection

        sqlcon = Globals.GetNewConnection()
        command = New SqlCommand
        command.Connection = sqlcon
        ' If no row has this Insurance_ID the statement affects zero rows and no error is raised,
        ' so callers get no signal that nothing was updated.
        command.CommandText = "UPDATE Insurance SET Insur_Co_ID=@Insur_Co_ID, Vehicle_ID=@Vehicle_ID, Ins_ContractNo=@Ins_ContractNo, Ins_FromDate=@Ins_FromDate, Ins_ToDate=@Ins_ToDate, Ins_Type=@Ins_Type, Ins_Price=@Ins_Price, Ins_BonusMalus=@Ins_BonusMalus WHERE Insurance_ID=@Insurance_ID"

        Dim param As SqlParameter

        param = New SqlParameter("@Insur_Co_ID", SqlDbType.Decimal)
        If e.Insur_Co_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Insur_Co_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        If e.Vehicle_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_ContractNo", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Ins_ContractNo
        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_FromDate", SqlDbType.DateTime)
        If e.Ins_FromDate Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Ins_FromDate & " 00:00:00"
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_ToDate", SqlDbType.DateTime)
        If e.Ins_ToDate Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Ins_ToDate & " 00:00:00"
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_Type", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Ins_Type
        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_Price", SqlDbType.Decimal)
        If e.Ins_Price Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Ins_Price
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Ins_BonusMalus", SqlDbType.Decimal)
        If e.Ins_BonusMalus Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Ins_BonusMalus
        End If

        command.Parameters.Add(param)

        ' The key is bound without a Nothing check, unlike the data columns, and is the only value
        ' the WHERE clause filters on.
        param = New SqlParameter("@Insurance_ID", SqlDbType.Decimal)
        param.Value = e.Insurance_ID
        command.Parameters.Add(param)

        Try

            ' The affected-row count is ignored here as well; only an exception reaches the
            ' caller.
            command.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally
            sqlcon.Close()
            sqlcon.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Removes the single Insurance row with the given key; an unknown key deletes nothing and
    ''' raises no error.
    ''' </summary>
    Public Shared Sub DeleteSqlInsurance(ByVal Insurance_ID As Long)
        Dim command As SqlCommand
        Dim sqlcon As SqlConnection

        sqlcon = Globals.GetNewConnection()
        command = New SqlCommand
        command.Connection = sqlcon
        command.CommandText = " DELETE FROM Insurance WHERE Insurance_ID=@Insurance_ID"

        Dim param As SqlParameter

        param = New SqlParameter("@Insurance_ID", SqlDbType.Decimal)
        ' The Long argument is sent through a Decimal parameter, matching the type used for the
        ' same key in UpdateSqlInsurance.
        param.Value = Insurance_ID
        command.Parameters.Add(param)

        Try
            command.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            sqlcon.Close()
            sqlcon.Dispose()
        End Try
    End Sub

#End Region

#Region " Fuel_Purchase "

    ''' <summary>
    ''' Inserts one Fuel_Purchase row from fifteen properties and returns the key from
    ''' Globals.LastIdentity; F_Purchase_ID on the object is not sent, so the database supplies the
    ''' key.
    ''' </summary>
    Public Shared Function AddSqlFuel_Purchase(ByVal e As Fleet_Manage.Objects.Fuel_Purchase) As Long

        Dim command As SqlCommand
        Dim sqlcon As SqlConnection
        Dim ID As Long = -1

        sqlcon = Globals.GetNewConnection()
        command = New SqlCommand
        command.Connection = sqlcon
        ' Every placeholder in this statement has a parameter of the same name added below; a
        ' renamed or missing one makes SQL Server reject the command at execution.
        command.CommandText = "INSERT INTO Fuel_Purchase (Vehicle_ID, Fuel_Type_ID, GazSt_ID, F_Purchase_Date, F_Purchase_InvoiceNo, F_Purchase_price_lt, F_Purchase_volume, F_Purchase_Price_misc, F_Purchase_Text, F_Purchase_TorlafenOik_ID, F_Purchase_Km, F_AA, F_Approv_Price, Driver_ID, F_KA) VALUES (@Vehicle_ID, @Fuel_Type_ID, @GazSt_ID, @F_Purchase_Date, @F_Purchase_InvoiceNo, @F_Purchase_price_lt, @F_Purchase_volume, @F_Purchase_Price_misc, @F_Purchase_Text, @F_Purchase_TorlafenOik_ID, @F_Purchase_Km, @F_AA, @F_Approv_Price, @Driver_ID, @F_KA)"

        Dim param As SqlParameter

        param = New SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        If e.Vehicle_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Fuel_Type_ID", SqlDbType.Decimal)
        If e.Fuel_Type_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Fuel_Type_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@GazSt_ID", SqlDbType.Decimal)
        If e.GazSt_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.GazSt_ID
        End If

        command.Parameters.Add(param)

        ' The purchase date gets the same midnight suffix as the insurance dates, so it is bound
        ' as text and converted to DateTime at execution.
        param = New SqlParameter("@F_Purchase_Date", SqlDbType.DateTime)
        If e.F_Purchase_Date Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Purchase_Date & " 00:00:00"
        End If

        command.Parameters.Add(param)

        ' No size is given for this NVarChar, so SqlClient infers it from the string's length;
        ' unlike the 50-character insurance fields, nothing is truncated on the client side.
        param = New SqlParameter("@F_Purchase_InvoiceNo", SqlDbType.NVarChar)
        param.Value = "" & e.F_Purchase_InvoiceNo
        command.Parameters.Add(param)

        ' Price per litre, volume and the misc price are bound as Real, a single-precision float,
        ' so they are not held as exact decimals the way the approved price is.
        param = New SqlParameter("@F_Purchase_price_lt", SqlDbType.Real)
        If e.F_Purchase_price_lt Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Purchase_price_lt
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_volume", SqlDbType.Real)
        If e.F_Purchase_volume Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Purchase_volume
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_Price_misc", SqlDbType.Real)
        If e.F_Purchase_Price_misc Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Purchase_Price_misc
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_Text", SqlDbType.NVarChar)
        param.Value = "" & e.F_Purchase_Text
        command.Parameters.Add(param)

        ' This key follows the usual Nothing-to-NULL rule, so a purchase can be stored without it.
        param = New SqlParameter("@F_Purchase_TorlafenOik_ID", SqlDbType.Decimal)
        If e.F_Purchase_TorlafenOik_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Purchase_TorlafenOik_ID
        End If

        command.Parameters.Add(param)

        ' The kilometre reading is stored as text: a missing value becomes an empty string, not
        ' NULL, and any number is written in its string form.
        param = New SqlParameter("@F_Purchase_Km", SqlDbType.NVarChar)
        param.Value = "" & e.F_Purchase_Km
        command.Parameters.Add(param)

        ' F_AA uses the same empty-string fallback as the invoice number and free text.
        param = New SqlParameter("@F_AA", SqlDbType.NVarChar)
        param.Value = "" & e.F_AA
        command.Parameters.Add(param)

        param = New SqlParameter("@F_Approv_Price", SqlDbType.Decimal)
        If e.F_Approv_Price Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Approv_Price
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Driver_ID", SqlDbType.Decimal)
        If e.Driver_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Driver_ID
        End If

        command.Parameters.Add(param)

        ' F_KA is bound as VarChar, the only non-Unicode string parameter in this region, so
        ' characters outside the server code page may not survive.
        param = New SqlParameter("@F_KA", SqlDbType.VarChar)
        param.Value = "" & e.F_KA
        command.Parameters.Add(param)

        Try

            command.ExecuteNonQuery()
            ' Same ordering rule as in AddSqlInsurance: the key is read on this connection before
            ' Finally closes it.
            ID = Globals.LastIdentity(sqlcon)

        Catch ex As Exception
            Throw ex
        Finally
            sqlcon.Close()
            sqlcon.Dispose()
        End Try

        Return ID
    End Function


    ''' <summary>
    ''' Rewrites all fifteen data columns of the Fuel_Purchase row identified by e.F_Purchase_ID,
    ''' applying the same NULL and empty-string rules as AddSqlFuel_Purchase.
    ''' </summary>
    Public Shared Sub UpdateSqlFuel_Purchase(ByVal e As Fleet_Manage.Objects.Fuel_Purchase)
        Dim command As SqlCommand
        Dim sqlcon As SqlConnection

        sqlcon = Globals.GetNewConnection()
        command = New SqlCommand
        command.Connection = sqlcon
        ' The SET list places F_Purchase_Km before F_Purchase_Text, unlike the INSERT, which is
        ' harmless because parameters bind by name.
        command.CommandText = "UPDATE Fuel_Purchase SET Vehicle_ID=@Vehicle_ID, Fuel_Type_ID=@Fuel_Type_ID, GazSt_ID=@GazSt_ID, F_Purchase_Date=@F_Purchase_Date, F_Purchase_InvoiceNo=@F_Purchase_InvoiceNo, F_Purchase_price_lt=@F_Purchase_price_lt, F_Purchase_volume=@F_Purchase_volume, F_Purchase_Price_misc=@F_Purchase_Price_misc, F_Purchase_TorlafenOik_ID=@F_Purchase_TorlafenOik_ID, F_Purchase_Km=@F_Purchase_Km, F_Purchase_Text=@F_Purchase_Text, F_AA=@F_AA, F_Approv_Price=@F_Approv_Price, Driver_ID=@Driver_ID, F_KA=@F_KA WHERE F_Purchase_ID=@F_Purchase_ID"

        Dim param As SqlParameter

        param = New SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        If e.Vehicle_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Fuel_Type_ID", SqlDbType.Decimal)
        If e.Fuel_Type_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Fuel_Type_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@GazSt_ID", SqlDbType.Decimal)
        If e.GazSt_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.GazSt_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_Date", SqlDbType.DateTime)
        If e.F_Purchase_Date Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Purchase_Date & " 00:00:00"
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_InvoiceNo", SqlDbType.NVarChar)
        param.Value = "" & e.F_Purchase_InvoiceNo
        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_price_lt", SqlDbType.Real)
        If e.F_Purchase_price_lt Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Purchase_price_lt
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_volume", SqlDbType.Real)
        If e.F_Purchase_volume Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Purchase_volume
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_Price_misc", SqlDbType.Real)
        If e.F_Purchase_Price_misc Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Purchase_Price_misc
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_Text", SqlDbType.NVarChar)
        param.Value = "" & e.F_Purchase_Text
        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_TorlafenOik_ID", SqlDbType.Decimal)
        If e.F_Purchase_TorlafenOik_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Purchase_TorlafenOik_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@F_Purchase_Km", SqlDbType.NVarChar)
        param.Value = "" & e.F_Purchase_Km
        command.Parameters.Add(param)

        param = New SqlParameter("@F_AA", SqlDbType.NVarChar)
        param.Value = "" & e.F_AA
        command.Parameters.Add(param)

        param = New SqlParameter("@F_Approv_Price", SqlDbType.Decimal)
        If e.F_Approv_Price Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.F_Approv_Price
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Driver_ID", SqlDbType.Decimal)
        If e.Driver_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Driver_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@F_KA", SqlDbType.VarChar)
        param.Value = "" & e.F_KA
        command.Parameters.Add(param)

        ' Bound last, and only this value selects the row; a key that matches nothing leaves the
        ' table unchanged without raising an error.
        param = New SqlParameter("@F_Purchase_ID", SqlDbType.Decimal)
        param.Value = e.F_Purchase_ID
        command.Parameters.Add(param)

        Try

            command.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally
            sqlcon.Close()
            sqlcon.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the Fuel_Purchase row with this key; a missing row is not reported.
    ''' </summary>
    Public Shared Sub DeleteSqlFuel_Purchase(ByVal F_Purchase_ID As Long)
        Dim command As SqlCommand
        Dim sqlcon As SqlConnection

        sqlcon = Globals.GetNewConnection()
        command = New SqlCommand
        command.Connection = sqlcon
        command.CommandText = "DELETE FROM Fuel_Purchase WHERE F_Purchase_ID=@F_Purchase_ID"

        Dim param As SqlParameter

        param = New SqlParameter("@F_Purchase_ID", SqlDbType.Decimal)
        param.Value = F_Purchase_ID
        command.Parameters.Add(param)

        Try
            command.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            sqlcon.Close()
            sqlcon.Dispose()
        End Try
    End Sub

#End Region

#Region " Kteo "

    ''' <summary>
    ''' Inserts one Kteo row (vehicle key, three dates and a comment) and returns the new key from
    ''' Globals.LastIdentity; Kteo_ID on the object is not sent.
    ''' </summary>
    Public Shared Function AddSqlKteo(ByVal e As Fleet_Manage.Objects.Kteo) As Long

        Dim command As SqlCommand
        Dim sqlcon As SqlConnection
        Dim ID As Long = -1

        sqlcon = Globals.GetNewConnection()
        command = New SqlCommand
        command.Connection = sqlcon
        ' Only these five columns are written, so any other Kteo columns are left to their
        ' database defaults.
        command.CommandText = "INSERT INTO Kteo (Kteo_Vehicle_ID, Kteo_CheckDate, Kteo_ExpireDate, Kteo_AppointmentDate, Kteo_Comment) VALUES (@Kteo_Vehicle_ID, @Kteo_CheckDate, @Kteo_ExpireDate, @Kteo_AppointmentDate, @Kteo_Comment)"

        Dim param As SqlParameter

        param = New SqlParameter("@Kteo_Vehicle_ID", SqlDbType.Decimal)
        If e.Kteo_Vehicle_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Kteo_Vehicle_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Kteo_CheckDate", SqlDbType.DateTime)
        If e.Kteo_CheckDate Is Nothing Then
            param.Value = DBNull.Value
        Else
            ' Check, expiry and appointment dates each get the midnight suffix and the
            ' culture-dependent text-to-DateTime conversion described for the insurance dates; any
            ' of them may be NULL.
            param.Value = e.Kteo_CheckDate & " 00:00:00"
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Kteo_ExpireDate", SqlDbType.DateTime)
        If e.Kteo_ExpireDate Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Kteo_ExpireDate & " 00:00:00"
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Kteo_AppointmentDate", SqlDbType.DateTime)
        If e.Kteo_AppointmentDate Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Kteo_AppointmentDate & " 00:00:00"
        End If

        command.Parameters.Add(param)

        ' The comment is limited to 50 characters by the parameter size, so longer text is
        ' truncated on the client side, and a missing comment is stored as ''.
        param = New SqlParameter("@Kteo_Comment", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Kteo_Comment
        command.Parameters.Add(param)

        Try

            command.ExecuteNonQuery()
            ' Read before the connection is closed, on the same connection that ran the insert.
            ID = Globals.LastIdentity(sqlcon)

        Catch ex As Exception
            Throw ex
        Finally
            sqlcon.Close()
            sqlcon.Dispose()
        End Try

        Return ID
    End Function


    ''' <summary>
    ''' Overwrites the five data columns of the Kteo row whose key equals e.Kteo_ID; a property left
    ''' as Nothing clears its column, except the comment, which becomes ''.
    ''' </summary>
    Public Shared Sub UpdateSqlKteo(ByVal e As Fleet_Manage.Objects.Kteo)
        Dim command As SqlCommand
        Dim sqlcon As SqlConnection

        sqlcon = Globals.GetNewConnection()
        command = New SqlCommand
        command.Connection = sqlcon
        ' A Kteo_ID that matches no row makes this a no-op with no exception.
        command.CommandText = "UPDATE Kteo SET Kteo_Vehicle_ID=@Kteo_Vehicle_ID, Kteo_CheckDate=@Kteo_CheckDate, Kteo_ExpireDate=@Kteo_ExpireDate, Kteo_AppointmentDate=@Kteo_AppointmentDate, Kteo_Comment=@Kteo_Comment WHERE Kteo_ID=@Kteo_ID"

        Dim param As SqlParameter

        param = New SqlParameter("@Kteo_Vehicle_ID", SqlDbType.Decimal)
        If e.Kteo_Vehicle_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Kteo_Vehicle_ID
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Kteo_CheckDate", SqlDbType.DateTime)
        If e.Kteo_CheckDate Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Kteo_CheckDate & " 00:00:00"
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Kteo_ExpireDate", SqlDbType.DateTime)
        If e.Kteo_ExpireDate Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Kteo_ExpireDate & " 00:00:00"
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Kteo_AppointmentDate", SqlDbType.DateTime)
        If e.Kteo_AppointmentDate Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Kteo_AppointmentDate & " 00:00:00"
        End If

        command.Parameters.Add(param)

        param = New SqlParameter("@Kteo_Comment", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Kteo_Comment
        command.Parameters.Add(param)

        ' The key is bound as Decimal without a Nothing check, the same way as the other update
        ' keys in this class.
        param = New SqlParameter("@Kteo_ID", SqlDbType.Decimal)
        param.Value = e.Kteo_ID
        command.Parameters.Add(param)

        Try

            command.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally
            sqlcon.Close()
            sqlcon.Dispose()
        End Try
    End Sub

#End Region

End Class
