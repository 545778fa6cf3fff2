' Reads fuel purchases, Kteo records and works from SQL Server into entity objects and typed
' collections, all as shared methods of the partial Load_Data class. Each method gets a fresh
' connection from GetNewConnection and builds a SELECT from the entity's SQL_Script, adding an
' optional TOP, a WHERE clause and an ORDER BY where it uses them, then maps each returned row
' field by field. The search overloads treat an empty string argument as no filter and send text
' filters as SqlParameters. Only reformatted dates are written straight into the SQL text. Reader,
' command and connection are released in a Finally block, so a failed query still gives back its
' connection before the exception reaches the caller.
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Load_Data

    ''' <summary>
    ''' Searches fuel purchases with any mix of optional filters and returns a
    ''' Fuel_PurchaseCollection, which is empty when nothing matches. Each non-empty argument adds
    ''' one AND condition, and an empty string skips that filter. In VB a Nothing string compares
    ''' equal to "", so Nothing also skips a filter. All empty strings with iCount -1 return every
    ''' row. The WHERE text uses the aliases fp and v, so Fuel_Purchase.SQL_Script must supply a
    ''' FROM clause that defines both.
    ''' </summary>
    Public Shared Function LoadAllFuel_PurchaseFromDb(ByVal pF_Purchase_ID As String, _
                                               ByVal pVehicle_PlateNo As String, _
                                               ByVal pVehicle_ID As String, _
                                               ByVal pFrom_Date As String, _
                                               ByVal pTo_Date As String, _
                                               ByVal pGazSt_ID As String, _
                                               ByVal pFuel_ID As String, _
                                               ByVal pInvoiceNo As String, _
                                               ByVal pF_AA As String, _
                                               ByVal iCount As Integer) As Fuel_PurchaseCollection
        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()


        Dim myCommand As SqlCommand
        ' Starts as Nothing so the Finally can tell whether ExecuteReader got far enough to create
        ' a reader.
        Dim myReader As SqlDataReader = Nothing
        Dim new_Fuel_Purchase As Fuel_Purchase
        Dim Fuel_PurchaseCollection As Fuel_PurchaseCollection
        Dim [sTop] As String = ""
        Dim sSQL As String
        Dim sqlParams As New List(Of SqlParameter)

        ' Only -1 turns the cap off. For example, iCount = 25 yields "SELECT  TOP 25  ..." and 0
        ' yields no rows. Any other negative number still produces a TOP clause, so callers should
        ' pass -1 or a value of zero or more.
        If (iCount <> -1) Then
            [sTop] = " TOP " & iCount & " "
        End If

        ' Starting from the always-true 1=1 lets every optional filter append itself with a
        ' leading AND, whether or not an earlier filter was added.
        sSQL = "WHERE 1=1"
        ' ID filters are sent as string parameters. SQL Server converts them to the column type
        ' when comparing, so the text must be convertible to that type or the query fails when it
        ' runs.
        If (pF_Purchase_ID <> "") Then
            sSQL = sSQL & " AND fp.F_Purchase_ID=@F_Purchase_ID"
            sqlParams.Add(New SqlParameter("@F_Purchase_ID", pF_Purchase_ID))
        End If
        If (pGazSt_ID <> "") Then
            sSQL = sSQL & " AND fp.GazSt_ID=@GazSt_ID"
            sqlParams.Add(New SqlParameter("@GazSt_ID", pGazSt_ID))
        End If
        If (pVehicle_ID <> "") Then
            sSQL = sSQL & " AND fp.Vehicle_ID=@Vehicle_ID"
            sqlParams.Add(New SqlParameter("@Vehicle_ID", pVehicle_ID))
        End If
        If (pF_AA <> "") Then
            sSQL = sSQL & " AND fp.F_AA=@F_AA"
            sqlParams.Add(New SqlParameter("@F_AA", pF_AA))
        End If
        ' Plate numbers match by prefix, with * as a user wildcard. "AB*12" becomes the pattern
        ' "AB%12%", which matches any plate that starts with AB and later contains 12. Characters
        ' LIKE already treats as special, such as _ and %, pass through unchanged.
        If (pVehicle_PlateNo <> "") Then
            sSQL = sSQL & " AND v.Vehicle_PlateNo LIKE @Vehicle_PlateNo"
            sqlParams.Add(New SqlParameter("@Vehicle_PlateNo", pVehicle_PlateNo.Replace("*", "%") & "%"))
        End If
        If (pFuel_ID <> "") Then
            sSQL = sSQL & " AND fp.Fuel_Type_ID=@Fuel_Type_ID"
            sqlParams.Add(New SqlParameter("@Fuel_Type_ID", pFuel_ID))
        End If
        ' Invoice numbers use the same prefix-and-* matching as the plate filter.
        If (pInvoiceNo <> "") Then
            sSQL = sSQL & " AND fp.F_Purchase_InvoiceNo LIKE @F_Purchase_InvoiceNo"
            sqlParams.Add(New SqlParameter("@F_Purchase_InvoiceNo", pInvoiceNo.Replace("*", "%") & "%"))
        End If
        ' Only the parsed date, formatted as yyyy-MM-dd, goes into the SQL text, so nothing the
        ' caller typed reaches it directly. Parsing follows the current culture. If parsing fails,
        ' the Catch passes the exception on to the caller and the query does not run.
        If (pFrom_Date <> "") Then
            Try
                sSQL = sSQL & " AND fp.F_Purchase_Date>='" & Convert.ToDateTime(pFrom_Date).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                ' The connection is disposed here because the Try/Finally that normally releases
                ' it has not been entered yet. The To date below follows the same pattern.
                myConnection.Dispose()
                Throw
            End Try
        End If
        ' Both bounds are inclusive and compare against midnight of the given day. If
        ' F_Purchase_Date holds a time of day, rows later on the To date fall outside the range.
        If (pTo_Date <> "") Then
            Try
                sSQL = sSQL & " AND fp.F_Purchase_Date<='" & Convert.ToDateTime(pTo_Date).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                myConnection.Dispose()
                Throw
            End Try
        End If
        ' Create the SQL Command 
        myCommand = New SqlCommand("SELECT " & [sTop] & " " & Fuel_Purchase.SQL_Script & " " & sSQL, myConnection)
        ' Parameters exist only for filters that were added, so every @name in sSQL has exactly
        ' one matching parameter.
        myCommand.Parameters.AddRange(sqlParams.ToArray())

        ' Execute the command
        Try
        ' ExecuteReader needs the connection from GetNewConnection to be open already, because
        ' nothing in this method opens it. The call sits inside the Try so that a failure still
        ' reaches the Finally.
        myReader = myCommand.ExecuteReader()

        ' Create instance of of Fuel_PurchaseCollection
        Fuel_PurchaseCollection = New Fuel_PurchaseCollection()

        ' iterate through the reader
        Do While myReader.Read
            ' create instance of a new Fuel_Purchase
            new_Fuel_Purchase = New Fuel_Purchase()

            ' F_Purchase_ID is read without a DBNull check, so the query must not return NULL in
            ' that column; Convert.ToInt32 throws on DBNull.
            new_Fuel_Purchase.F_Purchase_ID = Convert.ToInt32(myReader("F_Purchase_ID"))
            ' Nullable columns map DBNull to Nothing. If the property is a non-nullable value
            ' type, Nothing stores its default (0 for numbers, DateTime.MinValue for dates) rather
            ' than a distinct empty marker.
            If (DBNull.Value Is myReader("Vehicle_ID")) Then
                new_Fuel_Purchase.Vehicle_ID = Nothing
            Else
                new_Fuel_Purchase.Vehicle_ID = Convert.ToInt32(myReader("Vehicle_ID"))
            End If
            ' Concatenating with "" turns a DBNull text column into an empty string, because VB's
            ' & treats DBNull as empty. These string properties are therefore never Nothing.
            new_Fuel_Purchase.Vehicle_Descr = "" & myReader("Vehicle_Descr")
            new_Fuel_Purchase.Vehicle_PlateNo = "" & myReader("Vehicle_PlateNo")
            If (DBNull.Value Is myReader("Fuel_Type_ID")) Then
                new_Fuel_Purchase.Fuel_Type_ID = Nothing
            Else
                new_Fuel_Purchase.Fuel_Type_ID = Convert.ToInt32(myReader("Fuel_Type_ID"))
            End If
            new_Fuel_Purchase.Fuel_Type_Descr = "" & myReader("Fuel_Type_Descr")
            If (DBNull.Value Is myReader("GazSt_ID")) Then
                new_Fuel_Purchase.GazSt_ID = Nothing
            Else
                new_Fuel_Purchase.GazSt_ID = Convert.ToInt32(myReader("GazSt_ID"))
            End If
            new_Fuel_Purchase.GazSt_Descr = "" & myReader("GazSt_Descr")

            If (DBNull.Value Is myReader("F_Purchase_Date")) Then
                new_Fuel_Purchase.F_Purchase_Date = Nothing
            Else
                new_Fuel_Purchase.F_Purchase_Date = Convert.ToDateTime(myReader("F_Purchase_Date"))
            End If

            new_Fuel_Purchase.F_Purchase_InvoiceNo = "" & myReader("F_Purchase_InvoiceNo")
            If (DBNull.Value Is myReader("F_Purchase_price_lt")) Then
                new_Fuel_Purchase.F_Purchase_price_lt = Nothing
            Else
                ' Prices and volume are converted to Single, which keeps only about seven
                ' significant digits. Synolo below is converted to Decimal instead.
                new_Fuel_Purchase.F_Purchase_price_lt = Convert.ToSingle(myReader("F_Purchase_price_lt"))
            End If
            If (DBNull.Value Is myReader("F_Purchase_volume")) Then
                new_Fuel_Purchase.F_Purchase_volume = Nothing
            Else
                new_Fuel_Purchase.F_Purchase_volume = Convert.ToSingle(myReader("F_Purchase_volume"))
            End If
            If (DBNull.Value Is myReader("F_Purchase_Price_misc")) Then
                new_Fuel_Purchase.F_Purchase_Price_misc = Nothing
            Else
                new_Fuel_Purchase.F_Purchase_Price_misc = Convert.ToSingle(myReader("F_Purchase_Price_misc"))
            End If
            If (DBNull.Value Is myReader("F_Purchase_TorlafenOik_ID")) Then
                new_Fuel_Purchase.F_Purchase_TorlafenOik_ID = Nothing
            Else
                new_Fuel_Purchase.F_Purchase_TorlafenOik_ID = Convert.ToInt32(myReader("F_Purchase_TorlafenOik_ID"))
            End If
            new_Fuel_Purchase.F_Purchase_Text = "" & myReader("F_Purchase_Text")
            ' F_Purchase_Km is taken as text through concatenation, whatever the column type, so a
            ' numeric value arrives in its string form.
            new_Fuel_Purchase.F_Purchase_Km = "" & myReader("F_Purchase_Km")
            new_Fuel_Purchase.F_AA = "" & myReader("F_AA")
            If (DBNull.Value Is myReader("F_Approv_Price")) Then
                new_Fuel_Purchase.F_Approv_Price = Nothing
            Else
                new_Fuel_Purchase.F_Approv_Price = Convert.ToSingle(myReader("F_Approv_Price"))
            End If
            If (DBNull.Value Is myReader("Driver_ID")) Then
                new_Fuel_Purchase.Driver_ID = Nothing
            Else
                new_Fuel_Purchase.Driver_ID = Convert.ToInt32(myReader("Driver_ID"))
            End If
            new_Fuel_Purchase.Dr_FName = "" & myReader("Dr_FName")
            new_Fuel_Purchase.Dr_LName = "" & myReader("Dr_LName")
            If (DBNull.Value Is myReader("Synolo")) Then
                new_Fuel_Purchase.Synolo = Nothing
            Else
                new_Fuel_Purchase.Synolo = Convert.ToDecimal(myReader("Synolo"))
            End If
            new_Fuel_Purchase.F_KA = "" & myReader("F_KA")

            ' Rows are added in the order the reader returns them. This query has no ORDER BY, so
            ' that order is whatever SQL Server chooses, and with TOP the set of rows returned is
            ' not fixed either.
            Fuel_PurchaseCollection.Add(new_Fuel_Purchase)
        Loop
        ' Close the reader now we are 
        Finally
            ' myReader is still Nothing when ExecuteReader threw, hence the check. myCommand was
            ' created before the Try, so it is always set here.
            If myReader IsNot Nothing Then myReader.Close()
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        ' Reached only when the query and every row conversion succeeded. Any exception leaves
        ' through the Finally without a result.
        Return Fuel_PurchaseCollection
    End Function

#Region "Kteo"
    ''' <summary>
    ''' Loads the single Kteo record with the given ID. When no row matches, the result is a new,
    ''' unfilled Kteo rather than Nothing, so callers cannot detect a missing record with a null
    ''' check and must inspect its fields. If several rows match, only the first is mapped.
    ''' </summary>
    Public Shared Function LoadKteoFromDb(ByVal Kteo_ID As Long) As Kteo

        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myKteo As New Kteo()
        Dim myCommand As New SqlCommand("SELECT " & Kteo.SQL_Script & " WHERE k.Kteo_ID=@Kteo_ID", myConnection)
        ' Typed as Decimal, the parameter carries the whole Long range of the ID argument without
        ' truncation.
        Dim idParam As New SqlParameter("@Kteo_ID", SqlDbType.Decimal)
        Dim myReader As SqlDataReader = Nothing

        idParam.Value = Kteo_ID
        myCommand.Parameters.Add(idParam)

        Try
        myReader = myCommand.ExecuteReader()
        If (myReader.Read) Then
            myKteo.Kteo_ID = Convert.ToInt32(myReader("Kteo_ID"))

            If (DBNull.Value Is myReader("Kteo_Vehicle_ID")) Then
                myKteo.Kteo_Vehicle_ID = Nothing
            Else
                myKteo.Kteo_Vehicle_ID = Convert.ToInt32(myReader("Kteo_Vehicle_ID"))
            End If
            myKteo.Vehicle_Descr = "" & myReader("Vehicle_Descr")
            myKteo.Vehicle_PlateNo = "" & myReader("Vehicle_PlateNo")
            If (DBNull.Value Is myReader("Kteo_CheckDate")) Then
                myKteo.Kteo_CheckDate = Nothing
            Else
                myKteo.Kteo_CheckDate = Convert.ToDateTime(myReader("Kteo_CheckDate"))
            End If

            If (DBNull.Value Is myReader("Kteo_ExpireDate")) Then
                myKteo.Kteo_ExpireDate = Nothing
            Else
                myKteo.Kteo_ExpireDate = Convert.ToDateTime(myReader("Kteo_ExpireDate"))
            End If

            If (DBNull.Value Is myReader("Kteo_AppointmentDate")) Then
                myKteo.Kteo_AppointmentDate = Nothing
            Else
                myKteo.Kteo_AppointmentDate = Convert.ToDateTime(myReader("Kteo_AppointmentDate"))
            End If

            myKteo.Kteo_Comment = "" & myReader("Kteo_Comment")

        End If
        Finally
            If myReader IsNot Nothing Then myReader.Close()
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try

        Return myKteo
    End Function

    ''' <summary>
    ''' Returns up to iCount Kteo records, or all of them when iCount is -1, ordered by Kteo_ID.
    ''' Because ORDER BY is applied together with TOP, iCount = 10 returns the ten lowest IDs rather
    ''' than an arbitrary ten.
    ''' </summary>
    Public Shared Function LoadAllKteoFromDb(ByVal iCount As Integer) As KteoCollection
        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()


        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim myData As Kteo
        Dim myDataCollection As KteoCollection
        Dim [sTop] As String = ""

        If (iCount <> -1) Then
            [sTop] = " TOP " & iCount & " "
        End If

        ' Create the SQL Command 
        myCommand = New SqlCommand("SELECT " & [sTop] & " " & Kteo.SQL_Script & " ORDER BY k.Kteo_ID", myConnection)

        ' Execute the command
        Try
        myReader = myCommand.ExecuteReader()

        ' Create instance of of KteoCollection
        myDataCollection = New KteoCollection()

        ' iterate through the reader
        Do While myReader.Read
            ' create instance of a new Kteo
            myData = New Kteo()

            ' The field mapping here and in the other Kteo loaders must stay in step with the
            ' columns Kteo.SQL_Script selects. Asking the reader for a column name it does not
            ' have throws.
            myData.Kteo_ID = Convert.ToInt32(myReader("Kteo_ID"))

            If (DBNull.Value Is myReader("Kteo_Vehicle_ID")) Then
                myData.Kteo_Vehicle_ID = Nothing
            Else
                myData.Kteo_Vehicle_ID = Convert.ToInt32(myReader("Kteo_Vehicle_ID"))
            End If
            myData.Vehicle_Descr = "" & myReader("Vehicle_Descr")
            myData.Vehicle_PlateNo = "" & myReader("Vehicle_PlateNo")
            If (DBNull.Value Is myReader("Kteo_CheckDate")) Then
                myData.Kteo_CheckDate = Nothing
            Else
                myData.Kteo_CheckDate = Convert.ToDateTime(myReader("Kteo_CheckDate"))
            End If

            If (DBNull.Value Is myReader("Kteo_ExpireDate")) Then
                myData.Kteo_ExpireDate = Nothing
            Else
                myData.Kteo_ExpireDate = Convert.ToDateTime(myReader("Kteo_ExpireDate"))
            End If

            If (DBNull.Value Is myReader("Kteo_AppointmentDate")) Then
                myData.Kteo_AppointmentDate = Nothing
            Else
                myData.Kteo_AppointmentDate = Convert.ToDateTime(myReader("Kteo_AppointmentDate"))
            End If

            myData.Kteo_Comment = "" & myReader("Kteo_Comment")

            myDataCollection.Add(myData)
        Loop

        ' Close the reader now we are 
        Finally
            If myReader IsNot Nothing Then myReader.Close()
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try

        Return myDataCollection
    End Function

    ''' <summary>
    ''' Searches Kteo records by ID, vehicle, plate prefix and three optional date ranges on the
    ''' check, expiry and appointment dates, ordered by Kteo_ID. Each range has independent From and
    ''' To bounds, so one side may stay empty for an open-ended range. For example, setting only
    ''' pFrom_EDate finds records whose Kteo_ExpireDate is on or after that day. The WHERE text uses
    ''' the aliases k and v, which Kteo.SQL_Script must define.
    ''' </summary>
    Public Shared Function LoadAllKteoFromDb(ByVal pKteo_ID As String, _
                                             ByVal pVehicle_PlateNo As String, _
                                             ByVal pVehicle_ID As String, _
                                             ByVal pFrom_CDate As String, ByVal pTo_CDate As String, _
                                             ByVal pFrom_EDate As String, ByVal pTo_EDate As String, _
                                             ByVal pFrom_ADate As String, ByVal pTo_ADate As String, _
                                             ByVal iCount As Integer) As KteoCollection
        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()


        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim myData As Kteo
        Dim myDataCollection As KteoCollection
        Dim [sTop] As String = ""
        Dim sSQL As String
        Dim sqlParams As New List(Of SqlParameter)

        If (iCount <> -1) Then
            [sTop] = " TOP " & iCount & " "
        End If

        sSQL = "WHERE 1=1"
        ' As in the fuel search, IDs go in as string parameters and an empty argument leaves the
        ' filter out.
        If (pKteo_ID <> "") Then
            sSQL = sSQL & " AND k.Kteo_ID=@Kteo_ID"
            sqlParams.Add(New SqlParameter("@Kteo_ID", pKteo_ID))
        End If
        If (pVehicle_ID <> "") Then
            sSQL = sSQL & " AND k.Kteo_Vehicle_ID=@Kteo_Vehicle_ID"
            sqlParams.Add(New SqlParameter("@Kteo_Vehicle_ID", pVehicle_ID))
        End If
        If (pVehicle_PlateNo <> "") Then
            sSQL = sSQL & " AND v.Vehicle_PlateNo LIKE @Vehicle_PlateNo"
            sqlParams.Add(New SqlParameter("@Vehicle_PlateNo", pVehicle_PlateNo.Replace("*", "%") & "%"))
        End If
        If (pFrom_CDate <> "") Then
            Try
                ' A date that fails to parse raises an error instead of dropping this bound.
                sSQL = sSQL & " AND k.Kteo_CheckDate>='" & Convert.ToDateTime(pFrom_CDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                ' Disposed here because the Try/Finally that later releases the connection has not
                ' started. Each date bound below repeats this.
                myConnection.Dispose()
                Throw
            End Try
        End If
        If (pTo_CDate <> "") Then
            Try
                sSQL = sSQL & " AND k.Kteo_CheckDate<='" & Convert.ToDateTime(pTo_CDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                myConnection.Dispose()
                Throw
            End Try
        End If

        ' Expiry bounds combine with the check-date bounds above, and every bound that is set must
        ' hold at once. A check range and an expiry range therefore narrow the result together.
        If (pFrom_EDate <> "") Then
            Try
                sSQL = sSQL & " AND k.Kteo_ExpireDate>='" & Convert.ToDateTime(pFrom_EDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                myConnection.Dispose()
                Throw
            End Try
        End If
        If (pTo_EDate <> "") Then
            Try
                sSQL = sSQL & " AND k.Kteo_ExpireDate<='" & Convert.ToDateTime(pTo_EDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                myConnection.Dispose()
                Throw
            End Try
        End If

        If (pFrom_ADate <> "") Then
            Try
                sSQL = sSQL & " AND k.Kteo_AppointmentDate>='" & Convert.ToDateTime(pFrom_ADate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                myConnection.Dispose()
                Throw
            End Try
        End If
        If (pTo_ADate <> "") Then
            Try
                sSQL = sSQL & " AND k.Kteo_AppointmentDate<='" & Convert.ToDateTime(pTo_ADate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                myConnection.Dispose()
                Throw
            End Try
        End If

        ' Create the SQL Command 
        myCommand = New SqlCommand("SELECT " & [sTop] & " " & Kteo.SQL_Script & " " & sSQL & " ORDER BY k.Kteo_ID", myConnection)
        ' Only parameters for the filters actually added are attached, which keeps them matched
        ' one to one with the @names in sSQL.
        myCommand.Parameters.AddRange(sqlParams.ToArray())

        ' Execute the command
        Try
        myReader = myCommand.ExecuteReader()

        ' Create instance of of KteoCollection
        myDataCollection = New KteoCollection()

        ' iterate through the reader
        Do While myReader.Read
            ' create instance of a new Kteo
            myData = New Kteo()


            myData.Kteo_ID = Convert.ToInt32(myReader("Kteo_ID"))

            If (DBNull.Value Is myReader("Kteo_Vehicle_ID")) Then
                myData.Kteo_Vehicle_ID = Nothing
            Else
                myData.Kteo_Vehicle_ID = Convert.ToInt32(myReader("Kteo_Vehicle_ID"))
            End If
            myData.Vehicle_Descr = "" & myReader("Vehicle_Descr")
            myData.Vehicle_PlateNo = "" & myReader("Vehicle_PlateNo")
            If (DBNull.Value Is myReader("Kteo_CheckDate")) Then
                myData.Kteo_CheckDate = Nothing
            Else
                myData.Kteo_CheckDate = Convert.ToDateTime(myReader("Kteo_CheckDate"))
            End If

            If (DBNull.Value Is myReader("Kteo_ExpireDate")) Then
                myData.Kteo_ExpireDate = Nothing
            Else
                myData.Kteo_ExpireDate = Convert.ToDateTime(myReader("Kteo_ExpireDate"))
            End If

            If (DBNull.Value Is myReader("Kteo_AppointmentDate")) Then
                myData.Kteo_AppointmentDate = Nothing
            Else
                myData.Kteo_AppointmentDate = Convert.ToDateTime(myReader("Kteo_AppointmentDate"))
            End If

            myData.Kteo_Comment = "" & myReader("Kteo_Comment")

            myDataCollection.Add(myData)
        Loop

        ' Close the reader now we are 
        Finally
            If myReader IsNot Nothing Then myReader.Close()
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try

        Return myDataCollection
    End Function

#End Region

#Region "Works"
    ''' <summary>
    ''' Loads one Works row by ID. Like LoadKteoFromDb, it returns a new empty Works rather than
    ''' Nothing when no row matches. The filter uses an unqualified Work_ID, so Works.SQL_Script
    ''' must expose that column without ambiguity.
    ''' </summary>
    Public Shared Function LoadWorksFromDb(ByVal Work_ID As Long) As Works

        Dim myConnection As SqlConnection = GetNewConnection()
        Dim myWorks As New Works()
        Dim myCommand As New SqlCommand("SELECT " & Works.SQL_Script & " WHERE Work_ID=@Work_ID", myConnection)
        Dim idParam As New SqlParameter("@Work_ID", SqlDbType.Decimal)
        Dim myReader As SqlDataReader = Nothing

        idParam.Value = Work_ID
        myCommand.Parameters.Add(idParam)

        Try
        myReader = myCommand.ExecuteReader()
        If (myReader.Read) Then
            myWorks.Work_ID = Convert.ToInt32(myReader("Work_ID"))
            myWorks.Work_Descr = "" & myReader("Work_Descr")
        End If
        Finally
            If myReader IsNot Nothing Then myReader.Close()
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try

        Return myWorks
    End Function
    ''' <summary>
    ''' Returns up to iCount works ordered by Work_Descr, or all of them when iCount is -1. With
    ''' TOP, the rows that come first by description are the ones returned.
    ''' </summary>
    Public Shared Function LoadAllWorksFromDb(ByVal iCount As Integer) As WorkCollection
        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()


        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim myData As Works
        Dim myDataCollection As WorkCollection
        Dim [sTop] As String = ""

        If (iCount <> -1) Then
            [sTop] = " TOP " & iCount & " "
        End If

        ' Create the SQL Command 
        myCommand = New SqlCommand("SELECT " & [sTop] & " " & Works.SQL_Script & " ORDER BY Work_Descr", myConnection)

        ' Execute the command
        Try
        myReader = myCommand.ExecuteReader()

        ' Create instance of of WorkCollection
        myDataCollection = New WorkCollection()

        ' iterate through the reader
        Do While myReader.Read
            ' create instance of a new Works
            myData = New Works()

            myData.Work_ID = Convert.ToInt32(myReader("Work_ID"))
            myData.Work_Descr = "" & myReader("Work_Descr")

            myDataCollection.Add(myData)
        Loop

        ' Close the reader now we are 
        Finally
            If myReader IsNot Nothing Then myReader.Close()
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try

        Return myDataCollection
    End Function

    ''' <summary>
    ''' Filters works by exact ID and by description prefix, with * as a wildcard: "pump*oil"
    ''' becomes "pump%oil%". Empty arguments skip their filter, and results are ordered by
    ''' Work_Descr.
    ''' </summary>
    Public Shared Function LoadAllWorksFromDb(ByVal pWork_ID As String, _
                                              ByVal pWork_Descr As String, _
                                              ByVal iCount As Integer) As WorkCollection
        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection()


        Dim myCommand As SqlCommand
        Dim sSQL As String
        Dim myReader As SqlDataReader = Nothing
        Dim myData As Works
        Dim myDataCollection As WorkCollection
        Dim [sTop] As String = ""
        Dim sqlParams As New List(Of SqlParameter)

        If (iCount <> -1) Then
            [sTop] = " TOP " & iCount & " "
        End If

        ' Work_ID and Work_Descr are unqualified here, unlike the aliased column names in the fuel
        ' and Kteo searches.
        sSQL = "WHERE 1=1"
        If (pWork_ID <> "") Then
            sSQL = sSQL & " AND Work_ID=@Work_ID"
            sqlParams.Add(New SqlParameter("@Work_ID", pWork_ID))
        End If
        If (pWork_Descr <> "") Then
            sSQL = sSQL & " AND Work_Descr LIKE @Work_Descr"
            sqlParams.Add(New SqlParameter("@Work_Descr", pWork_Descr.Replace("*", "%") & "%"))
        End If

        ' Create the SQL Command 
        myCommand = New SqlCommand("SELECT " & [sTop] & " " & Works.SQL_Script & " " & sSQL & " ORDER BY Work_Descr", myConnection)
        myCommand.Parameters.AddRange(sqlParams.ToArray())

        ' Execute the command
        Try
        myReader = myCommand.ExecuteReader()

        ' Create instance of of WorkCollection
        myDataCollection = New WorkCollection()

        ' iterate through the reader
        Do While myReader.Read
            ' create instance of a new Works
            myData = New Works()

            myData.Work_ID = Convert.ToInt32(myReader("Work_ID"))
            myData.Work_Descr = "" & myReader("Work_Descr")

            myDataCollection.Add(myData)
        Loop

        ' Close the reader now we are 
        Finally
            If myReader IsNot Nothing Then myReader.Close()
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try

        Return myDataCollection
    End Function

    ''' <summary>
    ''' Loads the works whose IDs appear in a comma-separated list, ordered by Work_Descr and with
    ''' no row cap. An empty string adds no IN filter, so every work is returned.
    ''' </summary>
    Public Shared Function LoadInWorksFromDb(ByVal Work_IDs As String) As WorkCollection
        ' Create Instance of Connection and Command Object
        Dim myConnection As SqlConnection = GetNewConnection
        Dim Sql As String = "WHERE 1=1"
        Dim sqlParams As New List(Of SqlParameter)
        If Work_IDs <> "" Then
            Dim idNames As New List(Of String)
            ' Each list item gets its own numbered parameter rather than being pasted into the
            ' SQL, so the IN list holds only parameter names. For "3, 7,9" the trimmed items are
            ' bound as @Work_ID0 = "3", @Work_ID1 = "7" and @Work_ID2 = "9", giving IN
            ' (@Work_ID0,@Work_ID1,@Work_ID2).
            For Each idPart As String In Work_IDs.Split(","c)
                ' The name is built from the count before the Add, so numbering starts at 0 and
                ' stays unique within the call.
                Dim paramName As String = "@Work_ID" & idNames.Count
                idNames.Add(paramName)
                sqlParams.Add(New SqlParameter(paramName, idPart.Trim()))
            Next
            ' A trailing or doubled comma yields an empty item, which is still bound as an
            ' empty-string parameter in the IN list.
            Sql = Sql & " AND Work_ID in (" & String.Join(",", idNames) & ") "
        End If

        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing

        Dim myData As Works
        Dim myDataCollection As WorkCollection

        ' Create the SQL Command 
        myCommand = New SqlCommand("SELECT " & Works.SQL_Script & " " & Sql & " Order by Work_Descr ", myConnection)
        myCommand.Parameters.AddRange(sqlParams.ToArray())


        ' Execute the command
        Try
        myReader = myCommand.ExecuteReader()

        ' Create instance of of WorkCollection
        myDataCollection = New WorkCollection()

        ' iterate through the reader
        Do While myReader.Read
            ' create instance of a new Works
            myData = New Works()

            myData.Work_ID = Convert.ToInt32(myReader("Work_ID"))
            myData.Work_Descr = "" & myReader("Work_Descr")

            myDataCollection.Add(myData)
        Loop

        ' Close the reader now we are 
        Finally
            If myReader IsNot Nothing Then myReader.Close()
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try

        ' A repeated ID in the list does not repeat rows, because IN matches each row at most
        ' once.
        Return myDataCollection
    End Function

#End Region
End Class
