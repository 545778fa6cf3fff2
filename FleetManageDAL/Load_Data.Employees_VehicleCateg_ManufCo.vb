' Loads employees, employee-action links, vehicle categories and manufacturers from SQL Server
' into the Objects types, with one shared function per query shape. Each function gets a
' connection from GetNewConnection and builds its SELECT from the type's SQL_Script text, adding
' an optional TOP clause and a WHERE string. Filter values are mostly bound as parameters, and
' each row becomes a new object: list loaders collect them, single loaders return one. The column
' list and FROM clause come from SQL_Script, so the aliases used here (e, es, ea) must match those
' scripts. A Finally block closes the reader, disposes the command and closes the connection,
' whether the read succeeds or throws.
Partial Public Class Load_Data

    ''' <summary>
    ''' Loads the employees whose IDs appear in a comma-separated list, ordered by ID. An empty
    ''' Empl_IDs adds no filter, so every employee is returned.
    ''' </summary>
    Public Shared Function LoadInEmployeeFromDb(ByVal Empl_IDs As String) As Objects.EmployeeCollection
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand
        ' Starting with 1=1 lets each filter be appended as " AND ..." without checking whether it
        ' is the first one.
        Dim SQL As String = "WHERE 1=1"
        Dim ids As String() = New String() {}

        If (Empl_IDs <> "") Then
            ' RemoveEmptyEntries drops blanks from doubled or trailing commas. For example, "3,7,"
            ' gives the two entries "3" and "7".
            ids = Empl_IDs.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            ' One placeholder name is built per ID, so the IN list has a parameter for each value
            ' instead of the raw text.
            Dim names(ids.Length - 1) As String
            For i As Integer = 0 To ids.Length - 1
                names(i) = "@Empl_ID" & i
            Next
            SQL = SQL & " AND e.Empl_ID in (" & String.Join(",", names) & ") "
        End If

        cmd = New SqlClient.SqlCommand("SELECT " & Objects.Employee.SQL_Script & " " & SQL & " Order by e.Empl_ID ", con)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        ' Parameter creation sits inside the Try, so a parse failure still reaches the Finally and
        ' closes the connection.
        For i As Integer = 0 To ids.Length - 1
            Dim p As New SqlClient.SqlParameter("@Empl_ID" & i, SqlDbType.Int)
            ' Trim accepts entries such as " 7" from "3, 7". A non-numeric entry makes
            ' Integer.Parse throw a FormatException before the query runs.
            p.Value = Integer.Parse(ids(i).Trim(), Globalization.CultureInfo.InvariantCulture)
            cmd.Parameters.Add(p)
        Next
        ' ExecuteReader needs an open connection, so this relies on GetNewConnection handing one
        ' back already open.
        dr = cmd.ExecuteReader()
        Dim objColl As New Objects.EmployeeCollection
        While dr.Read()
            Dim obj As New Objects.Employee
            ' Convert.ToInt32 throws on DBNull, so Empl_ID must never be null in the result set.
            obj.Empl_ID = Convert.ToInt32(dr("Empl_ID"))
            ' VB's & treats DBNull as an empty string, so null text columns become "" instead of
            ' throwing.
            obj.Empl_FName = "" & dr("Empl_FName")
            obj.Empl_LName = "" & dr("Empl_LName")
            obj.Empl_FatherName = "" & dr("Empl_FatherName")
            ' The status ID is nullable in the data, so it is checked for DBNull first rather than
            ' passed to Convert.ToInt32, which would throw.
            If DBNull.Value.Equals(dr("Empl_Status_ID")) Then
                obj.Empl_Status_ID = Nothing
            Else
                obj.Empl_Status_ID = Convert.ToInt32(dr("Empl_Status_ID"))
            End If
            obj.Empl_Status_Descr = "" & dr("Empl_Status_Descr")
            obj.Empl_Addr_Road = "" & dr("Empl_Addr_Road")
            obj.Empl_Addr_No = "" & dr("Empl_Addr_No")
            obj.Empl_Addr_City = "" & dr("Empl_Addr_City")
            obj.Empl_Addr_TK = "" & dr("Empl_Addr_TK")
            obj.Empl_Addr_Nomos = "" & dr("Empl_Addr_Nomos")
            obj.Empl_Tel = "" & dr("Empl_Tel")
            obj.Empl_TelMobile = "" & dr("Empl_TelMobile")
            obj.Empl_Expertise = "" & dr("Empl_Expertise")
            objColl.Add(obj)
        End While
        ' Every row has already been copied into objColl here, so closing the reader in Finally
        ' does not affect the returned collection.
        Return objColl
        Finally
        ' dr stays Nothing if ExecuteReader or the parameter setup threw, hence the check. The
        ' reader is closed before the connection it reads from.
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Loads all employees ordered by ID. An iCount of -1 means no limit, and any other value
    ''' becomes a TOP clause.
    ''' </summary>
    Public Shared Function LoadAllEmployeeFromDb(ByVal iCount As Integer) As Objects.EmployeeCollection
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand
        Dim TOPNum As String = ""

        If (iCount <> -1) Then
            ' For iCount = 10, this yields "SELECT  TOP 10   ...". For iCount = 0, TOP 0 returns
            ' no rows and the collection is empty.
            TOPNum = " TOP " & iCount & " "
        End If

        cmd = New SqlClient.SqlCommand("SELECT " & TOPNum & " " & Objects.Employee.SQL_Script & " ORDER BY e.Empl_ID", con)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()
        Dim objColl As New Objects.EmployeeCollection
        While dr.Read()
            Dim obj As New Objects.Employee
            obj.Empl_ID = Convert.ToInt32(dr("Empl_ID"))
            obj.Empl_FName = "" & dr("Empl_FName")
            obj.Empl_LName = "" & dr("Empl_LName")
            obj.Empl_FatherName = "" & dr("Empl_FatherName")
            If DBNull.Value.Equals(dr("Empl_Status_ID")) Then
                obj.Empl_Status_ID = Nothing
            Else
                obj.Empl_Status_ID = Convert.ToInt32(dr("Empl_Status_ID"))
            End If
            obj.Empl_Status_Descr = "" & dr("Empl_Status_Descr")
            obj.Empl_Addr_Road = "" & dr("Empl_Addr_Road")
            obj.Empl_Addr_No = "" & dr("Empl_Addr_No")
            obj.Empl_Addr_City = "" & dr("Empl_Addr_City")
            obj.Empl_Addr_TK = "" & dr("Empl_Addr_TK")
            obj.Empl_Addr_Nomos = "" & dr("Empl_Addr_Nomos")
            obj.Empl_Tel = "" & dr("Empl_Tel")
            obj.Empl_TelMobile = "" & dr("Empl_TelMobile")
            obj.Empl_Expertise = "" & dr("Empl_Expertise")
            objColl.Add(obj)
        End While
        Return objColl
        Finally
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Searches employees with optional filters, where an empty string skips that filter. The text
    ''' filters are prefix LIKE matches, and pAction_ID keeps only employees linked to that action.
    ''' </summary>
    Public Shared Function LoadAllEmployeeFromDb(ByVal pEmpl_ID As String, ByVal pAction_ID As String, ByVal pEmpl_FName As String, ByVal pEmpl_LName As String, ByVal pEmpl_Status_Descr As String, ByVal pEmpl_Expertise As String, ByVal iCount As Integer) As Objects.EmployeeCollection
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand
        Dim TOPNum As String = ""

        If (iCount <> -1) Then
            TOPNum = " TOP " & iCount & " "
        End If

        Dim SQL As String = "WHERE 1=1"

        If (pEmpl_ID <> "") Then

            SQL += " AND e.Empl_ID=@Empl_ID"
        End If
        If (pEmpl_FName <> "") Then

            SQL += " AND e.Empl_FName LIKE @Empl_FName"
        End If
        If (pEmpl_LName <> "") Then

            SQL += " AND e.Empl_LName LIKE @Empl_LName"
        End If
        If (pEmpl_Status_Descr <> "") Then

            ' The clauses use the aliases e and es of Employee.SQL_Script.
            SQL += " AND es.Empl_Status_Descr LIKE @Empl_Status_Descr"
        End If
        If (pEmpl_Expertise <> "") Then

            SQL += " AND e.Empl_Expertise LIKE @Empl_Expertise"
        End If
        If (pAction_ID <> "") Then

            ' The subquery keeps each matching employee at most once, whatever number of
            ' Employee_Action rows link them to the action.
            SQL += " AND e.Empl_ID IN (SELECT ea.Empl_ID FROM Employee_Action AS ea WHERE ea.Action_ID=@Action_ID)"
        End If
        ' TOP is applied after the WHERE and ORDER BY, so a limit returns the lowest matching
        ' Empl_IDs.
        cmd = New SqlClient.SqlCommand("SELECT " & TOPNum & " " & Objects.Employee.SQL_Script & " " & SQL & " ORDER BY e.Empl_ID", con)
        ' AddWithValue with a String sends the ID as text, and SQL Server converts it for the
        ' comparison with e.Empl_ID.
        If (pEmpl_ID <> "") Then cmd.Parameters.AddWithValue("@Empl_ID", pEmpl_ID)
        ' Asterisks become SQL wildcards, and a trailing % makes the match a prefix match. For
        ' example, "Pa*os" becomes "Pa%os%".
        If (pEmpl_FName <> "") Then cmd.Parameters.AddWithValue("@Empl_FName", pEmpl_FName.Replace("*", "%") & "%")
        If (pEmpl_LName <> "") Then cmd.Parameters.AddWithValue("@Empl_LName", pEmpl_LName.Replace("*", "%") & "%")
        If (pEmpl_Status_Descr <> "") Then cmd.Parameters.AddWithValue("@Empl_Status_Descr", pEmpl_Status_Descr.Replace("*", "%") & "%")
        If (pEmpl_Expertise <> "") Then cmd.Parameters.AddWithValue("@Empl_Expertise", pEmpl_Expertise.Replace("*", "%") & "%")
        If (pAction_ID <> "") Then cmd.Parameters.AddWithValue("@Action_ID", pAction_ID)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()
        Dim objColl As New Objects.EmployeeCollection
        While dr.Read()
            Dim obj As New Objects.Employee
            obj.Empl_ID = Convert.ToInt32(dr("Empl_ID"))
            obj.Empl_FName = "" & dr("Empl_FName")
            obj.Empl_LName = "" & dr("Empl_LName")
            obj.Empl_FatherName = "" & dr("Empl_FatherName")
            If DBNull.Value.Equals(dr("Empl_Status_ID")) Then
                obj.Empl_Status_ID = Nothing
            Else
                obj.Empl_Status_ID = Convert.ToInt32(dr("Empl_Status_ID"))
            End If
            obj.Empl_Status_Descr = "" & dr("Empl_Status_Descr")
            obj.Empl_Addr_Road = "" & dr("Empl_Addr_Road")
            obj.Empl_Addr_No = "" & dr("Empl_Addr_No")
            obj.Empl_Addr_City = "" & dr("Empl_Addr_City")
            obj.Empl_Addr_TK = "" & dr("Empl_Addr_TK")
            obj.Empl_Addr_Nomos = "" & dr("Empl_Addr_Nomos")
            obj.Empl_Tel = "" & dr("Empl_Tel")
            obj.Empl_TelMobile = "" & dr("Empl_TelMobile")
            obj.Empl_Expertise = "" & dr("Empl_Expertise")
            objColl.Add(obj)
        End While
        Return objColl
        Finally
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Takes the same filters as the search overload above, but runs against
    ''' Objects.Employee.SQL_Script2. It filters the action on ea.Action_ID directly instead of
    ''' through a subquery.
    ''' </summary>
    Public Shared Function LoadAction_EmployeesFromDb(ByVal pEmpl_ID As String, ByVal pAction_ID As String, ByVal pEmpl_FName As String, ByVal pEmpl_LName As String, ByVal pEmpl_Status_Descr As String, ByVal pEmpl_Expertise As String, ByVal iCount As Integer) As Objects.EmployeeCollection
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand
        Dim TOPNum As String = ""

        If (iCount <> -1) Then
            TOPNum = " TOP " & iCount & " "
        End If

        Dim SQL As String = "WHERE 1=1"

        If (pEmpl_ID <> "") Then

            SQL += " AND e.Empl_ID=@Empl_ID"
        End If
        If (pEmpl_FName <> "") Then

            SQL += " AND e.Empl_FName LIKE @Empl_FName"
        End If
        If (pEmpl_LName <> "") Then

            SQL += " AND e.Empl_LName LIKE @Empl_LName"
        End If
        If (pEmpl_Status_Descr <> "") Then

            SQL += " AND es.Empl_Status_Descr LIKE @Empl_Status_Descr"
        End If
        If (pEmpl_Expertise <> "") Then

            SQL += " AND e.Empl_Expertise LIKE @Empl_Expertise"
        End If
        If (pAction_ID <> "") Then

            ' The alias ea must be defined by Employee.SQL_Script2, because this clause is not a
            ' subquery like the one in the search overload.
            SQL += " AND ea.Action_ID=@Action_ID"
        End If
        ' The rest of this function, including parameter binding and row mapping, is the same as
        ' the search overload, so the filter changes needed there apply here too.
        cmd = New SqlClient.SqlCommand("SELECT " & TOPNum & " " & Objects.Employee.SQL_Script2 & " " & SQL & " ORDER BY e.Empl_ID", con)
        If (pEmpl_ID <> "") Then cmd.Parameters.AddWithValue("@Empl_ID", pEmpl_ID)
        If (pEmpl_FName <> "") Then cmd.Parameters.AddWithValue("@Empl_FName", pEmpl_FName.Replace("*", "%") & "%")
        If (pEmpl_LName <> "") Then cmd.Parameters.AddWithValue("@Empl_LName", pEmpl_LName.Replace("*", "%") & "%")
        If (pEmpl_Status_Descr <> "") Then cmd.Parameters.AddWithValue("@Empl_Status_Descr", pEmpl_Status_Descr.Replace("*", "%") & "%")
        If (pEmpl_Expertise <> "") Then cmd.Parameters.AddWithValue("@Empl_Expertise", pEmpl_Expertise.Replace("*", "%") & "%")
        If (pAction_ID <> "") Then cmd.Parameters.AddWithValue("@Action_ID", pAction_ID)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()
        Dim objColl As New Objects.EmployeeCollection
        While dr.Read()
            Dim obj As New Objects.Employee
            obj.Empl_ID = Convert.ToInt32(dr("Empl_ID"))
            obj.Empl_FName = "" & dr("Empl_FName")
            obj.Empl_LName = "" & dr("Empl_LName")
            obj.Empl_FatherName = "" & dr("Empl_FatherName")
            If DBNull.Value.Equals(dr("Empl_Status_ID")) Then
                obj.Empl_Status_ID = Nothing
            Else
                obj.Empl_Status_ID = Convert.ToInt32(dr("Empl_Status_ID"))
            End If
            obj.Empl_Status_Descr = "" & dr("Empl_Status_Descr")
            obj.Empl_Addr_Road = "" & dr("Empl_Addr_Road")
            obj.Empl_Addr_No = "" & dr("Empl_Addr_No")
            obj.Empl_Addr_City = "" & dr("Empl_Addr_City")
            obj.Empl_Addr_TK = "" & dr("Empl_Addr_TK")
            obj.Empl_Addr_Nomos = "" & dr("Empl_Addr_Nomos")
            obj.Empl_Tel = "" & dr("Empl_Tel")
            obj.Empl_TelMobile = "" & dr("Empl_TelMobile")
            obj.Empl_Expertise = "" & dr("Empl_Expertise")
            objColl.Add(obj)
        End While
        Return objColl
        Finally
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Loads the employee-action link rows for one action. An Action_ID of zero or less adds no
    ''' filter, so all links are returned.
    ''' </summary>
    Public Shared Function LoadEmployee_ActionFromDb(ByVal Action_ID As Integer) As Objects.Employee_ActionCollection
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand

        Dim SQL As String = " WHERE 1=1"
        If (Action_ID > 0) Then

            ' Action_ID is an Integer, so its digits are concatenated straight into the SQL text.
            ' For example, 12 gives " WHERE 1=1 AND ea.Action_ID=12".
            SQL = SQL & " AND ea.Action_ID=" & Action_ID
        End If

        ' No ORDER BY is given, so the order of the returned links is whatever the server
        ' produces.
        cmd = New SqlClient.SqlCommand("SELECT " & Objects.Employee_Action.SQL_Script & " " & SQL, con)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()
        Dim objColl As New Objects.Employee_ActionCollection
        While dr.Read()
            Dim obj As New Objects.Employee_Action
            obj.Action_ID = Convert.ToInt32(dr("Action_ID"))
            obj.Empl_ID = Convert.ToInt32(dr("Empl_ID"))
            objColl.Add(obj)
        End While
        Return objColl
        Finally
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns all employee-action links ordered by action ID, limited by iCount unless it is -1.
    ''' </summary>
    Public Shared Function LoadAllEmployee_ActionFromDb(ByVal iCount As Integer) As Objects.Employee_ActionCollection
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand
        Dim TOPNum As String = ""

        If (iCount <> -1) Then
            TOPNum = " TOP " & iCount & " "
        End If

        cmd = New SqlClient.SqlCommand("SELECT " & TOPNum & " " & Objects.Employee_Action.SQL_Script & " ORDER BY ea.Action_ID", con)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()
        Dim objColl As New Objects.Employee_ActionCollection
        While dr.Read()
            Dim obj As New Objects.Employee_Action
            obj.Action_ID = Convert.ToInt32(dr("Action_ID"))
            obj.Empl_ID = Convert.ToInt32(dr("Empl_ID"))
            objColl.Add(obj)
        End While
        Return objColl
        Finally
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns the vehicle category with the given ID. If no row matches, the freshly constructed
    ''' Vehicle_Categ comes back with its default field values and never Nothing, so callers must
    ''' check the ID to detect a miss.
    ''' </summary>
    Public Shared Function LoadVehicle_CategFromDb(ByVal Vehicle_Categ_ID As Long) As Objects.Vehicle_Categ
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand
        Dim obj As New Objects.Vehicle_Categ
        cmd = New SqlClient.SqlCommand("SELECT " & Objects.Vehicle_Categ.SQL_Script & " WHERE Vehicle_Categ_ID=@Vehicle_Categ_ID", con)
        ' The ID parameter is typed as Decimal and takes the Long argument. The column itself is
        ' read back through Convert.ToInt32.
        Dim p1 As New SqlClient.SqlParameter("@Vehicle_Categ_ID", SqlDbType.Decimal)
        p1.Value = Vehicle_Categ_ID
        cmd.Parameters.Add(p1)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()
        ' Only the first row is read. A single matching row is expected because the filter is on
        ' the ID.
        If dr.Read() Then
            obj.Vehicle_Categ_ID = Convert.ToInt32(dr("Vehicle_Categ_ID"))
            obj.Vehicle_Categ_Code = "" & dr("Vehicle_Categ_Code")
            obj.Vehicle_Categ_Descr = "" & dr("Vehicle_Categ_Descr")
        End If
        Return obj
        Finally
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns all vehicle categories sorted by code and then by description, limited by iCount
    ''' unless it is -1.
    ''' </summary>
    Public Shared Function LoadAllVehicle_CategFromDb(ByVal iCount As Integer) As Objects.Vehicle_CategCollection
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand
        Dim TOPNum As String = ""

        If (iCount <> -1) Then
            TOPNum = " TOP " & iCount & " "
        End If

        cmd = New SqlClient.SqlCommand("SELECT " & TOPNum & " " & Objects.Vehicle_Categ.SQL_Script & " ORDER BY Vehicle_Categ_Code, Vehicle_Categ_Descr", con)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()
        Dim objColl As New Objects.Vehicle_CategCollection
        While dr.Read()
            Dim obj As New Objects.Vehicle_Categ
            obj.Vehicle_Categ_ID = Convert.ToInt32(dr("Vehicle_Categ_ID"))
            obj.Vehicle_Categ_Code = "" & dr("Vehicle_Categ_Code")
            obj.Vehicle_Categ_Descr = "" & dr("Vehicle_Categ_Descr")
            objColl.Add(obj)
        End While
        Return objColl
        Finally
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Searches vehicle categories with optional filters, where an empty string skips a filter. It
    ''' uses an exact match on the ID and prefix LIKE matches on the code and description, with * as
    ''' a wildcard.
    ''' </summary>
    Public Shared Function LoadAllVehicle_CategFromDb(ByVal pVehicle_Categ_ID As String, ByVal pVehicle_Categ_Code As String, ByVal pVehicle_Categ_Descr As String, ByVal iCount As Integer) As Objects.Vehicle_CategCollection
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand
        Dim TOPNum As String = ""

        If (iCount <> -1) Then
            TOPNum = " TOP " & iCount & " "
        End If

        Dim SQL As String = "WHERE 1=1"

        If (pVehicle_Categ_ID <> "") Then

            ' These column names are unqualified, unlike the e.-prefixed ones in the employee
            ' queries, so they rely on Vehicle_Categ.SQL_Script exposing them without ambiguity.
            SQL += " AND Vehicle_Categ_ID=@Vehicle_Categ_ID"
        End If
        If (pVehicle_Categ_Code <> "") Then

            SQL += " AND Vehicle_Categ_Code LIKE @Vehicle_Categ_Code"
        End If
        If (pVehicle_Categ_Descr <> "") Then

            SQL += " AND Vehicle_Categ_Descr LIKE @Vehicle_Categ_Descr"
        End If
        cmd = New SqlClient.SqlCommand("SELECT " & TOPNum & " " & Objects.Vehicle_Categ.SQL_Script & " " & SQL & " ORDER BY Vehicle_Categ_Code, Vehicle_Categ_Descr", con)
        ' The ID arrives as a string and is sent as text, so a value such as "abc" fails only when
        ' the server tries to convert it.
        If (pVehicle_Categ_ID <> "") Then cmd.Parameters.AddWithValue("@Vehicle_Categ_ID", pVehicle_Categ_ID)
        ' For example, "B*2" becomes "B%2%", which matches codes that start with B and contain a 2
        ' later on.
        If (pVehicle_Categ_Code <> "") Then cmd.Parameters.AddWithValue("@Vehicle_Categ_Code", pVehicle_Categ_Code.Replace("*", "%") & "%")
        If (pVehicle_Categ_Descr <> "") Then cmd.Parameters.AddWithValue("@Vehicle_Categ_Descr", pVehicle_Categ_Descr.Replace("*", "%") & "%")
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()
        Dim objColl As New Objects.Vehicle_CategCollection
        While dr.Read()
            Dim obj As New Objects.Vehicle_Categ
            obj.Vehicle_Categ_ID = Convert.ToInt32(dr("Vehicle_Categ_ID"))
            obj.Vehicle_Categ_Code = "" & dr("Vehicle_Categ_Code")
            obj.Vehicle_Categ_Descr = "" & dr("Vehicle_Categ_Descr")
            objColl.Add(obj)
        End While
        Return objColl
        Finally
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns the manufacturer with the given ID. If no row matches, a new Manuf_Co with default
    ''' fields is returned instead of Nothing.
    ''' </summary>
    Public Shared Function LoadManuf_CoFromDb(ByVal Manuf_Co_ID As Long) As Objects.Manuf_Co
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand
        Dim obj As New Objects.Manuf_Co
        cmd = New SqlClient.SqlCommand("SELECT " & Objects.Manuf_Co.SQL_Script & " WHERE  Manuf_Co_ID=@Manuf_Co_ID", con)
        ' The parameter is typed as Decimal and takes the Long argument, matching the vehicle
        ' category loader.
        Dim p1 As New SqlClient.SqlParameter("@Manuf_Co_ID", SqlDbType.Decimal)
        p1.Value = Manuf_Co_ID
        cmd.Parameters.Add(p1)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()
        ' Only the first row is read, so the fields stay at their defaults when the ID is not
        ' found.
        If dr.Read() Then
            obj.Manuf_Co_ID = Convert.ToInt32(dr("Manuf_Co_ID"))
            obj.Manuf_Co_Descr = "" & dr("Manuf_Co_Descr")
        End If
        Return obj
        Finally
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns all manufacturers sorted by description, limited by iCount unless it is -1.
    ''' </summary>
    Public Shared Function LoadAllManuf_CoFromDb(ByVal iCount As Integer) As Objects.Manuf_CoCollection
        Dim con As SqlClient.SqlConnection = GetNewConnection()
        Dim cmd As SqlClient.SqlCommand
        Dim TOPNum As String = ""

        If (iCount <> -1) Then
            TOPNum = " TOP " & iCount & " "
        End If

        ' The sort is by description rather than ID, so callers that list manufacturers see them
        ' alphabetically under the server's collation.
        cmd = New SqlClient.SqlCommand("SELECT " & TOPNum & " " & Objects.Manuf_Co.SQL_Script & " ORDER BY Manuf_Co_Descr", con)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()
        Dim objColl As New Objects.Manuf_CoCollection
        While dr.Read()
            Dim obj As New Objects.Manuf_Co
            obj.Manuf_Co_ID = Convert.ToInt32(dr("Manuf_Co_ID"))
            obj.Manuf_Co_Descr = "" & dr("Manuf_Co_Descr")
            objColl.Add(obj)
        End While
        Return objColl
        Finally
        If dr IsNot Nothing Then dr.Close()
        cmd.Dispose()
        con.Close()
        con.Dispose()
        End Try
    End Function

End Class
