' Reads vehicle records from SQL Server into Objects.Vehicle objects, either one record by its ID
' or a list ordered by ID. Both functions build their query by putting "SELECT" (and optionally a
' TOP clause) in front of Objects.Vehicle.SQL_Script, which must supply the column list and the
' FROM part, and then append their own WHERE or ORDER BY. Each row is copied field by field with
' the same mapping in both functions. Null numeric and date columns become Nothing, a null active
' flag becomes False, and null text columns become empty strings. Each call takes its own
' connection from GetNewConnection, which ExecuteReader requires to be already open, and the Using
' blocks release it.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Imports Fleet_Manage.Objects

Partial Public Class Load_Data

#Region "Vehicle 2.0"
    ''' <summary>
    ''' Returns one vehicle for the given ID. When no row matches, it still returns a new Vehicle
    ''' whose properties are all defaults, never Nothing, so callers can't test for Nothing to
    ''' detect a missing record.
    ''' </summary>
    Public Shared Function LoadVehicleFromDb(ByVal Vehicle_ID As Long) As Objects.Vehicle
        Using cn As SqlConnection = GetNewConnection()

        ' The WHERE clause is appended straight after SQL_Script, so the script must end where a
        ' WHERE can follow, and Vehicle_ID must be unambiguous among the tables it selects from.
        Using cm As SqlCommand = New SqlCommand("SELECT " & Objects.Vehicle.SQL_Script & " WHERE  Vehicle_ID=@Vehicle_ID", cn)
        ' The ID goes in as a Decimal-typed parameter, so the Long value is never concatenated
        ' into the SQL text.
        Dim param1 As SqlParameter = New SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        param1.Value = Vehicle_ID
        cm.Parameters.Add(param1)

        Using dr As SqlDataReader = cm.ExecuteReader()
        ' Created before Read so that an empty result still yields an object to return.
        Dim General_Data As New Objects.Vehicle
        ' Only the first row is consumed; if several rows matched the ID, the rest are ignored.
        If dr.Read() Then

            ' Vehicle_ID is read without a DBNull check, so a null here would make Convert.ToInt32
            ' throw.
            General_Data.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))


            ' Concatenating with "" turns DBNull into an empty string and any non-text column into
            ' its string form, so these assignments never throw on null.
            General_Data.Vehicle_Descr = "" & dr("Vehicle_Descr")
            General_Data.Vehicle_Categ_Descr = "" & dr("Vehicle_Categ_Descr")

            ' The DBNull test must come first because Convert.ToInt32(DBNull.Value) throws;
            ' Nothing gives the property its type's default (0 if it is a plain Integer).
            If System.DBNull.Value Is dr("Vehicle_Categ_ID") Then
                General_Data.Vehicle_Categ_ID = Nothing
            Else
                General_Data.Vehicle_Categ_ID = Convert.ToInt32(dr("Vehicle_Categ_ID"))
            End If
            General_Data.Vehicle_Manuf_Co_Descr = "" & dr("Manuf_Co_Descr")
            If System.DBNull.Value Is dr("Manuf_Co_ID") Then
                General_Data.Manuf_Co_ID = Nothing
            Else
                General_Data.Manuf_Co_ID = Convert.ToInt32(dr("Manuf_Co_ID"))
            End If
            General_Data.Vehicle_Model = "" & dr("Vehicle_Model")
            General_Data.Vehicle_Color = "" & dr("Vehicle_Color")
            General_Data.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")
            ' Unlike the ID columns, a null active flag is stored as an explicit False rather than
            ' Nothing.
            If System.DBNull.Value Is dr("Vehicle_IsActive") Then
                General_Data.Vehicle_IsActive = False
            Else
                General_Data.Vehicle_IsActive = Convert.ToBoolean(dr("Vehicle_IsActive"))
            End If
            If System.DBNull.Value Is dr("Vehicle_Type_ID") Then
                General_Data.Vehicle_Type_ID = Nothing
            Else
                General_Data.Vehicle_Type_ID = Convert.ToInt32(dr("Vehicle_Type_ID"))
            End If
            General_Data.Vehicle_Type_Descr = "" & dr("Vehicle_Type_Descr")
            General_Data.Vehicle_Fuel_Descr = "" & dr("Fuel_Type_Descr")
            If System.DBNull.Value Is dr("Fuel_Type_ID") Then
                General_Data.Fuel_Type_ID = Nothing
            Else
                General_Data.Fuel_Type_ID = Convert.ToInt32(dr("Fuel_Type_ID"))
            End If
            General_Data.Vehicle_Engine_Manuf = "" & dr("Vehicle_Engine_Manuf")
            General_Data.Vehicle_Engine_Serial = "" & dr("Vehicle_Engine_Serial")
            General_Data.Vehicle_Plaisio_Manuf = "" & dr("Vehicle_Plaisio_Manuf")
            General_Data.Vehicle_Plaisio_Serial = "" & dr("Vehicle_Plaisio_Serial")
            If System.DBNull.Value Is dr("Vehicle_SeatNo") Then
                General_Data.Vehicle_SeatNo = Nothing
            Else
                General_Data.Vehicle_SeatNo = Convert.ToInt32(dr("Vehicle_SeatNo"))
            End If
            General_Data.Vehicle_tires_Manuf = "" & dr("Vehicle_tires_Manuf")
            General_Data.Vehicle_tires_No = "" & dr("Vehicle_tires_No")
            General_Data.Vehicle_tires_dimension = "" & dr("Vehicle_tires_Dimension")
            If System.DBNull.Value Is dr("Vehicle_TAX_HP") Then
                General_Data.Vehicle_TAX_HP = Nothing
            Else
                General_Data.Vehicle_TAX_HP = Convert.ToInt32(dr("Vehicle_TAX_HP"))
            End If
            If System.DBNull.Value Is dr("Vehicle_HP") Then
                General_Data.Vehicle_HP = Nothing
            Else
                General_Data.Vehicle_HP = Convert.ToInt32(dr("Vehicle_HP"))
            End If
            If System.DBNull.Value Is dr("Vehicle_Max_Gaz_Capacity") Then
                General_Data.Vehicle_Max_Gaz_Capacity = Nothing
            Else
                General_Data.Vehicle_Max_Gaz_Capacity = Convert.ToInt32(dr("Vehicle_Max_Gaz_Capacity"))
            End If
            General_Data.Vehicle_Mikto = "" & dr("Vehicle_Mikto")
            General_Data.Vehicle_Ofelimo = "" & dr("Vehicle_Ofelimo")
            General_Data.Vehicle_Apovaro = "" & dr("Vehicle_Apovaro")
            ' Null dates become Nothing, which for a plain Date property is the minimum DateTime
            ' value rather than a missing value.
            If System.DBNull.Value Is dr("Vehicle_Aq_Date") Then
                General_Data.Vehicle_Aq_Date = Nothing
            Else
                General_Data.Vehicle_Aq_Date = Convert.ToDateTime(dr("Vehicle_Aq_Date"))
            End If
            If System.DBNull.Value Is dr("Vehicle_First_Licence") Then
                General_Data.Vehicle_First_Licence = Nothing
            Else
                General_Data.Vehicle_First_Licence = Convert.ToDateTime(dr("Vehicle_First_Licence"))
            End If
            General_Data.Vehicle_Taxinomisi = "" & dr("Vehicle_Taxinomisi")
            General_Data.Vehicle_First_Apofasi = "" & dr("Vehicle_First_Apofasi")
            General_Data.Vehicle_Comment = "" & dr("Vehicle_Comment")
            If System.DBNull.Value Is dr("Driver_ID") Then
                General_Data.Driver_ID = Nothing
            Else
                General_Data.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            End If
            If System.DBNull.Value Is dr("Dep_ID") Then
                General_Data.Dep_ID = Nothing
            Else
                General_Data.Dep_ID = Convert.ToInt32(dr("Dep_ID"))
            End If
            ' These columns are kept as strings even where they hold numbers; a stored 1500
            ' becomes "1500" and a null becomes "".
            General_Data.Change_Oils = "" & dr("Change_Oils")
            General_Data.Max_Fuel = "" & dr("Max_Fuel")
            ' Driver and department text comes from columns that SQL_Script must expose under
            ' these exact names; a missing column makes the reader throw IndexOutOfRangeException.
            General_Data.Vehicle_Dr_FName = "" & dr("Dr_FName")
            General_Data.Vehicle_Dr_LName = "" & dr("Dr_LName")
            General_Data.Vehicle_Dr_FatherName = "" & dr("Dr_FatherName")
            General_Data.Dep_Descr = "" & dr("Dep_Descr")
            General_Data.Change_Oils_Sec = "" & dr("Change_Oils_Sec")
            General_Data.Service_Master = "" & dr("Service_Master")
            General_Data.Service_Sec = "" & dr("Service_Sec")
            General_Data.Vehicle_End_Km = "" & dr("Vehicle_End_Km")
        End If
        ' The Using blocks would also close and dispose the reader, command and connection; the
        ' explicit calls only release them earlier, and a second Dispose does nothing.
        ' General_Data holds copied values, so it stays usable after the reader closes.
        dr.Close()

        cm.Dispose()
        cn.Close()
        cn.Dispose()
        Return General_Data
        End Using
        End Using
        End Using
    End Function
    ''' <summary>
    ''' Returns vehicles ordered by Vehicle_ID. Only an iCount of exactly -1 removes the row limit;
    ''' any other value becomes a TOP clause.
    ''' </summary>
    Public Shared Function LoadAllVehicleFromDb(ByVal iCount As Integer) As Objects.VehicleCollection
        Using cn As SqlConnection = GetNewConnection()
        Dim str_Top As String = ""
        If Not iCount = -1 Then
            ' Example: iCount = 10 gives " TOP 10 ", producing "SELECT  TOP 10   <script> ORDER BY
            ' Vehicle_ID", which returns the ten lowest IDs; iCount = 0 returns no rows.
            str_Top = " TOP " & iCount & " "
        End If
        ' ORDER BY is appended after SQL_Script, so the script must not end with its own ORDER BY.
        ' The ordering also decides which rows TOP keeps.
        Using cm As SqlCommand = New SqlCommand("SELECT " & str_Top & " " & Objects.Vehicle.SQL_Script & " ORDER BY Vehicle_ID", cn)
        Using dr As SqlDataReader = cm.ExecuteReader()
        Dim oCollection As New Objects.VehicleCollection
        ' Each row gets a fresh Vehicle. The mapping below repeats LoadVehicleFromDb line for
        ' line, so a column added or renamed in one function must be changed in the other as well.
        While dr.Read()
            Dim General_Data As New Objects.Vehicle
            ' As in the single-record loader, a null Vehicle_ID would make this conversion throw
            ' and abort the whole load.
            General_Data.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))


            General_Data.Vehicle_Descr = "" & dr("Vehicle_Descr")
            General_Data.Vehicle_Categ_Descr = "" & dr("Vehicle_Categ_Descr")
            If System.DBNull.Value Is dr("Vehicle_Categ_ID") Then
                General_Data.Vehicle_Categ_ID = Nothing
            Else
                General_Data.Vehicle_Categ_ID = Convert.ToInt32(dr("Vehicle_Categ_ID"))
            End If
            General_Data.Vehicle_Manuf_Co_Descr = "" & dr("Manuf_Co_Descr")
            If System.DBNull.Value Is dr("Manuf_Co_ID") Then
                General_Data.Manuf_Co_ID = Nothing
            Else
                General_Data.Manuf_Co_ID = Convert.ToInt32(dr("Manuf_Co_ID"))
            End If
            General_Data.Vehicle_Model = "" & dr("Vehicle_Model")
            General_Data.Vehicle_Color = "" & dr("Vehicle_Color")
            General_Data.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")
            If System.DBNull.Value Is dr("Vehicle_IsActive") Then
                General_Data.Vehicle_IsActive = False
            Else
                General_Data.Vehicle_IsActive = Convert.ToBoolean(dr("Vehicle_IsActive"))
            End If
            If System.DBNull.Value Is dr("Vehicle_Type_ID") Then
                General_Data.Vehicle_Type_ID = Nothing
            Else
                General_Data.Vehicle_Type_ID = Convert.ToInt32(dr("Vehicle_Type_ID"))
            End If
            General_Data.Vehicle_Type_Descr = "" & dr("Vehicle_Type_Descr")
            General_Data.Vehicle_Fuel_Descr = "" & dr("Fuel_Type_Descr")
            If System.DBNull.Value Is dr("Fuel_Type_ID") Then
                General_Data.Fuel_Type_ID = Nothing
            Else
                General_Data.Fuel_Type_ID = Convert.ToInt32(dr("Fuel_Type_ID"))
            End If
            General_Data.Vehicle_Engine_Manuf = "" & dr("Vehicle_Engine_Manuf")
            General_Data.Vehicle_Engine_Serial = "" & dr("Vehicle_Engine_Serial")
            General_Data.Vehicle_Plaisio_Manuf = "" & dr("Vehicle_Plaisio_Manuf")
            General_Data.Vehicle_Plaisio_Serial = "" & dr("Vehicle_Plaisio_Serial")
            If System.DBNull.Value Is dr("Vehicle_SeatNo") Then
                General_Data.Vehicle_SeatNo = Nothing
            Else
                General_Data.Vehicle_SeatNo = Convert.ToInt32(dr("Vehicle_SeatNo"))
            End If
            General_Data.Vehicle_tires_Manuf = "" & dr("Vehicle_tires_Manuf")
            General_Data.Vehicle_tires_No = "" & dr("Vehicle_tires_No")
            General_Data.Vehicle_tires_dimension = "" & dr("Vehicle_tires_Dimension")
            If System.DBNull.Value Is dr("Vehicle_TAX_HP") Then
                General_Data.Vehicle_TAX_HP = Nothing
            Else
                General_Data.Vehicle_TAX_HP = Convert.ToInt32(dr("Vehicle_TAX_HP"))
            End If
            If System.DBNull.Value Is dr("Vehicle_HP") Then
                General_Data.Vehicle_HP = Nothing
            Else
                General_Data.Vehicle_HP = Convert.ToInt32(dr("Vehicle_HP"))
            End If
            If System.DBNull.Value Is dr("Vehicle_Max_Gaz_Capacity") Then
                General_Data.Vehicle_Max_Gaz_Capacity = Nothing
            Else
                General_Data.Vehicle_Max_Gaz_Capacity = Convert.ToInt32(dr("Vehicle_Max_Gaz_Capacity"))
            End If
            General_Data.Vehicle_Mikto = "" & dr("Vehicle_Mikto")
            General_Data.Vehicle_Ofelimo = "" & dr("Vehicle_Ofelimo")
            General_Data.Vehicle_Apovaro = "" & dr("Vehicle_Apovaro")
            If System.DBNull.Value Is dr("Vehicle_Aq_Date") Then
                General_Data.Vehicle_Aq_Date = Nothing
            Else
                General_Data.Vehicle_Aq_Date = Convert.ToDateTime(dr("Vehicle_Aq_Date"))
            End If
            If System.DBNull.Value Is dr("Vehicle_First_Licence") Then
                General_Data.Vehicle_First_Licence = Nothing
            Else
                General_Data.Vehicle_First_Licence = Convert.ToDateTime(dr("Vehicle_First_Licence"))
            End If
            General_Data.Vehicle_Taxinomisi = "" & dr("Vehicle_Taxinomisi")
            General_Data.Vehicle_First_Apofasi = "" & dr("Vehicle_First_Apofasi")
            General_Data.Vehicle_Comment = "" & dr("Vehicle_Comment")
            If System.DBNull.Value Is dr("Driver_ID") Then
                General_Data.Driver_ID = Nothing
            Else
                General_Data.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            End If
            If System.DBNull.Value Is dr("Dep_ID") Then
                General_Data.Dep_ID = Nothing
            Else
                General_Data.Dep_ID = Convert.ToInt32(dr("Dep_ID"))
            End If
            General_Data.Change_Oils = "" & dr("Change_Oils")
            General_Data.Max_Fuel = "" & dr("Max_Fuel")
            General_Data.Vehicle_Dr_FName = "" & dr("Dr_FName")
            General_Data.Vehicle_Dr_LName = "" & dr("Dr_LName")
            General_Data.Vehicle_Dr_FatherName = "" & dr("Dr_FatherName")
            General_Data.Dep_Descr = "" & dr("Dep_Descr")
            General_Data.Change_Oils_Sec = "" & dr("Change_Oils_Sec")
            General_Data.Service_Master = "" & dr("Service_Master")
            General_Data.Service_Sec = "" & dr("Service_Sec")
            General_Data.Vehicle_End_Km = "" & dr("Vehicle_End_Km")

            ' Rows are added in reader order, so the collection keeps the ascending Vehicle_ID
            ' order from the query.
            oCollection.Add(General_Data)
        End While
        ' As above, the Using blocks would release these objects anyway. The collection holds
        ' copied values and stays valid after the connection closes.
        dr.Close()

        cm.Dispose()
        cn.Close()
        cn.Dispose()
        ' With no matching rows the loop never runs, and an empty collection is returned rather
        ' than Nothing.
        Return oCollection
        End Using
        End Using
        End Using
    End Function
#End Region

End Class
