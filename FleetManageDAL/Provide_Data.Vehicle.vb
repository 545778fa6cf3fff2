' Inserts, updates and deletes rows of the Vehicle table for the shared data-access class, with
' one parameterised command per call. Each method takes a connection from GetNewConnection and
' builds a SqlCommand whose placeholder names must match the parameters added. It runs the command
' once, then closes and disposes the connection in a Finally block, whether the command succeeds
' or throws. AddSqlVehicle and UpdateSqlVehicle map the same 35 Vehicle fields in the same way:
' text fields become empty strings when Nothing, and numeric and date fields become database NULL.
' Only AddSqlVehicle reads back a key, calling LastIdentity on the still-open connection before
' closing it.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Exception

Imports Fleet_Manage.Objects

Partial Public Class Provide_Data

#Region "  Vehicle " 

    ''' <summary>
    ''' Inserts one Vehicle row from e and returns the key that LastIdentity reports after the
    ''' insert. On any failure the exception is rethrown after the connection is closed, so nothing
    ''' is returned in that case. The -1 start value is replaced on every path that reaches the
    ''' Return.
    ''' </summary>
    Public Shared Function AddSqlVehicle(ByVal e As Vehicle) As Long
        Dim newIdentity As Long = -1
        ' No Open call follows, so the connection from GetNewConnection must already be open when
        ' ExecuteNonQuery runs. This method owns the connection and closes it in the Finally
        ' block.
        Dim con As SqlConnection = GetNewConnection()
        Dim com As SqlCommand = New SqlCommand()
        com.Connection = con
        ' The column list and the VALUES list are in the same order. Each placeholder here must
        ' have a parameter with exactly the same name added below, or the command fails at
        ' execution. Vehicle_ID is not listed, so the row's key comes from the database.
        Dim sqlCommand As String = "INSERT INTO Vehicle(" + "Vehicle_Descr" + ", Vehicle_Categ_ID" + ", Manuf_Co_ID" + ", Vehicle_Model" + ", Vehicle_Color" + ", Vehicle_PlateNo" + ", Vehicle_IsActive" + ", Vehicle_Type_ID" + ", Fuel_Type_ID" + ", Vehicle_Engine_Manuf" + ", Vehicle_Engine_Serial" + ", Vehicle_Plaisio_Manuf" + ", Vehicle_Plaisio_Serial" + ", Vehicle_SeatNo" + ", Vehicle_tires_Manuf" + ", Vehicle_tires_No" + ", Vehicle_tires_dimension" + ", Vehicle_TAX_HP" + ", Vehicle_HP" + ", Vehicle_Max_Gaz_Capacity" + ", Vehicle_Mikto" + ", Vehicle_Ofelimo" + ", Vehicle_Apovaro" + ", Vehicle_Aq_Date" + ", Vehicle_First_Licence" + ", Vehicle_Taxinomisi" + ", Vehicle_First_Apofasi" + ", Vehicle_Comment" + ", Driver_ID" + ", Dep_ID" + ", Change_Oils" + ", Max_Fuel" + ", Change_Oils_Sec" + ", Service_Master" + ", Service_Sec" + ") VALUES (" + "@Vehicle_Descr" + ", @Vehicle_Categ_ID" + ", @Manuf_Co_ID" + ", @Vehicle_Model" + ", @Vehicle_Color" + ", @Vehicle_PlateNo" + ", @Vehicle_IsActive" + ", @Vehicle_Type_ID" + ", @Fuel_Type_ID" + ", @Vehicle_Engine_Manuf" + ", @Vehicle_Engine_Serial" + ", @Vehicle_Plaisio_Manuf" + ", @Vehicle_Plaisio_Serial" + ", @Vehicle_SeatNo" + ", @Vehicle_tires_Manuf" + ", @Vehicle_tires_No" + ", @Vehicle_tires_dimension" + ", @Vehicle_TAX_HP" + ", @Vehicle_HP" + ", @Vehicle_Max_Gaz_Capacity" + ", @Vehicle_Mikto" + ", @Vehicle_Ofelimo" + ", @Vehicle_Apovaro" + ", @Vehicle_Aq_Date" + ", @Vehicle_First_Licence" + ", @Vehicle_Taxinomisi" + ", @Vehicle_First_Apofasi" + ", @Vehicle_Comment" + ", @Driver_ID" + ", @Dep_ID" + ", @Change_Oils" + ", @Max_Fuel" + ", @Change_Oils_Sec" + ", @Service_Master" + ", @Service_Sec" + ")"
        Dim param As SqlParameter
        com.CommandText = sqlCommand

        ' add parameters
        param = New SqlParameter("@Vehicle_Descr", SqlDbType.NVarChar, 50)
        ' Concatenating with "" turns a Nothing description into an empty string, so this column
        ' receives '' rather than NULL; every text parameter in the file follows this pattern. The
        ' size 50 caps what is sent, so a 60-character value reaches the server as its first 50
        ' characters.
        param.Value = "" & e.Vehicle_Descr
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Categ_ID", SqlDbType.Decimal)
        ' Optional numeric fields follow one rule: Nothing maps to DBNull.Value so the column is
        ' stored as NULL, and any other value is sent as Decimal.
        If e.Vehicle_Categ_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_Categ_ID
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Manuf_Co_ID", SqlDbType.Decimal)
        If e.Manuf_Co_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Manuf_Co_ID
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_Model", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Model
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Color", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Color
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_PlateNo", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_PlateNo
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_IsActive", SqlDbType.Bit)
        ' Any value that CBool converts to True is sent as 1 and everything else as 0, so the bit
        ' column never receives NULL from this method.
        param.Value = IIf(CBool(e.Vehicle_IsActive) = True, 1, 0)
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_Type_ID", SqlDbType.Decimal)
        If e.Vehicle_Type_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_Type_ID
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Fuel_Type_ID", SqlDbType.Decimal)
        If e.Fuel_Type_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Fuel_Type_ID
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Engine_Manuf", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Engine_Manuf
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Engine_Serial", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Engine_Serial
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Plaisio_Manuf", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Plaisio_Manuf
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Plaisio_Serial", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Plaisio_Serial
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_SeatNo", SqlDbType.Decimal)
        If e.Vehicle_SeatNo Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_SeatNo
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_tires_Manuf", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_tires_Manuf
        com.Parameters.Add(param)
        ' The tyre count is sent as text, not as a number, so no numeric check happens before it
        ' is stored.
        param = New SqlParameter("@Vehicle_tires_No", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_tires_No
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_tires_dimension", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_tires_dimension
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_TAX_HP", SqlDbType.Decimal)
        If e.Vehicle_TAX_HP Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_TAX_HP
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_HP", SqlDbType.Decimal)
        If e.Vehicle_HP Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_HP
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_Max_Gaz_Capacity", SqlDbType.Decimal)
        If e.Vehicle_Max_Gaz_Capacity Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_Max_Gaz_Capacity
        End If
        com.Parameters.Add(param)
        ' These three text fields are limited to 20 characters, not the 50 used by the other text
        ' fields, so longer values are cut at 20.
        param = New SqlParameter("@Vehicle_Mikto", SqlDbType.NVarChar, 20)
        param.Value = "" & e.Vehicle_Mikto
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Ofelimo", SqlDbType.NVarChar, 20)
        param.Value = "" & e.Vehicle_Ofelimo
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Apovaro", SqlDbType.NVarChar, 20)
        param.Value = "" & e.Vehicle_Apovaro
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Aq_Date", SqlDbType.DateTime)
        ' A Nothing date is stored as NULL; only a present date goes through the text joining
        ' below.
        If e.Vehicle_Aq_Date Is Nothing Then
            param.Value = DBNull.Value
        Else
            ' The date's text is joined with a midnight time, so the parameter holds a string that
            ' the provider converts to a date-time when the command runs. For example, a value
            ' whose text is a day alone gets " 00:00:00" appended and is stored at the start of
            ' that day. Text that cannot be read as a date in that form makes the command fail
            ' when it runs.
            param.Value = e.Vehicle_Aq_Date & " 00:00:00"
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_First_Licence", SqlDbType.DateTime)
        If e.Vehicle_First_Licence Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_First_Licence & " 00:00:00"
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Taxinomisi", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Taxinomisi
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_First_Apofasi", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_First_Apofasi
        com.Parameters.Add(param)
        ' NText carries the comment as Unicode long text, and the empty-string rule for Nothing
        ' applies here too.
        param = New SqlParameter("@Vehicle_Comment", SqlDbType.NText, 16)
        param.Value = "" & e.Vehicle_Comment
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Driver_ID", SqlDbType.Decimal)
        If e.Driver_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Driver_ID
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Dep_ID", SqlDbType.Decimal)
        If e.Dep_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Dep_ID
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Change_Oils", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Change_Oils
        com.Parameters.Add(param)
        ' Change_Oils and Max_Fuel are stored as text, although Vehicle_Max_Gaz_Capacity above is
        ' sent as Decimal, so any characters pass through unchecked.
        param = New SqlParameter("@Max_Fuel", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Max_Fuel
        com.Parameters.Add(param)
        ' Change_Oils_Sec, Service_Master and Service_Sec are sent as non-Unicode VarChar, while
        ' the neighbouring text fields use NVarChar.
        param = New SqlParameter("@Change_Oils_Sec", SqlDbType.VarChar, 50)
        param.Value = "" & e.Change_Oils_Sec
        com.Parameters.Add(param)
        param = New SqlParameter("@Service_Master", SqlDbType.VarChar, 50)
        param.Value = "" & e.Service_Master
        com.Parameters.Add(param)
        param = New SqlParameter("@Service_Sec", SqlDbType.VarChar, 50)
        param.Value = "" & e.Service_Sec
        com.Parameters.Add(param)

        Try
            ' The row count returned by ExecuteNonQuery is ignored; the insert either completes or
            ' throws.
            com.ExecuteNonQuery()

            ' LastIdentity receives this same connection and runs right after the insert, while
            ' the connection is still open and before the Finally block closes it.
            newIdentity = LastIdentity(con)

        Catch exc As Exception

            ' The failure goes to the caller, and the Finally block still closes the connection
            ' before the exception leaves the method.
            Throw exc

        Finally

            ' Close and then Dispose run on success and failure alike, so each call releases the
            ' connection it obtained.
            con.Close()
            con.Dispose()
        End Try

        Return newIdentity
    End Function

    ''' <summary>
    ''' Overwrites all 35 mapped columns of the row whose Vehicle_ID equals e.Vehicle_ID, so the
    ''' caller must pass a fully loaded vehicle. A field left Nothing clears its column to an empty
    ''' string or NULL rather than keeping the stored value.
    ''' </summary>
    Public Shared Sub UpdateSqlVehicle(ByVal e As Vehicle)
        Dim con As SqlConnection = GetNewConnection()
        Dim com As SqlCommand = New SqlCommand()
        com.Connection = con
        ' Uses the same column set and placeholder names as the insert, plus @Vehicle_ID in the
        ' WHERE clause, which picks the single row to change.
        Dim sqlCommand As String = "UPDATE Vehicle SET " + "Vehicle_Descr=@Vehicle_Descr" + ", Vehicle_Categ_ID=@Vehicle_Categ_ID" + ", Manuf_Co_ID=@Manuf_Co_ID" + ", Vehicle_Model=@Vehicle_Model" + ", Vehicle_Color=@Vehicle_Color" + ", Vehicle_PlateNo=@Vehicle_PlateNo" + ", Vehicle_IsActive=@Vehicle_IsActive" + ", Vehicle_Type_ID=@Vehicle_Type_ID" + ", Fuel_Type_ID=@Fuel_Type_ID" + ", Vehicle_Engine_Manuf=@Vehicle_Engine_Manuf" + ", Vehicle_Engine_Serial=@Vehicle_Engine_Serial" + ", Vehicle_Plaisio_Manuf=@Vehicle_Plaisio_Manuf" + ", Vehicle_Plaisio_Serial=@Vehicle_Plaisio_Serial" + ", Vehicle_SeatNo=@Vehicle_SeatNo" + ", Vehicle_tires_Manuf=@Vehicle_tires_Manuf" + ", Vehicle_tires_No=@Vehicle_tires_No" + ", Vehicle_tires_dimension=@Vehicle_tires_dimension" + ", Vehicle_TAX_HP=@Vehicle_TAX_HP" + ", Vehicle_HP=@Vehicle_HP" + ", Vehicle_Max_Gaz_Capacity=@Vehicle_Max_Gaz_Capacity" + ", Vehicle_Mikto=@Vehicle_Mikto" + ", Vehicle_Ofelimo=@Vehicle_Ofelimo" + ", Vehicle_Apovaro=@Vehicle_Apovaro" + ", Vehicle_Aq_Date=@Vehicle_Aq_Date" + ", Vehicle_First_Licence=@Vehicle_First_Licence" + ", Vehicle_Taxinomisi=@Vehicle_Taxinomisi" + ", Vehicle_First_Apofasi=@Vehicle_First_Apofasi" + ", Vehicle_Comment=@Vehicle_Comment" + ", Driver_ID=@Driver_ID" + ", Dep_ID=@Dep_ID" + ", Change_Oils=@Change_Oils" + ", Max_Fuel=@Max_Fuel" + ", Change_Oils_Sec=@Change_Oils_Sec" + ", Service_Master=@Service_Master" + ", Service_Sec=@Service_Sec" + " WHERE Vehicle_ID=@Vehicle_ID"
        Dim param As SqlParameter
        com.CommandText = sqlCommand

        ' add parameters
        param = New SqlParameter("@Vehicle_Descr", SqlDbType.NVarChar, 50)
        ' From here the parameter mapping matches AddSqlVehicle field for field. A change to one
        ' mapping needs the same change in both methods so that inserted and updated rows are
        ' stored alike.
        param.Value = "" & e.Vehicle_Descr
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Categ_ID", SqlDbType.Decimal)
        If e.Vehicle_Categ_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_Categ_ID
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Manuf_Co_ID", SqlDbType.Decimal)
        If e.Manuf_Co_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Manuf_Co_ID
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_Model", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Model
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Color", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Color
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_PlateNo", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_PlateNo
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_IsActive", SqlDbType.Bit)
        ' As in the insert, anything CBool does not turn into True is written as 0, so an update
        ' can switch a vehicle off but never leaves the flag NULL.
        param.Value = IIf(CBool(e.Vehicle_IsActive) = True, 1, 0)
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_Type_ID", SqlDbType.Decimal)
        If e.Vehicle_Type_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_Type_ID
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Fuel_Type_ID", SqlDbType.Decimal)
        If e.Fuel_Type_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Fuel_Type_ID
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Engine_Manuf", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Engine_Manuf
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Engine_Serial", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Engine_Serial
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Plaisio_Manuf", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Plaisio_Manuf
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Plaisio_Serial", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Plaisio_Serial
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_SeatNo", SqlDbType.Decimal)
        If e.Vehicle_SeatNo Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_SeatNo
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_tires_Manuf", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_tires_Manuf
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_tires_No", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_tires_No
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_tires_dimension", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_tires_dimension
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_TAX_HP", SqlDbType.Decimal)
        If e.Vehicle_TAX_HP Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_TAX_HP
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_HP", SqlDbType.Decimal)
        If e.Vehicle_HP Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_HP
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Vehicle_Max_Gaz_Capacity", SqlDbType.Decimal)
        If e.Vehicle_Max_Gaz_Capacity Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_Max_Gaz_Capacity
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Mikto", SqlDbType.NVarChar, 20)
        param.Value = "" & e.Vehicle_Mikto
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Ofelimo", SqlDbType.NVarChar, 20)
        param.Value = "" & e.Vehicle_Ofelimo
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Apovaro", SqlDbType.NVarChar, 20)
        param.Value = "" & e.Vehicle_Apovaro
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Aq_Date", SqlDbType.DateTime)
        If e.Vehicle_Aq_Date Is Nothing Then
            param.Value = DBNull.Value
        Else
            ' The same midnight-time joining as in the insert, so updated dates are stored exactly
            ' as inserted ones are.
            param.Value = e.Vehicle_Aq_Date & " 00:00:00"
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_First_Licence", SqlDbType.DateTime)
        If e.Vehicle_First_Licence Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Vehicle_First_Licence & " 00:00:00"
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Taxinomisi", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_Taxinomisi
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_First_Apofasi", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Vehicle_First_Apofasi
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_Comment", SqlDbType.NText, 16)
        param.Value = "" & e.Vehicle_Comment
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Driver_ID", SqlDbType.Decimal)
        If e.Driver_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Driver_ID
        End If
        com.Parameters.Add(param)

        ' add parameters
        param = New SqlParameter("@Dep_ID", SqlDbType.Decimal)
        If e.Dep_ID Is Nothing Then
            param.Value = DBNull.Value
        Else
            param.Value = e.Dep_ID
        End If
        com.Parameters.Add(param)
        param = New SqlParameter("@Change_Oils", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Change_Oils
        com.Parameters.Add(param)
        param = New SqlParameter("@Max_Fuel", SqlDbType.NVarChar, 50)
        param.Value = "" & e.Max_Fuel
        com.Parameters.Add(param)
        param = New SqlParameter("@Change_Oils_Sec", SqlDbType.VarChar, 50)
        param.Value = "" & e.Change_Oils_Sec
        com.Parameters.Add(param)
        param = New SqlParameter("@Service_Master", SqlDbType.VarChar, 50)
        param.Value = "" & e.Service_Master
        com.Parameters.Add(param)
        param = New SqlParameter("@Service_Sec", SqlDbType.VarChar, 50)
        param.Value = "" & e.Service_Sec
        com.Parameters.Add(param)
        param = New SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        ' The key is sent without a Nothing check, unlike the optional fields, and only selects
        ' the row; it is never written.
        param.Value = e.Vehicle_ID
        com.Parameters.Add(param)

        Try
            ' The affected-row count is discarded, so an ID that matches no row completes without
            ' error and changes nothing.
            com.ExecuteNonQuery()
        Catch exc As Exception

            Throw exc

        Finally

            con.Close()
            con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the Vehicle row with the given key, using the same connect, run and close pattern as
    ''' the other two methods.
    ''' </summary>
    Public Shared Sub DeleteSqlVehicle(ByVal Vehicle_ID As Long)
        Dim con As SqlConnection = GetNewConnection()
        Dim com As SqlCommand = New SqlCommand()
        com.Connection = con
        com.CommandText = "DELETE FROM Vehicle WHERE Vehicle_ID=@Vehicle_ID"

        ' add parameters
        Dim param As SqlParameter
        param = New SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        ' The Long key is sent as a Decimal parameter, the same type used for Vehicle_ID in the
        ' update.
        param.Value = Vehicle_ID
        com.Parameters.Add(param)

        Try
            ' As in the update, a key that matches no row deletes nothing and raises no error,
            ' because the returned count is ignored.
            com.ExecuteNonQuery()
        Catch exc As Exception

            Throw exc

        Finally

            ' The connection is released here whether the delete succeeded or threw.
            con.Close()
            con.Dispose()
        End Try
    End Sub


#End Region


End Class
