' Loads vehicles and F_Action records from SQL Server into Vehicle and F_Action objects and their
' collections. Each function gets its own connection from GetNewConnection and builds a SELECT
' around the target type's SQL_Script fragment. It reads the rows with a SqlDataReader, copying
' each column into a property, and closes the reader, command and connection in a Finally block.
' In every mapping, text columns go through "" & so that a DBNull becomes an empty string.
' Nullable numeric and date columns are checked for DBNull first and set to Nothing. Passing an
' iCount of -1 means no row limit.
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Load_Data
#Region "Vehicle Functions"

    ''' <summary>
    ''' Searches vehicles with optional filters, where an empty string for any parameter leaves that
    ''' filter out. Returns a collection in Vehicle_ID order, empty if nothing matches. Exceptions
    ''' from the query or the conversions reach the caller, because the Try has no Catch.
    ''' </summary>
    Public Shared Function LoadAllVehicleFromDb(ByVal pVehicle_ID As String, ByVal pVehicle_Descr As String, ByVal pVehicle_Categ As String, _
        ByVal pVehicle_Co As String, ByVal pVehicle_PlateNo As String, ByVal pVehicle_IsActive As String, ByVal pVehicle_Type As String, _
        ByVal pDep_ID As String, ByVal iCount As Integer) As VehicleCollection

        ' ExecuteReader is called without an Open, so GetNewConnection must hand back an open
        ' connection.
        Dim oConnection As SqlConnection = GetNewConnection()
        Dim TopNumber As String = ""
        ' Only -1 turns the limit off. For example, iCount 50 yields "SELECT  TOP 50  ...", and
        ' iCount 0 yields TOP 0, which returns no rows. The value is concatenated in as a number
        ' and is not passed as a parameter.
        If iCount <> -1 Then TopNumber = " TOP " & iCount & " "

        ' Starting with the always-true "1=1" lets every filter append " AND ..." the same way,
        ' whether or not an earlier filter was added.
        Dim sqlWhereCon As String = "WHERE 1=1"
        If pVehicle_ID <> "" Then sqlWhereCon &= " AND v.Vehicle_ID=@Vehicle_ID"
        ' This is a prefix match: a description of "Bus" matches "Bus 12" but not "Old Bus". Any %
        ' or _ typed by the user still acts as a wildcard inside the parameter value.
        If pVehicle_Descr <> "" Then sqlWhereCon &= " AND v.Vehicle_Descr LIKE @Vehicle_Descr + '%'"
        ' The aliases vc, mc and vt used in these clauses are not declared here. They must be
        ' defined by the joins inside Vehicle.SQL_Script.
        If pVehicle_Categ <> "" Then sqlWhereCon &= " AND vc.Vehicle_Categ_Descr LIKE @Vehicle_Categ + '%'"
        If pVehicle_Co <> "" Then sqlWhereCon &= " AND mc.Manuf_Co_Descr LIKE @Vehicle_Co + '%'"
        If pVehicle_PlateNo <> "" Then sqlWhereCon &= " AND v.Vehicle_PlateNo LIKE @Vehicle_PlateNo + '%'"
        ' This is an exact match on the string passed in, left for SQL Server to convert to the
        ' column's type.
        If pVehicle_IsActive <> "" Then sqlWhereCon &= " AND v.Vehicle_IsActive=@Vehicle_IsActive"
        If pVehicle_Type <> "" Then sqlWhereCon &= " AND vt.Vehicle_Type_Descr LIKE @Vehicle_Type + '%'"
        If pDep_ID <> "" Then sqlWhereCon &= " AND v.Dep_ID=@Dep_ID"

        ' SQL_Script is placed right after SELECT, so it has to supply both the column list and
        ' the FROM clause with the v alias. The WHERE and ORDER BY clauses then follow it.
        Dim sqlComm As New SqlCommand("SELECT " & TopNumber & " " & Objects.Vehicle.SQL_Script & " " & sqlWhereCon & " ORDER BY Vehicle_ID", oConnection)

        ' Each parameter is added under exactly the same condition as its WHERE clause. If the two
        ' lists get out of step, SQL Server rejects the command with an undeclared @variable.
        If pVehicle_ID <> "" Then sqlComm.Parameters.AddWithValue("@Vehicle_ID", pVehicle_ID)
        If pVehicle_Descr <> "" Then sqlComm.Parameters.AddWithValue("@Vehicle_Descr", pVehicle_Descr)
        If pVehicle_Categ <> "" Then sqlComm.Parameters.AddWithValue("@Vehicle_Categ", pVehicle_Categ)
        If pVehicle_Co <> "" Then sqlComm.Parameters.AddWithValue("@Vehicle_Co", pVehicle_Co)
        If pVehicle_PlateNo <> "" Then sqlComm.Parameters.AddWithValue("@Vehicle_PlateNo", pVehicle_PlateNo)
        If pVehicle_IsActive <> "" Then sqlComm.Parameters.AddWithValue("@Vehicle_IsActive", pVehicle_IsActive)
        If pVehicle_Type <> "" Then sqlComm.Parameters.AddWithValue("@Vehicle_Type", pVehicle_Type)
        If pDep_ID <> "" Then sqlComm.Parameters.AddWithValue("@Dep_ID", pDep_ID)

        ' dr is declared outside the Try and starts as Nothing. This lets the Finally tell whether
        ' ExecuteReader ever returned a reader.
        Dim dr As SqlDataReader = Nothing
        Dim coll As New VehicleCollection
        Try
        dr = sqlComm.ExecuteReader

        Do While dr.Read
            Dim objVehicle As New Vehicle()
            ' This has no DBNull check, so the query is expected never to return a null
            ' Vehicle_ID. A null here would throw.
            objVehicle.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))
            ' VB's & operator treats DBNull as an empty string, so a null description becomes ""
            ' instead of raising an exception.
            objVehicle.Vehicle_Descr = "" & dr("Vehicle_Descr")
            objVehicle.Vehicle_Categ_Descr = "" & dr("Vehicle_Categ_Descr")
            ' A null category becomes Nothing rather than going through Convert.ToInt32, which
            ' would throw on DBNull.
            If DBNull.Value Is dr("Vehicle_Categ_ID") Then
                objVehicle.Vehicle_Categ_ID = Nothing
            Else
                objVehicle.Vehicle_Categ_ID = Convert.ToInt32(dr("Vehicle_Categ_ID"))
            End If
            objVehicle.Vehicle_Manuf_Co_Descr = "" & dr("Manuf_Co_Descr")
            If DBNull.Value Is dr("Manuf_Co_ID") Then
                objVehicle.Manuf_Co_ID = Nothing
            Else
                objVehicle.Manuf_Co_ID = Convert.ToInt32(dr("Manuf_Co_ID"))
            End If
            objVehicle.Vehicle_Model = "" & dr("Vehicle_Model")
            objVehicle.Vehicle_Color = "" & dr("Vehicle_Color")
            objVehicle.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")
            ' A null active flag is read as False, so such vehicles look inactive to callers.
            If DBNull.Value Is dr("Vehicle_IsActive") Then
                objVehicle.Vehicle_IsActive = False
            Else
                objVehicle.Vehicle_IsActive = Convert.ToBoolean(dr("Vehicle_IsActive"))
            End If
            If DBNull.Value Is dr("Vehicle_Type_ID") Then
                objVehicle.Vehicle_Type_ID = Nothing
            Else
                objVehicle.Vehicle_Type_ID = Convert.ToInt32(dr("Vehicle_Type_ID"))
            End If
            objVehicle.Vehicle_Type_Descr = "" & dr("Vehicle_Type_Descr")
            objVehicle.Vehicle_Fuel_Descr = "" & dr("Fuel_Type_Descr")
            If DBNull.Value Is dr("Fuel_Type_ID") Then
                objVehicle.Fuel_Type_ID = Nothing
            Else
                objVehicle.Fuel_Type_ID = Convert.ToInt32(dr("Fuel_Type_ID"))
            End If
            objVehicle.Vehicle_Engine_Manuf = "" & dr("Vehicle_Engine_Manuf")
            objVehicle.Vehicle_Engine_Serial = "" & dr("Vehicle_Engine_Serial")
            objVehicle.Vehicle_Plaisio_Manuf = "" & dr("Vehicle_Plaisio_Manuf")
            objVehicle.Vehicle_Plaisio_Serial = "" & dr("Vehicle_Plaisio_Serial")
            If DBNull.Value Is dr("Vehicle_SeatNo") Then
                objVehicle.Vehicle_SeatNo = Nothing
            Else
                objVehicle.Vehicle_SeatNo = Convert.ToInt32(dr("Vehicle_SeatNo"))
            End If
            objVehicle.Vehicle_tires_Manuf = "" & dr("Vehicle_tires_Manuf")
            objVehicle.Vehicle_tires_No = "" & dr("Vehicle_tires_No")
            objVehicle.Vehicle_tires_dimension = "" & dr("Vehicle_tires_Dimension")
            If DBNull.Value Is dr("Vehicle_TAX_HP") Then
                objVehicle.Vehicle_TAX_HP = Nothing
            Else
                objVehicle.Vehicle_TAX_HP = Convert.ToInt32(dr("Vehicle_TAX_HP"))
            End If
            If DBNull.Value Is dr("Vehicle_HP") Then
                objVehicle.Vehicle_HP = Nothing
            Else
                objVehicle.Vehicle_HP = Convert.ToInt32(dr("Vehicle_HP"))
            End If
            If DBNull.Value Is dr("Vehicle_Max_Gaz_Capacity") Then
                objVehicle.Vehicle_Max_Gaz_Capacity = Nothing
            Else
                objVehicle.Vehicle_Max_Gaz_Capacity = Convert.ToInt32(dr("Vehicle_Max_Gaz_Capacity"))
            End If
            objVehicle.Vehicle_Mikto = "" & dr("Vehicle_Mikto")
            objVehicle.Vehicle_Ofelimo = "" & dr("Vehicle_Ofelimo")
            objVehicle.Vehicle_Apovaro = "" & dr("Vehicle_Apovaro")
            If DBNull.Value Is dr("Vehicle_Aq_Date") Then
                objVehicle.Vehicle_Aq_Date = Nothing
            Else
                objVehicle.Vehicle_Aq_Date = Convert.ToDateTime(dr("Vehicle_Aq_Date"))
            End If
            If DBNull.Value Is dr("Vehicle_First_Licence") Then
                objVehicle.Vehicle_First_Licence = Nothing
            Else
                objVehicle.Vehicle_First_Licence = Convert.ToDateTime(dr("Vehicle_First_Licence"))
            End If
            objVehicle.Vehicle_Taxinomisi = "" & dr("Vehicle_Taxinomisi")
            objVehicle.Vehicle_First_Apofasi = "" & dr("Vehicle_First_Apofasi")

            objVehicle.Vehicle_Comment = "" & dr("Vehicle_Comment")
            If DBNull.Value Is dr("Driver_ID") Then
                objVehicle.Driver_ID = Nothing
            Else
                objVehicle.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            End If

            If DBNull.Value Is dr("Dep_ID") Then
                objVehicle.Dep_ID = Nothing
            Else
                objVehicle.Dep_ID = Convert.ToInt32(dr("Dep_ID"))
            End If

            ' These oil, fuel, service and kilometre values are stored as text through the same ""
            ' & null handling, with no numeric conversion.
            objVehicle.Change_Oils = "" & dr("Change_Oils")

            objVehicle.Max_Fuel = "" & dr("Max_Fuel")

            objVehicle.Vehicle_Dr_FName = "" & dr("Dr_FName")

            objVehicle.Vehicle_Dr_LName = "" & dr("Dr_LName")

            objVehicle.Vehicle_Dr_FatherName = "" & dr("Dr_FatherName")

            objVehicle.Dep_Descr = "" & dr("Dep_Descr")

            objVehicle.Change_Oils_Sec = "" & dr("Change_Oils_Sec")
            objVehicle.Service_Master = "" & dr("Service_Master")
            objVehicle.Service_Sec = "" & dr("Service_Sec")
            objVehicle.Vehicle_End_Km = "" & dr("Vehicle_End_Km")

            ' Rows are added in reader order, which keeps the ORDER BY Vehicle_ID sequence.
            coll.Add(objVehicle)
        Loop
        Finally
        ' Runs on success and on exception alike. The reader is closed before the connection, and
        ' the Nothing check covers an ExecuteReader that failed before a reader existed.
        If dr IsNot Nothing Then dr.Close()
        sqlComm.Dispose()
        oConnection.Close()
        oConnection.Dispose()
        End Try

        ' The return comes after the Finally, so the connection is already closed when the caller
        ' gets the collection.
        Return coll
    End Function

#End Region

#Region "F_Action Functions"

    ''' <summary>
    ''' Loads a single F_Action by its id, with the columns defined by F_Action.SQL_Script.
    ''' </summary>
    Public Shared Function LoadF_ActionFromDb(ByVal Action_ID As Long) As F_Action

        ' The object is created before the query runs. If no row matches, the caller gets this
        ' freshly constructed F_Action with none of its properties set from the database.
        Dim oF_Action As New F_Action()

        Dim oConnection As SqlConnection = GetNewConnection()

        Dim sqlComm As New SqlCommand("SELECT " & F_Action.SQL_Script & " WHERE Action_ID=@Action_ID", oConnection)

        ' The Long id is sent as a Decimal-typed parameter and is not concatenated into the SQL
        ' text.
        Dim sqlParam As New SqlParameter("@Action_ID", SqlDbType.Decimal)

        sqlParam.Value = Action_ID
        sqlComm.Parameters.Add(sqlParam)

        Dim dr As SqlDataReader = Nothing
        Try
        dr = sqlComm.ExecuteReader()

        ' Only the first row is read; any further rows with the same Action_ID are ignored.
        If dr.Read() Then
            oF_Action.Action_ID = Convert.ToInt32(dr("Action_ID"))
            If DBNull.Value Is dr("Action_Type_ID") Then
                oF_Action.Action_Type_ID = Nothing
            Else
                oF_Action.Action_Type_ID = Convert.ToInt32(dr("Action_Type_ID"))
            End If
            oF_Action.Action_Type_Descr = "" & dr("Action_Type_Descr")
            If DBNull.Value Is dr("Action_Date_Start") Then
                oF_Action.Action_Date_Start = Nothing
            Else
                oF_Action.Action_Date_Start = Convert.ToDateTime(dr("Action_Date_Start"))
            End If
            If DBNull.Value Is dr("Action_Time_Start") Then
                oF_Action.Action_Time_Start = Nothing
            Else
                oF_Action.Action_Time_Start = Convert.ToDateTime(dr("Action_Time_Start"))
            End If
            If DBNull.Value Is dr("Action_Date_End") Then
                oF_Action.Action_Date_End = Nothing
            Else
                oF_Action.Action_Date_End = Convert.ToDateTime(dr("Action_Date_End"))
            End If
            If DBNull.Value Is dr("Action_Time_End") Then
                oF_Action.Action_Time_End = Nothing
            Else
                oF_Action.Action_Time_End = Convert.ToDateTime(dr("Action_Time_End"))
            End If
            If DBNull.Value Is dr("Vehicle_ID") Then
                oF_Action.Vehicle_ID = Nothing
            Else
                oF_Action.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))
            End If
            oF_Action.Vehicle_Descr = "" & dr("Vehicle_Descr")

            oF_Action.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")
            If DBNull.Value Is dr("Driver_ID") Then
                oF_Action.Driver_ID = Nothing
            Else
                oF_Action.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            End If
            ' A null Work_Hours becomes Nothing, and any other value is converted with
            ' Convert.ToInt32.
            If DBNull.Value Is dr("Work_Hours") Then
                oF_Action.Work_Hours = Nothing
            Else
                oF_Action.Work_Hours = Convert.ToInt32(dr("Work_Hours"))
            End If
            oF_Action.Dr_FName = "" & dr("Dr_FName")
            oF_Action.Dr_LName = "" & dr("Dr_LName")
            oF_Action.Action_Start_Place = "" & dr("Action_Start_Place")
            oF_Action.Action_Destination = "" & dr("Action_Destination")
            oF_Action.Action_End_Place = "" & dr("Action_End_Place")
            ' The kilometre readings are copied as text, with null becoming "".
            oF_Action.Action_Start_Km = "" & dr("Action_Start_Km")
            oF_Action.Action_End_Km = "" & dr("Action_End_Km")
            If DBNull.Value Is dr("Route_ID") Then
                oF_Action.Route_ID = Nothing
            Else
                oF_Action.Route_ID = Convert.ToInt32(dr("Route_ID"))
            End If

            oF_Action.Route_Descr = "" & dr("Route_Descr")
            oF_Action.Action_Text = "" & dr("Action_Text")
            oF_Action.Action_Order_No = "" & dr("Action_Order_No")

            oF_Action.Vardia = "" & dr("Vardia")
        End If

        Finally
        ' Same cleanup order as the vehicle search: reader, then command, then connection. The
        ' null check covers a failed ExecuteReader.
        If dr IsNot Nothing Then dr.Close()
        sqlComm.Dispose()
        oConnection.Close()
        oConnection.Dispose()
        End Try

        ' The return happens after cleanup, so the object no longer depends on the connection.
        Return oF_Action
    End Function

    ''' <summary>
    ''' Returns every F_Action, or the first iCount of them, in Action_ID order, with the same
    ''' column mapping as LoadF_ActionFromDb.
    ''' </summary>
    Public Shared Function LoadAllF_ActionFromDb(ByVal iCount As Integer) As F_ActionCollection
        Dim oConnection As SqlConnection = GetNewConnection()
        Dim TopNumber As String = ""
        ' The same rule as the vehicle search applies: -1 means no limit, and any other value
        ' becomes a TOP clause.
        If iCount <> -1 Then TopNumber = " TOP " & iCount & " "
        ' There is no WHERE clause, so only the TOP limit restricts the result.
        Dim sqlComm As New SqlCommand("SELECT " & TopNumber & " " & F_Action.SQL_Script & " ORDER BY Action_ID", oConnection)

        Dim dr As SqlDataReader = Nothing
        Dim coll As New F_ActionCollection
        Try
        dr = sqlComm.ExecuteReader()

        Do While dr.Read
            Dim oF_Action As New F_Action()
            oF_Action.Action_ID = Convert.ToInt32(dr("Action_ID"))
            If DBNull.Value Is dr("Action_Type_ID") Then
                oF_Action.Action_Type_ID = Nothing
            Else
                oF_Action.Action_Type_ID = Convert.ToInt32(dr("Action_Type_ID"))
            End If
            oF_Action.Action_Type_Descr = "" & dr("Action_Type_Descr")
            If DBNull.Value Is dr("Action_Date_Start") Then
                oF_Action.Action_Date_Start = Nothing
            Else
                oF_Action.Action_Date_Start = Convert.ToDateTime(dr("Action_Date_Start"))
            End If
            If DBNull.Value Is dr("Action_Time_Start") Then
                oF_Action.Action_Time_Start = Nothing
            Else
                oF_Action.Action_Time_Start = Convert.ToDateTime(dr("Action_Time_Start"))
            End If
            If DBNull.Value Is dr("Action_Date_End") Then
                oF_Action.Action_Date_End = Nothing
            Else
                oF_Action.Action_Date_End = Convert.ToDateTime(dr("Action_Date_End"))
            End If
            If DBNull.Value Is dr("Action_Time_End") Then
                oF_Action.Action_Time_End = Nothing
            Else
                oF_Action.Action_Time_End = Convert.ToDateTime(dr("Action_Time_End"))
            End If

            If DBNull.Value Is dr("Work_Hours") Then
                oF_Action.Work_Hours = Nothing
            Else
                oF_Action.Work_Hours = Convert.ToInt32(dr("Work_Hours"))
            End If
            If DBNull.Value Is dr("Vehicle_ID") Then
                oF_Action.Vehicle_ID = Nothing
            Else
                oF_Action.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))
            End If
            oF_Action.Vehicle_Descr = "" & dr("Vehicle_Descr")
            oF_Action.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")
            If DBNull.Value Is dr("Driver_ID") Then
                oF_Action.Driver_ID = Nothing
            Else
                oF_Action.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            End If
            oF_Action.Dr_FName = "" & dr("Dr_FName")
            oF_Action.Dr_LName = "" & dr("Dr_LName")
            oF_Action.Action_Start_Place = "" & dr("Action_Start_Place")
            oF_Action.Action_Destination = "" & dr("Action_Destination")
            oF_Action.Action_End_Place = "" & dr("Action_End_Place")
            oF_Action.Action_Start_Km = "" & dr("Action_Start_Km")
            oF_Action.Action_End_Km = "" & dr("Action_End_Km")
            If DBNull.Value Is dr("Route_ID") Then
                oF_Action.Route_ID = Nothing
            Else
                oF_Action.Route_ID = Convert.ToInt32(dr("Route_ID"))
            End If
            oF_Action.Route_Descr = "" & dr("Route_Descr")
            oF_Action.Action_Text = "" & dr("Action_Text")
            oF_Action.Action_Order_No = "" & dr("Action_Order_No")

            oF_Action.Vardia = "" & dr("Vardia")

            ' Each reader row becomes one new F_Action object in the collection.
            coll.Add(oF_Action)
        Loop
        Finally
        ' Cleanup runs whether the loop finishes or a conversion throws partway through. In the
        ' throwing case the partly filled collection is never returned.
        If dr IsNot Nothing Then dr.Close()
        sqlComm.Dispose()
        oConnection.Close()
        oConnection.Dispose()
        End Try

        ' The collection may be empty when the table has no rows or iCount is 0.
        Return coll
    End Function

#End Region

End Class
