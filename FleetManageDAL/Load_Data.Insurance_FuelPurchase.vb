' Loads insurance records and fuel purchase records from SQL Server into objects, either one
' record by id or many into a collection. Each function gets its own connection from
' GetNewConnection and builds a SELECT from the entity's shared SQL_Script, adding a WHERE, TOP or
' ORDER BY clause where needed. It then reads rows with a SqlDataReader and copies every column
' into a property. Nullable columns become Nothing, and text columns become an empty string when
' DBNull. No code here calls Open, so every function relies on GetNewConnection returning an open
' connection. Each Finally block closes the reader, disposes the command, and closes and disposes
' the connection, so no connection outlives the call.
Imports Fleet_Manage.Objects

Partial Public Class Load_Data


    '    Insurance
    '------------------------
    Public Shared Function LoadInsuranceFromDb(ByVal Insurance_ID As Long) As Insurance
        ' A new Insurance is created up front and returned even when no row matches, so a missing
        ' id gives a default object rather than Nothing; callers have to check Insurance_ID to
        ' tell the two apart.
        Dim cmd As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection = GetNewConnection()
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim obj_CurrentRecord As New Insurance


        ' SQL_Script provides the column list and FROM clause, so only the WHERE condition is
        ' appended; the id travels as a parameter instead of being pasted into the text.
        cmd = New SqlClient.SqlCommand("SELECT " & Insurance.SQL_Script & " WHERE d.Insurance_ID=@Insurance_ID", cn)
        ' The parameter is declared Decimal, so the Long argument is sent to the server as a
        ' decimal value.
        Dim objParam As New SqlClient.SqlParameter("@Insurance_ID", SqlDbType.Decimal)
        objParam.Value = Insurance_ID
        cmd.Parameters.Add(objParam)

        Try
        ' The reader is opened inside Try so that the Finally block cleans up even when the query
        ' itself fails.
        dr = cmd.ExecuteReader()

        ' Only the first row is read; if several rows match, the rest are ignored.
        If dr.Read Then
            ' The id is converted to Int32, so a stored value outside that range makes
            ' Convert.ToInt32 throw even though the argument is a Long.
            obj_CurrentRecord.Insurance_ID = Convert.ToInt32(dr("Insurance_ID"))
            ' Assigning Nothing leaves the property at its type's default, which is Nothing for a
            ' nullable type and zero for a plain Integer, so DBNull and a stored zero may look the
            ' same to callers.
            If dr("Insur_Co_ID") Is DBNull.Value Then
                obj_CurrentRecord.Insur_Co_ID = Nothing
            Else
                obj_CurrentRecord.Insur_Co_ID = Convert.ToInt32(dr("Insur_Co_ID"))
            End If
            ' In VB, concatenating DBNull with "" yields an empty string, so text properties are
            ' never Nothing after this load.
            obj_CurrentRecord.Insur_Co_Descr = "" & dr("Insur_Co_Descr")
            If dr("Vehicle_ID") Is DBNull.Value Then
                obj_CurrentRecord.Vehicle_ID = Nothing
            Else
                obj_CurrentRecord.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))
            End If
            obj_CurrentRecord.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")
            obj_CurrentRecord.Vehicle_Descr = "" & dr("Vehicle_Descr")
            obj_CurrentRecord.Ins_ContractNo = "" & dr("Ins_ContractNo")
            If dr("Ins_FromDate") Is DBNull.Value Then
                obj_CurrentRecord.Ins_FromDate = Nothing
            Else
                obj_CurrentRecord.Ins_FromDate = Convert.ToDateTime(dr("Ins_FromDate"))
            End If
            If dr("Ins_ToDate") Is DBNull.Value Then
                obj_CurrentRecord.Ins_ToDate = Nothing
            Else
                obj_CurrentRecord.Ins_ToDate = Convert.ToDateTime(dr("Ins_ToDate"))
            End If
            obj_CurrentRecord.Ins_Type = "" & dr("Ins_Type")
            If dr("Ins_Price") Is DBNull.Value Then
                obj_CurrentRecord.Ins_Price = Nothing
            Else
                ' Price is read as Decimal, which keeps the stored precision exactly.
                obj_CurrentRecord.Ins_Price = Convert.ToDecimal(dr("Ins_Price"))
            End If
            If dr("Ins_BonusMalus") Is DBNull.Value Then
                obj_CurrentRecord.Ins_BonusMalus = Nothing
            Else
                obj_CurrentRecord.Ins_BonusMalus = Convert.ToInt32(dr("Ins_BonusMalus"))
            End If

        End If
        Finally
            ' The reader is closed before the connection; dr is still Nothing if ExecuteReader
            ' failed, hence the check.
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try
        ' On an empty result the object still holds only its constructor defaults.
        Return obj_CurrentRecord
    End Function

    ''' <summary>
    ''' iCount of -1 means no row limit. Any other value is put into a TOP clause: iCount = 50 gives
    ''' "SELECT  TOP 50  ..." and returns the 50 lowest ids, while iCount = 0 returns an empty
    ''' collection.
    ''' </summary>
    Public Shared Function LoadAllInsuranceFromDb(ByVal iCount As Integer) As InsuranceCollection
        Dim cmd As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection = GetNewConnection()
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim sCount As String = ""
        Dim obj_CurrentRecord As Insurance

        If iCount <> -1 Then
            sCount = " TOP " & iCount & " "
        End If

        ' Ordering by Insurance_ID makes TOP pick a stable set of rows and gives callers ascending
        ' ids.
        cmd = New SqlClient.SqlCommand("SELECT " & sCount & " " & Insurance.SQL_Script & " ORDER BY i.Insurance_ID", cn)

        Try
        dr = cmd.ExecuteReader()

        ' The collection is created before the loop, so a query with no rows returns an empty
        ' collection, not Nothing.
        Dim coll_Insurance As New InsuranceCollection

        Do While dr.Read()
            ' A fresh object per row keeps collection items independent; reusing one instance
            ' would leave every entry pointing at the last row.
            obj_CurrentRecord = New Insurance
            obj_CurrentRecord.Insurance_ID = Convert.ToInt32(dr("Insurance_ID"))
            If dr("Insur_Co_ID") Is DBNull.Value Then
                obj_CurrentRecord.Insur_Co_ID = Nothing
            Else
                obj_CurrentRecord.Insur_Co_ID = Convert.ToInt32(dr("Insur_Co_ID"))
            End If
            obj_CurrentRecord.Insur_Co_Descr = "" & dr("Insur_Co_Descr")
            If dr("Vehicle_ID") Is DBNull.Value Then
                obj_CurrentRecord.Vehicle_ID = Nothing
            Else
                obj_CurrentRecord.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))
            End If
            obj_CurrentRecord.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")
            obj_CurrentRecord.Vehicle_Descr = "" & dr("Vehicle_Descr")
            obj_CurrentRecord.Ins_ContractNo = "" & dr("Ins_ContractNo")
            If dr("Ins_FromDate") Is DBNull.Value Then
                obj_CurrentRecord.Ins_FromDate = Nothing
            Else
                obj_CurrentRecord.Ins_FromDate = Convert.ToDateTime(dr("Ins_FromDate"))
            End If
            If dr("Ins_ToDate") Is DBNull.Value Then
                obj_CurrentRecord.Ins_ToDate = Nothing
            Else
                obj_CurrentRecord.Ins_ToDate = Convert.ToDateTime(dr("Ins_ToDate"))
            End If
            obj_CurrentRecord.Ins_Type = "" & dr("Ins_Type")
            If dr("Ins_Price") Is DBNull.Value Then
                obj_CurrentRecord.Ins_Price = Nothing
            Else
                obj_CurrentRecord.Ins_Price = Convert.ToDecimal(dr("Ins_Price"))
            End If
            If dr("Ins_BonusMalus") Is DBNull.Value Then
                obj_CurrentRecord.Ins_BonusMalus = Nothing
            Else
                obj_CurrentRecord.Ins_BonusMalus = Convert.ToInt32(dr("Ins_BonusMalus"))
            End If
            ' Rows are added in reader order, so the collection keeps the ORDER BY sequence.
            coll_Insurance.Add(obj_CurrentRecord)
        Loop
        ' Returning from inside Try still runs the Finally block before the caller receives the
        ' collection; the objects are fully populated, so the closed reader does not affect them.
        Return coll_Insurance
        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Search overload in which every filter argument is optional: an empty string skips that
    ''' filter, and all non-empty filters are combined with AND. The iCount rule matches the
    ''' overload above.
    ''' </summary>
    Public Shared Function LoadAllInsuranceFromDb(ByVal pInsurance_ID As String, ByVal pVehicle_PlateNo As String, _
      ByVal pIns_ContractNo As String, pInsur_Co_ID As String, pVehicle_ID As String, pFrom_ToDate As String, pTo_ToDate As String, ByVal iCount As Integer) As InsuranceCollection
        Dim cmd As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection = GetNewConnection()
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim sCount As String = ""
        Dim obj_CurrentRecord As Insurance
        Dim lstParams As New List(Of SqlClient.SqlParameter)

        If iCount <> -1 Then
            sCount = " TOP " & iCount & " "
        End If

        ' Starting with the always-true "1=1" lets every optional condition begin with " AND"
        ' whichever ones are present; with all filters blank, every row matches.
        Dim sWHERE As String = "WHERE 1=1"
        If pInsurance_ID <> "" Then
            sWHERE = sWHERE & " AND i.Insurance_ID=@pInsurance_ID"
            ' A parameter built from a String value is sent as text, and the server converts it to
            ' the column's type, so a non-numeric id fails at execution time.
            lstParams.Add(New SqlClient.SqlParameter("@pInsurance_ID", pInsurance_ID))
        End If
        If pIns_ContractNo <> "" Then
            sWHERE = sWHERE & " AND i.Ins_ContractNo LIKE @pIns_ContractNo"
            ' The contract number becomes a prefix pattern: each "*" turns into the SQL wildcard
            ' "%" and one "%" is appended, so "AB*7" becomes "AB%7%" and matches "AB-17", "ABX7Z"
            ' and so on.
            lstParams.Add(New SqlClient.SqlParameter("@pIns_ContractNo", pIns_ContractNo.Replace("*", "%") & "%"))
        End If
        If pInsur_Co_ID <> "" Then
            sWHERE = sWHERE & " AND i.Insur_Co_ID=@pInsur_Co_ID"
            lstParams.Add(New SqlClient.SqlParameter("@pInsur_Co_ID", pInsur_Co_ID))
        End If
        If pVehicle_ID <> "" Then
            ' Vehicle filtering is on the insurance table's own Vehicle_ID, while the plate filter
            ' below goes through the joined vehicle alias v.
            sWHERE = sWHERE & " AND i.Vehicle_ID=@pVehicle_ID"
            lstParams.Add(New SqlClient.SqlParameter("@pVehicle_ID", pVehicle_ID))
        End If
        If pVehicle_PlateNo <> "" Then
            sWHERE = sWHERE & " AND v.Vehicle_PlateNo LIKE @pVehicle_PlateNo"
            ' Same pattern rule as the contract number: "*" becomes "%" and a trailing "%" makes
            ' it a prefix match on the plate.
            lstParams.Add(New SqlClient.SqlParameter("@pVehicle_PlateNo", pVehicle_PlateNo.Replace("*", "%") & "%"))
        End If
        ' Both date arguments bound Ins_ToDate, not Ins_FromDate, forming an inclusive range on
        ' the end date of the insurance; either bound may be given alone.
        If pFrom_ToDate <> "" Then
            Try
                ' A date that Convert.ToDateTime cannot parse under the current culture is
                ' passed on to the caller by the Catch, so the query does not run without this
                ' bound.
                sWHERE = sWHERE & " AND i.Ins_ToDate>='" & Convert.ToDateTime(pFrom_ToDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                ' At this point the outer Try has not started and cmd is still Nothing, so the
                ' connection is disposed here explicitly before rethrowing; without this, a bad
                ' date would leave the connection open.
                cn.Dispose()
                Throw
            End Try
        End If
        If pTo_ToDate <> "" Then
            Try
                ' Same as the lower bound: an unparseable date raises an error. The
                ' value is cut to yyyy-MM-dd, so any time part the caller passes is ignored.
                sWHERE = sWHERE & " AND i.Ins_ToDate<='" & Convert.ToDateTime(pTo_ToDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                ' Same cleanup as for the lower bound, for the same reason.
                cn.Dispose()
                Throw
            End Try
        End If

        ' The clauses are assembled in SQL order: TOP, the entity script, the built WHERE, then
        ' ORDER BY. The spaces between the pieces keep the keywords apart.
        cmd = New SqlClient.SqlCommand("SELECT " & sCount & " " & Insurance.SQL_Script & " " & sWHERE & " ORDER BY i.Insurance_ID", cn)
        ' Only the parameters for conditions actually added are attached, so each placeholder in
        ' sWHERE has exactly one matching parameter.
        cmd.Parameters.AddRange(lstParams.ToArray())

        Try
        dr = cmd.ExecuteReader()

        ' As in the unfiltered overload, no match yields an empty collection.
        Dim coll_Insurance As New InsuranceCollection

        Do While dr.Read()
            obj_CurrentRecord = New Insurance
            obj_CurrentRecord.Insurance_ID = Convert.ToInt32(dr("Insurance_ID"))
            If dr("Insur_Co_ID") Is DBNull.Value Then
                obj_CurrentRecord.Insur_Co_ID = Nothing
            Else
                obj_CurrentRecord.Insur_Co_ID = Convert.ToInt32(dr("Insur_Co_ID"))
            End If
            obj_CurrentRecord.Insur_Co_Descr = "" & dr("Insur_Co_Descr")
            If dr("Vehicle_ID") Is DBNull.Value Then
                obj_CurrentRecord.Vehicle_ID = Nothing
            Else
                obj_CurrentRecord.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))
            End If
            obj_CurrentRecord.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")
            obj_CurrentRecord.Vehicle_Descr = "" & dr("Vehicle_Descr")
            obj_CurrentRecord.Ins_ContractNo = "" & dr("Ins_ContractNo")
            If dr("Ins_FromDate") Is DBNull.Value Then
                obj_CurrentRecord.Ins_FromDate = Nothing
            Else
                obj_CurrentRecord.Ins_FromDate = Convert.ToDateTime(dr("Ins_FromDate"))
            End If
            If dr("Ins_ToDate") Is DBNull.Value Then
                obj_CurrentRecord.Ins_ToDate = Nothing
            Else
                obj_CurrentRecord.Ins_ToDate = Convert.ToDateTime(dr("Ins_ToDate"))
            End If
            obj_CurrentRecord.Ins_Type = "" & dr("Ins_Type")
            If dr("Ins_Price") Is DBNull.Value Then
                obj_CurrentRecord.Ins_Price = Nothing
            Else
                obj_CurrentRecord.Ins_Price = Convert.ToDecimal(dr("Ins_Price"))
            End If
            If dr("Ins_BonusMalus") Is DBNull.Value Then
                obj_CurrentRecord.Ins_BonusMalus = Nothing
            Else
                obj_CurrentRecord.Ins_BonusMalus = Convert.ToInt32(dr("Ins_BonusMalus"))
            End If
            coll_Insurance.Add(obj_CurrentRecord)
        Loop
        ' The returned collection is complete before Finally closes the reader and connection.
        Return coll_Insurance
        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try
    End Function

    '    Fuel_Purchase
    '------------------------
    Public Shared Function LoadFuel_PurchaseFromDb(ByVal F_Purchase_ID As Long) As Fuel_Purchase
        ' Follows the same single-record pattern as LoadInsuranceFromDb. If no row matches, a
        ' default Fuel_Purchase is returned instead of Nothing.
        Dim cmd As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection = GetNewConnection()
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim obj_CurrentRecord As New Fuel_Purchase


        ' The WHERE uses the fp alias that Fuel_Purchase.SQL_Script must define for this query to
        ' run.
        cmd = New SqlClient.SqlCommand("SELECT " & Fuel_Purchase.SQL_Script & " WHERE fp.F_Purchase_ID=@F_Purchase_ID", cn)
        ' The Long id is again sent as a Decimal parameter.
        Dim objParam As New SqlClient.SqlParameter("@F_Purchase_ID", SqlDbType.Decimal)
        objParam.Value = F_Purchase_ID
        cmd.Parameters.Add(objParam)

        Try
        dr = cmd.ExecuteReader()

        ' Only the first matching row is copied into the object.
        If dr.Read Then
            obj_CurrentRecord.F_Purchase_ID = Convert.ToInt32(dr("F_Purchase_ID"))
            If dr("Vehicle_ID") Is DBNull.Value Then
                obj_CurrentRecord.Vehicle_ID = Nothing
            Else
                obj_CurrentRecord.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))
            End If
            obj_CurrentRecord.Vehicle_Descr = "" & dr("Vehicle_Descr")
            obj_CurrentRecord.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")
            If dr("Fuel_Type_ID") Is DBNull.Value Then
                obj_CurrentRecord.Fuel_Type_ID = Nothing
            Else
                obj_CurrentRecord.Fuel_Type_ID = Convert.ToInt32(dr("Fuel_Type_ID"))
            End If
            obj_CurrentRecord.Fuel_Type_Descr = "" & dr("Fuel_Type_Descr")
            If dr("GazSt_ID") Is DBNull.Value Then
                obj_CurrentRecord.GazSt_ID = Nothing
            Else
                obj_CurrentRecord.GazSt_ID = Convert.ToInt32(dr("GazSt_ID"))
            End If
            obj_CurrentRecord.GazSt_Descr = "" & dr("GazSt_Descr")
            If dr("F_Purchase_Date") Is DBNull.Value Then
                obj_CurrentRecord.F_Purchase_Date = Nothing
            Else
                obj_CurrentRecord.F_Purchase_Date = Convert.ToDateTime(dr("F_Purchase_Date"))
            End If
            obj_CurrentRecord.F_Purchase_InvoiceNo = "" & dr("F_Purchase_InvoiceNo")
            If dr("F_Purchase_price_lt") Is DBNull.Value Then
                obj_CurrentRecord.F_Purchase_price_lt = Nothing
            Else
                ' Several amounts are read with Convert.ToSingle; Single holds about seven
                ' significant digits, so larger or finer stored values are rounded on load.
                obj_CurrentRecord.F_Purchase_price_lt = Convert.ToSingle(dr("F_Purchase_price_lt"))
            End If
            If dr("F_Purchase_volume") Is DBNull.Value Then
                obj_CurrentRecord.F_Purchase_volume = Nothing
            Else
                obj_CurrentRecord.F_Purchase_volume = Convert.ToSingle(dr("F_Purchase_volume"))
            End If
            If dr("F_Purchase_Price_misc") Is DBNull.Value Then
                obj_CurrentRecord.F_Purchase_Price_misc = Nothing
            Else
                obj_CurrentRecord.F_Purchase_Price_misc = Convert.ToSingle(dr("F_Purchase_Price_misc"))
            End If
            If dr("F_Purchase_TorlafenOik_ID") Is DBNull.Value Then
                obj_CurrentRecord.F_Purchase_TorlafenOik_ID = Nothing
            Else
                obj_CurrentRecord.F_Purchase_TorlafenOik_ID = Convert.ToInt32(dr("F_Purchase_TorlafenOik_ID"))
            End If
            obj_CurrentRecord.F_Purchase_Text = "" & dr("F_Purchase_Text")
            ' F_Purchase_Km is taken through string concatenation, so whatever the column holds
            ' arrives as its text form, and DBNull arrives as an empty string.
            obj_CurrentRecord.F_Purchase_Km = "" & dr("F_Purchase_Km")
            obj_CurrentRecord.F_AA = "" & dr("F_AA")
            If dr("F_Approv_Price") Is DBNull.Value Then
                obj_CurrentRecord.F_Approv_Price = Nothing
            Else
                obj_CurrentRecord.F_Approv_Price = Convert.ToSingle(dr("F_Approv_Price"))
            End If
            If dr("Driver_ID") Is DBNull.Value Then
                obj_CurrentRecord.Driver_ID = Nothing
            Else
                obj_CurrentRecord.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            End If
            obj_CurrentRecord.Dr_FName = "" & dr("Dr_FName")
            obj_CurrentRecord.Dr_LName = "" & dr("Dr_LName")
            ' Synolo is read as Decimal, unlike the Single amounts above, so it keeps the stored
            ' precision.
            If dr("Synolo") Is DBNull.Value Then
                obj_CurrentRecord.Synolo = Nothing
            Else
                obj_CurrentRecord.Synolo = Convert.ToDecimal(dr("Synolo"))
            End If
            ' The last column copied; the order of these reads does not matter because the reader
            ' is accessed by column name.
            obj_CurrentRecord.F_KA = "" & dr("F_KA")

        End If
        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try
        ' Reached after Finally has closed the connection; the object does not depend on the
        ' reader.
        Return obj_CurrentRecord
    End Function

    ''' <summary>
    ''' Same TOP rule as the insurance list: -1 means no limit. No ORDER BY is added, so with a
    ''' limit, which rows come back is up to the server.
    ''' </summary>
    Public Shared Function LoadAllFuel_PurchaseFromDb(ByVal iCount As Integer) As Fuel_PurchaseCollection
        Dim cmd As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection = GetNewConnection()
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim sCount As String = ""
        Dim obj_CurrentRecord As Fuel_Purchase

        If iCount <> -1 Then
            sCount = " TOP " & iCount & " "
        End If

        ' No WHERE is added, so the result is every row the script selects, limited only by TOP.
        cmd = New SqlClient.SqlCommand("SELECT " & sCount & " " & Fuel_Purchase.SQL_Script, cn)

        Try
        dr = cmd.ExecuteReader()

        ' An empty result gives an empty collection.
        Dim coll_Fuel_Purchase As New Fuel_PurchaseCollection

        Do While dr.Read()
            ' A new object per row keeps collection entries separate.
            obj_CurrentRecord = New Fuel_Purchase
            obj_CurrentRecord.F_Purchase_ID = Convert.ToInt32(dr("F_Purchase_ID"))
            If dr("Vehicle_ID") Is DBNull.Value Then
                obj_CurrentRecord.Vehicle_ID = Nothing
            Else
                obj_CurrentRecord.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))
            End If
            obj_CurrentRecord.Vehicle_Descr = "" & dr("Vehicle_Descr")
            obj_CurrentRecord.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")
            If dr("Fuel_Type_ID") Is DBNull.Value Then
                obj_CurrentRecord.Fuel_Type_ID = Nothing
            Else
                obj_CurrentRecord.Fuel_Type_ID = Convert.ToInt32(dr("Fuel_Type_ID"))
            End If
            obj_CurrentRecord.Fuel_Type_Descr = "" & dr("Fuel_Type_Descr")
            If dr("GazSt_ID") Is DBNull.Value Then
                obj_CurrentRecord.GazSt_ID = Nothing
            Else
                obj_CurrentRecord.GazSt_ID = Convert.ToInt32(dr("GazSt_ID"))
            End If
            obj_CurrentRecord.GazSt_Descr = "" & dr("GazSt_Descr")
            If dr("F_Purchase_Date") Is DBNull.Value Then
                obj_CurrentRecord.F_Purchase_Date = Nothing
            Else
                obj_CurrentRecord.F_Purchase_Date = Convert.ToDateTime(dr("F_Purchase_Date"))
            End If
            obj_CurrentRecord.F_Purchase_InvoiceNo = "" & dr("F_Purchase_InvoiceNo")
            If dr("F_Purchase_price_lt") Is DBNull.Value Then
                obj_CurrentRecord.F_Purchase_price_lt = Nothing
            Else
                obj_CurrentRecord.F_Purchase_price_lt = Convert.ToSingle(dr("F_Purchase_price_lt"))
            End If
            If dr("F_Purchase_volume") Is DBNull.Value Then
                obj_CurrentRecord.F_Purchase_volume = Nothing
            Else
                obj_CurrentRecord.F_Purchase_volume = Convert.ToSingle(dr("F_Purchase_volume"))
            End If
            If dr("F_Purchase_Price_misc") Is DBNull.Value Then
                obj_CurrentRecord.F_Purchase_Price_misc = Nothing
            Else
                obj_CurrentRecord.F_Purchase_Price_misc = Convert.ToSingle(dr("F_Purchase_Price_misc"))
            End If
            If dr("F_Purchase_TorlafenOik_ID") Is DBNull.Value Then
                obj_CurrentRecord.F_Purchase_TorlafenOik_ID = Nothing
            Else
                obj_CurrentRecord.F_Purchase_TorlafenOik_ID = Convert.ToInt32(dr("F_Purchase_TorlafenOik_ID"))
            End If
            obj_CurrentRecord.F_Purchase_Text = "" & dr("F_Purchase_Text")
            obj_CurrentRecord.F_Purchase_Km = "" & dr("F_Purchase_Km")
            obj_CurrentRecord.F_AA = "" & dr("F_AA")
            If dr("F_Approv_Price") Is DBNull.Value Then
                obj_CurrentRecord.F_Approv_Price = Nothing
            Else
                obj_CurrentRecord.F_Approv_Price = Convert.ToSingle(dr("F_Approv_Price"))
            End If
            If dr("Driver_ID") Is DBNull.Value Then
                obj_CurrentRecord.Driver_ID = Nothing
            Else
                obj_CurrentRecord.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            End If
            obj_CurrentRecord.Dr_FName = "" & dr("Dr_FName")
            obj_CurrentRecord.Dr_LName = "" & dr("Dr_LName")
            If dr("Synolo") Is DBNull.Value Then
                obj_CurrentRecord.Synolo = Nothing
            Else
                obj_CurrentRecord.Synolo = Convert.ToDecimal(dr("Synolo"))
            End If
            obj_CurrentRecord.F_KA = "" & dr("F_KA")

            ' Each populated object is added in the order the reader returns rows.
            coll_Fuel_Purchase.Add(obj_CurrentRecord)
        Loop
        ' Returning inside Try still runs the cleanup in Finally.
        Return coll_Fuel_Purchase
        Finally
            ' Cleanup order matches the other loaders: reader, command, then connection closed and
            ' disposed.
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try
    End Function

End Class
