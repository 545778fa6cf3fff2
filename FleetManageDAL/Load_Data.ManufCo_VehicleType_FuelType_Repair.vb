' Reads manufacturers, vehicle types, fuel types and repair records from SQL Server into the
' project's object and collection types. Every method follows the same path: take a connection
' from GetNewConnection, build a SELECT from the entity's shared SQL_Script plus an optional TOP
' clause and WHERE filters, read the results with a SqlDataReader, copy each row into a new
' object, and then close the reader, command and connection in a Finally block. No state is shared
' between calls, because each call takes its own connection and releases it. Option Strict Off
' lets the late-bound "" & reader-value concatenations compile, and these turn DBNull into an
' empty string.
Option Strict Off
Imports System.Data
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Load_Data

#Region "SELECTS"


	Public Shared Function LoadAllManuf_CoFromDb(ByVal pManuf_Co_ID As String, ByVal pManuf_Co_Descr As String, ByVal iCount As Integer) As Manuf_CoCollection
		Dim objConnection As SqlConnection = GetNewConnection()
		Dim oData As SqlDataReader
		Dim oManuf_Co As Manuf_Co
		Dim sSql As String
		Dim sTopSQL As String = ""
		Dim objArrayList As Manuf_CoCollection
		Dim objSqlCommand As SqlCommand
		' Only -1 leaves out the TOP clause. Any other value, including 0, is written straight
		' into the SQL, so 0 returns no rows.
		If iCount <> -1 Then sTopSQL = " TOP " & iCount & " "
		' Starting with the always-true 1=1 lets each filter below append " AND ..." without
		' checking whether it is the first condition. With no filters, it matches every row.
		sSql = "WHERE 1=1"

		If pManuf_Co_ID <> "" Then sSql = sSql & " AND Manuf_Co_ID=@pManuf_Co_ID"
		If pManuf_Co_Descr <> "" Then sSql = sSql & " AND Manuf_Co_Descr LIKE @pManuf_Co_Descr"

		objSqlCommand = New SqlCommand("SELECT " & sTopSQL & " " & Manuf_Co.SQL_Script & " " & sSql & " ORDER BY Manuf_Co_Descr", objConnection)
		' Parameters are added under the same conditions that added their placeholders above, so
		' the two sets of checks must stay in step. A placeholder without its parameter makes the
		' query fail on the server.
		If pManuf_Co_ID <> "" Then objSqlCommand.Parameters.AddWithValue("@pManuf_Co_ID", pManuf_Co_ID)
		' The * wildcard becomes SQL %, and the trailing % makes this a prefix match. For example,
		' 'Ab*x' becomes 'Ab%x%', which matches descriptions that start with Ab and contain x
		' somewhere later.
		If pManuf_Co_Descr <> "" Then objSqlCommand.Parameters.AddWithValue("@pManuf_Co_Descr", pManuf_Co_Descr.Replace("*", "%") & "%")
		Try
		' If ExecuteReader throws, oData stays Nothing and the Finally block skips closing it. The
		' exception then leaves the method, so no collection is returned.
		oData = objSqlCommand.ExecuteReader()
		objArrayList = New Manuf_CoCollection()
		Do While oData.Read()
			oManuf_Co = New Manuf_Co()
			' Convert.ToInt32 throws OverflowException for ID values outside the Int32 range.
			oManuf_Co.Manuf_Co_ID = Convert.ToInt32(oData("Manuf_Co_ID"))
			' Concatenating with "" turns a DBNull description into an empty string instead of
			' throwing.
			oManuf_Co.Manuf_Co_Descr = "" & oData("Manuf_Co_Descr")
			objArrayList.Add(oManuf_Co)
		Loop

		Finally
			' Cleanup runs on both success and failure, in a fixed order: the reader first, then
			' the command, then the connection. This closes the reader before its connection goes
			' away.
			If oData IsNot Nothing Then oData.Close()
			objSqlCommand.Dispose()
			objConnection.Close()
			objConnection.Dispose()
		End Try
		Return objArrayList
	End Function


	''' <summary>
	''' Loads one vehicle type by ID. When no row matches, the newly created object is returned
	''' unfilled rather than Nothing, so callers can only tell a miss by its default field values.
	''' </summary>
	Public Shared Function LoadVehicle_TypeFromDb(ByVal Vehicle_Type_ID As Long) As Vehicle_Type
		Dim objConnection As SqlConnection = GetNewConnection()
		Dim oData As SqlDataReader
		Dim oVehicle_Type As New Vehicle_Type()
		Dim objSqlCommand As SqlCommand
		objSqlCommand = New SqlCommand("SELECT " & Vehicle_Type.SQL_Script & " WHERE Vehicle_Type_ID=@Vehicle_Type_ID", objConnection)
		' The Long argument is sent as a Decimal parameter. The value read back is narrowed with
		' Convert.ToInt32, which throws for IDs beyond the Int32 range.
		Dim vParam2 As New SqlParameter("@Vehicle_Type_ID", System.Data.SqlDbType.Decimal)
		vParam2.Value = Vehicle_Type_ID
		objSqlCommand.Parameters.Add(vParam2)
		Try
		oData = objSqlCommand.ExecuteReader()
		' Only the first row is read, and any further rows the query returns are ignored.
		If oData.Read() Then
			oVehicle_Type.Vehicle_Type_ID = Convert.ToInt32(oData("Vehicle_Type_ID"))
			oVehicle_Type.Vehicle_Type_Descr = "" & oData("Vehicle_Type_Descr")
		End If

		Finally
			If oData IsNot Nothing Then oData.Close()
			objSqlCommand.Dispose()
			objConnection.Close()
			objConnection.Dispose()
		End Try
		Return oVehicle_Type
	End Function


	''' <summary>
	''' Returns every vehicle type, or the first iCount of them by description, with no filtering.
	''' It gives the same rows as the filtered overload below when that overload is called with two
	''' empty strings.
	''' </summary>
	Public Shared Function LoadAllVehicle_TypeFromDb(ByVal iCount As Integer) As Vehicle_TypeCollection
		Dim objConnection As SqlConnection = GetNewConnection()
		Dim oData As SqlDataReader
		Dim oVehicle_Type As Vehicle_Type
		Dim sTopSQL As String = ""
		Dim objArrayList As Vehicle_TypeCollection
		Dim objSqlCommand As SqlCommand
		If iCount <> -1 Then sTopSQL = " TOP " & iCount & " "
		objSqlCommand = New SqlCommand("SELECT " & sTopSQL & " " & Vehicle_Type.SQL_Script & " ORDER BY Vehicle_Type_Descr", objConnection)
		Try
		oData = objSqlCommand.ExecuteReader()
		objArrayList = New Vehicle_TypeCollection()
		Do While oData.Read()
			oVehicle_Type = New Vehicle_Type()
			oVehicle_Type.Vehicle_Type_ID = Convert.ToInt32(oData("Vehicle_Type_ID"))
			oVehicle_Type.Vehicle_Type_Descr = "" & oData("Vehicle_Type_Descr")
			objArrayList.Add(oVehicle_Type)
		Loop

		Finally
			If oData IsNot Nothing Then oData.Close()
			objSqlCommand.Dispose()
			objConnection.Close()
			objConnection.Dispose()
		End Try
		Return objArrayList
	End Function


	''' <summary>
	''' In this filtered overload, an empty ID or description drops that condition, and the
	''' description uses the same * to % prefix matching as the manufacturer search. The ID arrives
	''' as text and is bound as a string parameter, so the server converts it when comparing it with
	''' the ID column.
	''' </summary>
	Public Shared Function LoadAllVehicle_TypeFromDb(ByVal pVehicle_Type_ID As String, ByVal pVehicle_Type_Descr As String, ByVal iCount As Integer) As Vehicle_TypeCollection
		Dim objConnection As SqlConnection = GetNewConnection()
		Dim oData As SqlDataReader
		Dim oVehicle_Type As Vehicle_Type
		Dim sSql As String
		Dim sTopSQL As String = ""
		Dim objArrayList As Vehicle_TypeCollection
		Dim objSqlCommand As SqlCommand
		If iCount <> -1 Then sTopSQL = " TOP " & iCount & " "
		sSql = "WHERE 1=1"

		If pVehicle_Type_ID <> "" Then sSql = sSql & " AND Vehicle_Type_ID=@pVehicle_Type_ID"
		If pVehicle_Type_Descr <> "" Then sSql = sSql & " AND Vehicle_Type_Descr LIKE @pVehicle_Type_Descr"

		objSqlCommand = New SqlCommand("SELECT " & sTopSQL & " " & Vehicle_Type.SQL_Script & " " & sSql & " ORDER BY Vehicle_Type_Descr", objConnection)
		If pVehicle_Type_ID <> "" Then objSqlCommand.Parameters.AddWithValue("@pVehicle_Type_ID", pVehicle_Type_ID)
		If pVehicle_Type_Descr <> "" Then objSqlCommand.Parameters.AddWithValue("@pVehicle_Type_Descr", pVehicle_Type_Descr.Replace("*", "%") & "%")
		Try
		oData = objSqlCommand.ExecuteReader()
		objArrayList = New Vehicle_TypeCollection()
		Do While oData.Read()
			oVehicle_Type = New Vehicle_Type()
			oVehicle_Type.Vehicle_Type_ID = Convert.ToInt32(oData("Vehicle_Type_ID"))
			oVehicle_Type.Vehicle_Type_Descr = "" & oData("Vehicle_Type_Descr")
			objArrayList.Add(oVehicle_Type)
		Loop

		Finally
			If oData IsNot Nothing Then oData.Close()
			objSqlCommand.Dispose()
			objConnection.Close()
			objConnection.Dispose()
		End Try
		Return objArrayList
	End Function


	''' <summary>
	''' Follows the same pattern as LoadVehicle_TypeFromDb: it reads one row by ID through a Decimal
	''' parameter and returns an unfilled object when nothing matches.
	''' </summary>
	Public Shared Function LoadFuel_TypeFromDb(ByVal Fuel_Type_ID As Long) As Fuel_Type
		Dim objConnection As SqlConnection = GetNewConnection()
		Dim oData As SqlDataReader
		Dim oFuel_Type As New Fuel_Type()
		Dim objSqlCommand As SqlCommand
		objSqlCommand = New SqlCommand("SELECT " & Fuel_Type.SQL_Script & " WHERE  Fuel_Type_ID=@Fuel_Type_ID", objConnection)
		Dim vParam2 As New SqlParameter("@Fuel_Type_ID", System.Data.SqlDbType.Decimal)
		vParam2.Value = Fuel_Type_ID
		objSqlCommand.Parameters.Add(vParam2)
		Try
		oData = objSqlCommand.ExecuteReader()
		If oData.Read() Then
			oFuel_Type.Fuel_Type_ID = Convert.ToInt32(oData("Fuel_Type_ID"))
			oFuel_Type.Fuel_Type_Descr = "" & oData("Fuel_Type_Descr")
		End If

		Finally
			If oData IsNot Nothing Then oData.Close()
			objSqlCommand.Dispose()
			objConnection.Close()
			objConnection.Dispose()
		End Try
		Return oFuel_Type
	End Function


	''' <summary>
	''' Returns the unfiltered fuel-type list ordered by description. An iCount of -1 returns all
	''' rows, and any other value is applied as TOP.
	''' </summary>
	Public Shared Function LoadAllFuel_TypeFromDb(ByVal iCount As Integer) As Fuel_TypeCollection
		Dim objConnection As SqlConnection = GetNewConnection()
		Dim oData As SqlDataReader
		Dim oFuel_Type As Fuel_Type
		Dim sTopSQL As String = ""
		Dim objArrayList As Fuel_TypeCollection
		Dim objSqlCommand As SqlCommand
		If iCount <> -1 Then sTopSQL = " TOP " & iCount & " "
		objSqlCommand = New SqlCommand("SELECT " & sTopSQL & " " & Fuel_Type.SQL_Script & " ORDER BY Fuel_Type_Descr", objConnection)
		Try
		oData = objSqlCommand.ExecuteReader()
		objArrayList = New Fuel_TypeCollection()
		Do While oData.Read()
			oFuel_Type = New Fuel_Type()
			oFuel_Type.Fuel_Type_ID = Convert.ToInt32(oData("Fuel_Type_ID"))
			oFuel_Type.Fuel_Type_Descr = "" & oData("Fuel_Type_Descr")
			objArrayList.Add(oFuel_Type)
		Loop

		Finally
			If oData IsNot Nothing Then oData.Close()
			objSqlCommand.Dispose()
			objConnection.Close()
			objConnection.Dispose()
		End Try
		Return objArrayList
	End Function


	Public Shared Function LoadAllFuel_TypeFromDb(ByVal pFuel_Type_ID As String, ByVal pFuel_Type_Descr As String, ByVal iCount As Integer) As Fuel_TypeCollection
		Dim objConnection As SqlConnection = GetNewConnection()
		Dim oData As SqlDataReader
		Dim oFuel_Type As Fuel_Type
		Dim sSql As String
		Dim sTopSQL As String = ""
		Dim objArrayList As Fuel_TypeCollection
		Dim objSqlCommand As SqlCommand
		If iCount <> -1 Then sTopSQL = " TOP " & iCount & " "
		sSql = "WHERE 1=1"

		If pFuel_Type_ID <> "" Then sSql = sSql & " AND Fuel_Type_ID=@pFuel_Type_ID"
		If pFuel_Type_Descr <> "" Then sSql = sSql & " AND Fuel_Type_Descr LIKE @pFuel_Type_Descr"

		objSqlCommand = New SqlCommand("SELECT " & sTopSQL & " " & Fuel_Type.SQL_Script & " " & sSql & " ORDER BY Fuel_Type_Descr", objConnection)
		If pFuel_Type_ID <> "" Then objSqlCommand.Parameters.AddWithValue("@pFuel_Type_ID", pFuel_Type_ID)
		If pFuel_Type_Descr <> "" Then objSqlCommand.Parameters.AddWithValue("@pFuel_Type_Descr", pFuel_Type_Descr.Replace("*", "%") & "%")
		Try
		oData = objSqlCommand.ExecuteReader()
		objArrayList = New Fuel_TypeCollection()
		Do While oData.Read()
			oFuel_Type = New Fuel_Type()
			oFuel_Type.Fuel_Type_ID = Convert.ToInt32(oData("Fuel_Type_ID"))
			oFuel_Type.Fuel_Type_Descr = "" & oData("Fuel_Type_Descr")
			objArrayList.Add(oFuel_Type)
		Loop

		Finally
			If oData IsNot Nothing Then oData.Close()
			objSqlCommand.Dispose()
			objConnection.Close()
			objConnection.Dispose()
		End Try
		Return objArrayList
	End Function


	''' <summary>
	''' Loads one repair by ID and returns an unfilled Repair when nothing matches. The filter names
	''' r.Repair_ID, so it relies on Repair.SQL_Script giving the repair table the alias r.
	''' </summary>
	Public Shared Function LoadRepairFromDb(ByVal Repair_ID As Long) As Repair
		Dim objConnection As SqlConnection = GetNewConnection()
		Dim oData As SqlDataReader
		Dim oRepair As New Repair()
		Dim objSqlCommand As SqlCommand
		objSqlCommand = New SqlCommand("SELECT " & Repair.SQL_Script & " WHERE r.Repair_ID=@Repair_ID", objConnection)
		Dim vParam2 As New SqlParameter("@Repair_ID", System.Data.SqlDbType.Decimal)
		vParam2.Value = Repair_ID
		objSqlCommand.Parameters.Add(vParam2)
		Try
		oData = objSqlCommand.ExecuteReader()
		If oData.Read() Then
			oRepair.Repair_ID = Convert.ToInt32(oData("Repair_ID"))
			' Each numeric or date column is checked for DBNull before conversion, because
			' Convert.ToInt32, ToDateTime and ToSingle throw on DBNull. A null sets the property
			' to Nothing, which becomes the type's default value if the property type is not
			' nullable.
			If oData("Vehicle_ID") Is DBNull.Value Then oRepair.Vehicle_ID = Nothing Else oRepair.Vehicle_ID = Convert.ToInt32(oData("Vehicle_ID"))
			oRepair.Vehicle_Descr = "" & oData("Vehicle_Descr")
			oRepair.Vehicle_PlateNo = "" & oData("Vehicle_PlateNo")
			If oData("Gar_ID") Is DBNull.Value Then oRepair.Gar_ID = Nothing Else oRepair.Gar_ID = Convert.ToInt32(oData("Gar_ID"))
			oRepair.Gar_Descr = "" & oData("Gar_Descr")
			If oData("Repair_Date") Is DBNull.Value Then oRepair.Repair_Date = Nothing Else oRepair.Repair_Date = Convert.ToDateTime(oData("Repair_Date"))
			oRepair.Repair_InvoiceNo = "" & oData("Repair_InvoiceNo")
			If oData("Repair_TorlafenOik_ID") Is DBNull.Value Then oRepair.Repair_TorlafenOik_ID = Nothing Else oRepair.Repair_TorlafenOik_ID = Convert.ToInt32(oData("Repair_TorlafenOik_ID"))
			oRepair.Repair_Comment = "" & oData("Repair_Comment")
			If oData("Amount_Parts") Is DBNull.Value Then oRepair.Amount_Parts = Nothing Else oRepair.Amount_Parts = Convert.ToSingle(oData("Amount_Parts"))
			If oData("Amount_Work") Is DBNull.Value Then oRepair.Amount_Work = Nothing Else oRepair.Amount_Work = Convert.ToSingle(oData("Amount_Work"))
			' Repair_Km is read through the same "" concatenation as the text columns rather than
			' through a numeric conversion.
			oRepair.Repair_Km = "" & oData("Repair_Km")
			' Synolo is read as Single, like the two amounts. It comes from the query and is not
			' computed here from Amount_Parts and Amount_Work.
			If oData("Synolo") Is DBNull.Value Then oRepair.Synolo = Nothing Else oRepair.Synolo = Convert.ToSingle(oData("Synolo"))
			oRepair.R_AA = "" & oData("R_AA")
			oRepair.R_Group = "" & oData("R_Group")
			oRepair.R_KA = "" & oData("R_KA")
		End If

		Finally
			If oData IsNot Nothing Then oData.Close()
			objSqlCommand.Dispose()
			objConnection.Close()
			objConnection.Dispose()
		End Try
		Return oRepair
	End Function


	''' <summary>
	''' Returns repairs with no filter and no ORDER BY, so the row order is whatever the server
	''' returns. An iCount of -1 returns all rows.
	''' </summary>
	Public Shared Function LoadAllRepairFromDb(ByVal iCount As Integer) As RepairCollection
		Dim objConnection As SqlConnection = GetNewConnection()
		Dim oData As SqlDataReader
		Dim oRepair As Repair
		Dim sTopSQL As String = ""
		Dim objArrayList As RepairCollection
		Dim objSqlCommand As SqlCommand
		If iCount <> -1 Then sTopSQL = " TOP " & iCount & " "
		' Nothing follows SQL_Script here, so the statement is exactly SELECT, the optional TOP
		' clause and the script.
		objSqlCommand = New SqlCommand("SELECT " & sTopSQL & " " & Repair.SQL_Script, objConnection)
		Try
		oData = objSqlCommand.ExecuteReader()
		objArrayList = New RepairCollection()
		Do While oData.Read()
			oRepair = New Repair()
			oRepair.Repair_ID = Convert.ToInt32(oData("Repair_ID"))
			If oData("Vehicle_ID") Is DBNull.Value Then oRepair.Vehicle_ID = Nothing Else oRepair.Vehicle_ID = Convert.ToInt32(oData("Vehicle_ID"))
			oRepair.Vehicle_Descr = "" & oData("Vehicle_Descr")
			oRepair.Vehicle_PlateNo = "" & oData("Vehicle_PlateNo")
			If oData("Gar_ID") Is DBNull.Value Then oRepair.Gar_ID = Nothing Else oRepair.Gar_ID = Convert.ToInt32(oData("Gar_ID"))
			oRepair.Gar_Descr = "" & oData("Gar_Descr")
			If oData("Repair_Date") Is DBNull.Value Then oRepair.Repair_Date = Nothing Else oRepair.Repair_Date = Convert.ToDateTime(oData("Repair_Date"))
			oRepair.Repair_InvoiceNo = "" & oData("Repair_InvoiceNo")
			If oData("Repair_TorlafenOik_ID") Is DBNull.Value Then oRepair.Repair_TorlafenOik_ID = Nothing Else oRepair.Repair_TorlafenOik_ID = Convert.ToInt32(oData("Repair_TorlafenOik_ID"))
			oRepair.Repair_Comment = "" & oData("Repair_Comment")
			If oData("Amount_Parts") Is DBNull.Value Then oRepair.Amount_Parts = Nothing Else oRepair.Amount_Parts = Convert.ToSingle(oData("Amount_Parts"))
			If oData("Amount_Work") Is DBNull.Value Then oRepair.Amount_Work = Nothing Else oRepair.Amount_Work = Convert.ToSingle(oData("Amount_Work"))
			oRepair.Repair_Km = "" & oData("Repair_Km")
			oRepair.R_AA = "" & oData("R_AA")
			If oData("Synolo") Is DBNull.Value Then oRepair.Synolo = Nothing Else oRepair.Synolo = Convert.ToSingle(oData("Synolo"))
			oRepair.R_Group = "" & oData("R_Group")
			oRepair.R_KA = "" & oData("R_KA")
			objArrayList.Add(oRepair)
		Loop

		Finally
			If oData IsNot Nothing Then oData.Close()
			objSqlCommand.Dispose()
			objConnection.Close()
			objConnection.Dispose()
		End Try
		Return objArrayList
	End Function


	Public Shared Function LoadAllRepairFromDb(ByVal pRepair_ID As String, ByVal pVehicle_PlateNo As String, ByVal pVehicle_ID As String, ByVal pFromRepair_Date As String, ByVal pToRepair_Date As String, ByVal pGar_ID As String, ByVal pR_AA As String, ByVal iCount As Integer) As RepairCollection
		Dim objConnection As SqlConnection = GetNewConnection()
		Dim oData As SqlDataReader
		Dim oRepair As Repair
		Dim sSql As String
		Dim sTopSQL As String = ""
		Dim objArrayList As RepairCollection
		Dim objSqlCommand As SqlCommand
		If iCount <> -1 Then sTopSQL = " TOP " & iCount & " "
		sSql = "WHERE 1=1"

		If pRepair_ID <> "" Then sSql = sSql & " AND r.Repair_ID=@pRepair_ID"
		If pGar_ID <> "" Then sSql = sSql & " AND r.Gar_ID=@pGar_ID"
		If pR_AA <> "" Then sSql = sSql & " AND r.R_AA=@pR_AA"
		If pVehicle_ID <> "" Then sSql = sSql & " AND r.Vehicle_ID=@pVehicle_ID"
		' The plate-number condition goes through the v alias, while all other conditions use r.
		' Its parameter below gets the same * to % prefix pattern.
		If pVehicle_PlateNo <> "" Then sSql = sSql & " AND v.Vehicle_PlateNo LIKE @pVehicle_PlateNo"
		If pFromRepair_Date <> "" Then
			Try
				' The date bounds are parsed with Convert.ToDateTime under the current culture,
				' then written into the SQL as a 'yyyy-MM-dd' literal instead of a parameter. Text
				' that does not parse is caught and rethrown, so the query does not run
				' without it.
				sSql = sSql & " AND r.Repair_Date>='" & Convert.ToDateTime(pFromRepair_Date).ToString("yyyy-MM-dd") & "'"
			Catch ex As Exception
				' The Finally block further down has not been entered yet, so the connection is
				' disposed here before the parse error is rethrown. Throw keeps the original
				' exception and its stack trace.
				objConnection.Dispose()
				Throw
			End Try
		End If
		If pToRepair_Date <> "" Then
			Try
				' The upper bound is written the same way and is inclusive. Only the date part of
				' the parsed value reaches the query, so any time of day in the input is dropped.
				sSql = sSql & " AND r.Repair_Date<='" & Convert.ToDateTime(pToRepair_Date).ToString("yyyy-MM-dd") & "'"
			Catch ex As Exception
				objConnection.Dispose()
				Throw
			End Try
		End If

		' The conditions for adding parameters below mirror those that built the SQL above. The
		' date bounds need no parameter because they are already part of the SQL text.
		objSqlCommand = New SqlCommand("SELECT " & sTopSQL & " " & Repair.SQL_Script & " " & sSql, objConnection)
		If pRepair_ID <> "" Then objSqlCommand.Parameters.AddWithValue("@pRepair_ID", pRepair_ID)
		If pGar_ID <> "" Then objSqlCommand.Parameters.AddWithValue("@pGar_ID", pGar_ID)
		If pR_AA <> "" Then objSqlCommand.Parameters.AddWithValue("@pR_AA", pR_AA)
		If pVehicle_ID <> "" Then objSqlCommand.Parameters.AddWithValue("@pVehicle_ID", pVehicle_ID)
		' For example, a plate search of 'AB*12' becomes 'AB%12%', which matches plates that start
		' with AB and contain 12 later.
		If pVehicle_PlateNo <> "" Then objSqlCommand.Parameters.AddWithValue("@pVehicle_PlateNo", pVehicle_PlateNo.Replace("*", "%") & "%")
		Try
		oData = objSqlCommand.ExecuteReader()
		objArrayList = New RepairCollection()
		Do While oData.Read()
			oRepair = New Repair()
			oRepair.Repair_ID = Convert.ToInt32(oData("Repair_ID"))
			If oData("Vehicle_ID") Is DBNull.Value Then oRepair.Vehicle_ID = Nothing Else oRepair.Vehicle_ID = Convert.ToInt32(oData("Vehicle_ID"))
			oRepair.Vehicle_Descr = "" & oData("Vehicle_Descr")
			oRepair.Vehicle_PlateNo = "" & oData("Vehicle_PlateNo")
			If oData("Gar_ID") Is DBNull.Value Then oRepair.Gar_ID = Nothing Else oRepair.Gar_ID = Convert.ToInt32(oData("Gar_ID"))
			oRepair.Gar_Descr = "" & oData("Gar_Descr")
			If oData("Repair_Date") Is DBNull.Value Then oRepair.Repair_Date = Nothing Else oRepair.Repair_Date = Convert.ToDateTime(oData("Repair_Date"))
			oRepair.Repair_InvoiceNo = "" & oData("Repair_InvoiceNo")
			If oData("Repair_TorlafenOik_ID") Is DBNull.Value Then oRepair.Repair_TorlafenOik_ID = Nothing Else oRepair.Repair_TorlafenOik_ID = Convert.ToInt32(oData("Repair_TorlafenOik_ID"))
			oRepair.Repair_Comment = "" & oData("Repair_Comment")
			If oData("Amount_Parts") Is DBNull.Value Then oRepair.Amount_Parts = Nothing Else oRepair.Amount_Parts = Convert.ToSingle(oData("Amount_Parts"))
			If oData("Amount_Work") Is DBNull.Value Then oRepair.Amount_Work = Nothing Else oRepair.Amount_Work = Convert.ToSingle(oData("Amount_Work"))
			oRepair.Repair_Km = "" & oData("Repair_Km")
			' R_AA is read before Synolo here, the reverse of the single-row loader. The order of
			' these reads does not matter because each column is fetched by name.
			oRepair.R_AA = "" & oData("R_AA")
			If oData("Synolo") Is DBNull.Value Then oRepair.Synolo = Nothing Else oRepair.Synolo = Convert.ToSingle(oData("Synolo"))
			oRepair.R_Group = "" & oData("R_Group")
			oRepair.R_KA = "" & oData("R_KA")
			objArrayList.Add(oRepair)
		Loop

		Finally
			If oData IsNot Nothing Then oData.Close()
			objSqlCommand.Dispose()
			objConnection.Close()
			objConnection.Dispose()
		End Try
		Return objArrayList
	End Function

#End Region

End Class
