' Inserts, updates and deletes rows in the Repair, Garage and Gaz_Station tables from the matching
' objects, using parameterized SqlCommand statements. Each method gets its own connection from
' GetNewConnection, adds one parameter per column, runs a single statement, and closes and
' disposes the connection in a Finally block. No connection is shared between calls, and none is
' left open after an exception. The Add methods return the new key by calling LastIdentity on the
' same connection right after the insert. Nullable numeric and date fields become database NULL
' when empty, while text fields are sent as empty strings instead of NULL.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports Fleet_Manage.Objects

Partial Public Class Provide_Data

#Region "Repair"


    ''' <summary>
    ''' Inserts one Repair row and returns the key reported by LastIdentity; e.Repair_ID is not
    ''' read, because the database assigns it. Any failure is rethrown to the caller after the
    ''' connection is closed, so a failed insert surfaces as an exception rather than as a return
    ''' value.
    ''' </summary>
    Public Shared Function AddSqlRepair(ByVal e As Repair) As Long

        Dim cmd As SqlCommand
        Dim p As SqlParameter
        ' Starts at -1 and is replaced by LastIdentity's value once the insert succeeds. If
        ' LastIdentity itself throws, the row is already inserted, but the caller still gets the
        ' exception and not a value.
        Dim result As Long = -1
        ' No Open call appears here, and ExecuteNonQuery throws on a closed connection, so
        ' GetNewConnection has to hand back a connection that is already open.
        Dim cnn As SqlConnection = GetNewConnection()

        cmd = New SqlCommand()
        cmd.Connection = cnn

        ' Every @name in this statement needs a matching parameter added below, or SQL Server
        ' rejects it as an undeclared variable. The column list and the VALUES list must keep the
        ' same order, since SQL Server pairs them by position.
        cmd.CommandText = "INSERT INTO Repair (Vehicle_ID, Gar_ID, Repair_Date, Repair_InvoiceNo, Repair_TorlafenOik_ID, Repair_Comment, Amount_Parts, Amount_Work, Repair_Km, R_AA, R_KA, R_Group) " & _
                          "VALUES (@Vehicle_ID, @Gar_ID, @Repair_Date, @Repair_InvoiceNo, @Repair_TorlafenOik_ID, @Repair_Comment, @Amount_Parts, @Amount_Work, @Repair_Km, @R_AA, @R_KA, @R_Group)"

        p = New SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        ' An empty Vehicle_ID is sent as DBNull.Value so the column is stored as NULL. If Nothing
        ' were assigned to Value directly, SqlClient would treat the parameter as not supplied and
        ' the command would fail.
        If e.Vehicle_ID Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Vehicle_ID
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_ID", SqlDbType.Decimal)
        If e.Gar_ID Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Gar_ID
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Repair_Date", SqlDbType.DateTime)
        If e.Repair_Date Is Nothing Then
            p.Value = DBNull.Value
        Else
            ' The date is concatenated as text with a midnight time, so the stored time of day is
            ' always 00:00:00. The combined string is converted to DateTime only when the command
            ' runs, so Repair_Date must render as text that parses as a date.
            p.Value = e.Repair_Date & " 00:00:00"
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Repair_InvoiceNo", SqlDbType.NVarChar, 50)
        ' Concatenating with "" turns Nothing into an empty string, so text columns receive ''
        ' rather than NULL. The declared size of 50 limits how much of the invoice number is sent.
        p.Value = "" & e.Repair_InvoiceNo
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Repair_TorlafenOik_ID", SqlDbType.Decimal)
        If e.Repair_TorlafenOik_ID Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Repair_TorlafenOik_ID
        End If
        cmd.Parameters.Add(p)
        ' NText carries the comment without the 50-character size given to the other text
        ' parameters.
        p = New SqlParameter("@Repair_Comment", SqlDbType.NText)
        p.Value = "" & e.Repair_Comment
        cmd.Parameters.Add(p)
        ' SqlDbType.Real is single precision, so amounts keep about seven significant digits; for
        ' example, 12345.678 is stored as a float that reads back as roughly 12345.68.
        p = New SqlParameter("@Amount_Parts", SqlDbType.Real)
        If e.Amount_Parts Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Amount_Parts
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Amount_Work", SqlDbType.Real)
        If e.Amount_Work Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Amount_Work
        End If
        cmd.Parameters.Add(p)
        ' The kilometre reading is sent as text, so whatever string form the object holds is
        ' stored without any numeric check.
        p = New SqlParameter("@Repair_Km", SqlDbType.VarChar, 50)
        p.Value = "" & e.Repair_Km
        cmd.Parameters.Add(p)
        p = New SqlParameter("@R_AA", SqlDbType.VarChar, 50)
        p.Value = "" & e.R_AA
        cmd.Parameters.Add(p)
        p = New SqlParameter("@R_KA", SqlDbType.VarChar, 50)
        p.Value = "" & e.R_KA
        cmd.Parameters.Add(p)
        p = New SqlParameter("@R_Group", SqlDbType.VarChar, 50)
        p.Value = "" & e.R_Group
        cmd.Parameters.Add(p)

        ' LastIdentity receives this same connection and runs inside the Try, before the Finally
        ' closes it, so it reads from the session that performed the insert.
        Try
            cmd.ExecuteNonQuery()
            result = LastIdentity(cnn)
        Catch ex As Exception
            Throw ex
        Finally
            ' Finally runs on both success and failure, so every call releases its connection.
            ' Calling Dispose after Close does no further harm on a closed connection.
            cnn.Close()
            cnn.Dispose()
        End Try

        Return result

    End Function
    ''' <summary>
    ''' Overwrites every listed column of the row whose Repair_ID matches e.Repair_ID. Fields left
    ''' empty on e therefore clear the stored values: NULL for numbers and dates, '' for text. The
    ''' affected-row count is ignored, so an ID that matches no row changes nothing and raises no
    ''' error.
    ''' </summary>
    Public Shared Sub UpdateSqlRepair(ByVal e As Repair)

        Dim cmd As SqlCommand
        Dim p As SqlParameter

        Dim cnn As SqlConnection = GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cnn

        ' The WHERE clause is the only filter on the update. SqlClient matches parameters by name,
        ' so the order of the Parameters.Add calls below does not have to follow the SET list, but
        ' @Repair_ID must be added.
        cmd.CommandText = "UPDATE Repair SET " & _
                          "Vehicle_ID=@Vehicle_ID, " & _
                          "Gar_ID=@Gar_ID, " & _
                          "Repair_Date=@Repair_Date, " & _
                          "Repair_InvoiceNo=@Repair_InvoiceNo, " & _
                          "Repair_TorlafenOik_ID=@Repair_TorlafenOik_ID, " & _
                          "Repair_Comment=@Repair_Comment, " & _
                          "Amount_Parts=@Amount_Parts, " & _
                          "Amount_Work=@Amount_Work, " & _
                          "Repair_Km=@Repair_Km, " & _
                          "R_AA=@R_AA, " & _
                          "R_KA=@R_KA, " & _
                          "R_Group=@R_Group " & _
                          "WHERE Repair_ID=@Repair_ID"


        p = New SqlParameter("@Vehicle_ID", SqlDbType.Decimal)
        If e.Vehicle_ID Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Vehicle_ID
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_ID", SqlDbType.Decimal)
        If e.Gar_ID Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Gar_ID
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Repair_Date", SqlDbType.DateTime)
        If e.Repair_Date Is Nothing Then
            p.Value = DBNull.Value
        Else
            ' The same midnight suffix as in AddSqlRepair, so an update also resets any stored
            ' time of day to 00:00:00.
            p.Value = e.Repair_Date & " 00:00:00"
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Repair_InvoiceNo", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Repair_InvoiceNo
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Repair_TorlafenOik_ID", SqlDbType.Decimal)
        If e.Repair_TorlafenOik_ID Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Repair_TorlafenOik_ID
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Repair_Comment", SqlDbType.NText)
        p.Value = "" & e.Repair_Comment
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Amount_Parts", SqlDbType.Real)
        If e.Amount_Parts Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Amount_Parts
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Amount_Work", SqlDbType.Real)
        If e.Amount_Work Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Amount_Work
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Repair_Km", SqlDbType.VarChar, 50)
        p.Value = "" & e.Repair_Km
        cmd.Parameters.Add(p)
        p = New SqlParameter("@R_AA", SqlDbType.NVarChar, 50)
        p.Value = "" & e.R_AA
        cmd.Parameters.Add(p)
        p = New SqlParameter("@R_KA", SqlDbType.VarChar, 50)
        p.Value = "" & e.R_KA
        cmd.Parameters.Add(p)
        p = New SqlParameter("@R_Group", SqlDbType.VarChar, 50)
        p.Value = "" & e.R_Group
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Repair_ID", SqlDbType.Decimal)
        ' Repair_ID is assigned without a Nothing check and is converted to Decimal when the
        ' command is sent.
        p.Value = e.Repair_ID
        cmd.Parameters.Add(p)

        ' The Catch only rethrows, so SQL errors such as constraint violations reach the caller,
        ' and the Finally still closes the connection on the way out.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cnn.Close()
            cnn.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Removes the one Repair row with this ID; an ID with no row deletes nothing and is not
    ''' reported. Nothing else is touched, so any database constraint referring to Repair decides
    ''' whether the delete succeeds.
    ''' </summary>
    Public Shared Sub DeleteSqlRepair(ByVal Repair_ID As Long)

        Dim cmd As SqlCommand
        Dim p As SqlParameter

        Dim cnn As SqlConnection = GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cnn

        cmd.CommandText = " DELETE FROM Repair " & _
                          "WHERE Repair_ID=@Repair_ID"

        ' The Long key is sent as a Decimal parameter, matching how Repair_ID is typed in the
        ' update.
        p = New SqlParameter("@Repair_ID", SqlDbType.Decimal)
        p.Value = Repair_ID
        cmd.Parameters.Add(p)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cnn.Close()
            cnn.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same pattern as AddSqlRepair for the Garage table. Only Gar_DOY_ID can become
    ''' NULL; every other field is text and goes in as '' when empty. The new Gar_ID comes from
    ''' LastIdentity on the same connection.
    ''' </summary>
    Public Shared Function AddSqlGarage(ByVal e As Garage) As Long

        Dim cmd As SqlCommand
        Dim p As SqlParameter
        Dim result As Long = -1
        Dim cnn As SqlConnection = GetNewConnection()

        cmd = New SqlCommand()
        cmd.Connection = cnn

        ' Ten columns and ten @names; adding a column means extending both lists and adding a
        ' parameter below.
        cmd.CommandText = "INSERT INTO Garage " & _
                          "(Gar_Descr , Gar_Addr_Road , Gar_Addr_No , Gar_Addr_City , Gar_Addr_TK , " & _
                          "Gar_Addr_Nomos , Gar_Tel , Gar_DOY_ID , Gar_AFM, Gar_ContactName) " & _
                          "VALUES ( @Gar_Descr , @Gar_Addr_Road , @Gar_Addr_No , @Gar_Addr_City , @Gar_Addr_TK , " & _
                          "@Gar_Addr_Nomos , @Gar_Tel , @Gar_DOY_ID , @Gar_AFM , @Gar_ContactName)"

        p = New SqlParameter("@Gar_Descr", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Descr
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Addr_Road", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Addr_Road
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Addr_No", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Addr_No
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Addr_City", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Addr_City
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Addr_TK", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Addr_TK
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Addr_Nomos", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Addr_Nomos
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Tel", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Tel
        cmd.Parameters.Add(p)
        ' Gar_DOY_ID is the only field of a Garage that is checked for Nothing; address, phone,
        ' AFM and contact values are all sent as NVarChar(50) text.
        p = New SqlParameter("@Gar_DOY_ID", SqlDbType.Decimal)
        If e.Gar_DOY_ID Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Gar_DOY_ID
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_AFM", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_AFM
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_ContactName", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_ContactName
        cmd.Parameters.Add(p)

        Try
            cmd.ExecuteNonQuery()
            ' The identity is read before the connection closes in Finally, so the returned value
            ' refers to the Garage row just inserted.
            result = LastIdentity(cnn)
        Catch ex As Exception
            Throw ex
        Finally
            cnn.Close()
            cnn.Dispose()
        End Try

        Return result

    End Function
    ''' <summary>
    ''' Rewrites all ten data columns of the Garage row keyed by e.Gar_ID, using the same
    ''' empty-to-''/NULL rules as the insert. A partially filled Garage object therefore blanks the
    ''' columns it leaves empty instead of keeping their old values.
    ''' </summary>
    Public Shared Sub UpdateSqlGarage(ByVal e As Garage)

        Dim cmd As SqlCommand
        Dim p As SqlParameter

        Dim cnn As SqlConnection = GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cnn

        ' Only the row whose Gar_ID equals @Gar_ID is changed. The extra space before WHERE is
        ' harmless to SQL Server.
        cmd.CommandText = "UPDATE Garage SET " & _
                          "Gar_Descr=@Gar_Descr, " & _
                          "Gar_Addr_Road=@Gar_Addr_Road, " & _
                          "Gar_Addr_No=@Gar_Addr_No, " & _
                          "Gar_Addr_City=@Gar_Addr_City, " & _
                          "Gar_Addr_TK=@Gar_Addr_TK, " & _
                          "Gar_Addr_Nomos=@Gar_Addr_Nomos, " & _
                          "Gar_Tel=@Gar_Tel, " & _
                          "Gar_DOY_ID=@Gar_DOY_ID, " & _
                          "Gar_AFM=@Gar_AFM, " & _
                          "Gar_ContactName=@Gar_ContactName " & _
                          "WHERE  Gar_ID=@Gar_ID"

        p = New SqlParameter("@Gar_Descr", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Descr
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Addr_Road", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Addr_Road
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Addr_No", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Addr_No
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Addr_City", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Addr_City
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Addr_TK", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Addr_TK
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Addr_Nomos", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Addr_Nomos
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_Tel", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_Tel
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_DOY_ID", SqlDbType.Decimal)
        If e.Gar_DOY_ID Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.Gar_DOY_ID
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_AFM", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_AFM
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_ContactName", SqlDbType.NVarChar, 50)
        p.Value = "" & e.Gar_ContactName
        cmd.Parameters.Add(p)
        p = New SqlParameter("@Gar_ID", SqlDbType.Decimal)
        ' Gar_ID is sent without a Nothing check. Repair rows also carry a Gar_ID, so this value
        ' is the key Repair rows use to point at a garage.
        p.Value = e.Gar_ID
        cmd.Parameters.Add(p)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cnn.Close()
            cnn.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the Garage row with this ID and does not look at Repair rows whose Gar_ID points to
    ''' it. Whether deleting a garage still used by repairs succeeds depends on the database's
    ''' constraints, and a failure arrives as the rethrown exception.
    ''' </summary>
    Public Shared Sub DeleteSqlGarage(ByVal Gar_ID As Long)

        Dim cmd As SqlCommand
        Dim p As SqlParameter

        Dim cnn As SqlConnection = GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cnn

        cmd.CommandText = " DELETE FROM Garage " & _
                          "WHERE Gar_ID=@Gar_ID"

        p = New SqlParameter("@Gar_ID", SqlDbType.Decimal)
        p.Value = Gar_ID
        cmd.Parameters.Add(p)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cnn.Close()
            cnn.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors AddSqlGarage column for column with the GazSt_ prefix. GazSt_DOY_ID is the only
    ''' value that can become NULL, and the new key is returned from LastIdentity.
    ''' </summary>
    Public Shared Function AddSqlGaz_Station(ByVal e As Gaz_Station) As Long

        Dim cmd As SqlCommand
        Dim p As SqlParameter
        Dim result As Long = -1
        Dim cnn As SqlConnection = GetNewConnection()

        cmd = New SqlCommand()
        cmd.Connection = cnn

        ' The INSERT lists ten columns; the key GazSt_ID is left out so the database can assign
        ' it.
        cmd.CommandText = "INSERT INTO Gaz_Station " & _
                          "(GazSt_Descr , GazSt_Addr_Road , GazSt_Addr_No , GazSt_Addr_City , GazSt_Addr_TK , " & _
                          "GazSt_Addr_Nomos , GazSt_Tel , GazSt_DOY_ID , GazSt_AFM, GazSt_ContactName) " & _
                          "VALUES ( @GazSt_Descr , @GazSt_Addr_Road , @GazSt_Addr_No , @GazSt_Addr_City , @GazSt_Addr_TK , " & _
                          "@GazSt_Addr_Nomos , @GazSt_Tel , @GazSt_DOY_ID , @GazSt_AFM , @GazSt_ContactName)"

        p = New SqlParameter("@GazSt_Descr", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Descr
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Addr_Road", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Addr_Road
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Addr_No", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Addr_No
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Addr_City", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Addr_City
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Addr_TK", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Addr_TK
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Addr_Nomos", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Addr_Nomos
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Tel", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Tel
        cmd.Parameters.Add(p)
        ' An empty GazSt_DOY_ID becomes NULL instead of an error; every other field goes in as
        ' text, with '' when empty.
        p = New SqlParameter("@GazSt_DOY_ID", SqlDbType.Decimal)
        If e.GazSt_DOY_ID Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.GazSt_DOY_ID
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_AFM", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_AFM
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_ContactName", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_ContactName
        cmd.Parameters.Add(p)

        Try
            cmd.ExecuteNonQuery()
            ' LastIdentity runs on the insert's own connection, inside the Try, so its value
            ' belongs to this Gaz_Station row.
            result = LastIdentity(cnn)
        Catch ex As Exception
            Throw ex
        Finally
            cnn.Close()
            cnn.Dispose()
        End Try

        Return result

    End Function
    ''' <summary>
    ''' Rewrites all ten data columns of the Gaz_Station row keyed by e.GazSt_ID. Empty text becomes
    ''' '' and an empty GazSt_DOY_ID becomes NULL. No row count is checked, so an unknown ID updates
    ''' nothing silently.
    ''' </summary>
    Public Shared Sub UpdateSqlGaz_Station(ByVal e As Gaz_Station)

        Dim cmd As SqlCommand
        Dim p As SqlParameter

        Dim cnn As SqlConnection = GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cnn

        cmd.CommandText = "UPDATE Gaz_Station SET " & _
                          "GazSt_Descr=@GazSt_Descr, " & _
                          "GazSt_Addr_Road=@GazSt_Addr_Road, " & _
                          "GazSt_Addr_No=@GazSt_Addr_No, " & _
                          "GazSt_Addr_City=@GazSt_Addr_City, " & _
                          "GazSt_Addr_TK=@GazSt_Addr_TK, " & _
                          "GazSt_Addr_Nomos=@GazSt_Addr_Nomos, " & _
                          "GazSt_Tel=@GazSt_Tel, " & _
                          "GazSt_DOY_ID=@GazSt_DOY_ID, " & _
                          "GazSt_AFM=@GazSt_AFM, " & _
                          "GazSt_ContactName=@GazSt_ContactName " & _
                          "WHERE GazSt_ID=@GazSt_ID"

        p = New SqlParameter("@GazSt_Descr", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Descr
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Addr_Road", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Addr_Road
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Addr_No", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Addr_No
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Addr_City", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Addr_City
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Addr_TK", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Addr_TK
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Addr_Nomos", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Addr_Nomos
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_Tel", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_Tel
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_DOY_ID", SqlDbType.Decimal)
        If e.GazSt_DOY_ID Is Nothing Then
            p.Value = DBNull.Value
        Else
            p.Value = e.GazSt_DOY_ID
        End If
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_AFM", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_AFM
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_ContactName", SqlDbType.NVarChar, 50)
        p.Value = "" & e.GazSt_ContactName
        cmd.Parameters.Add(p)
        p = New SqlParameter("@GazSt_ID", SqlDbType.Decimal)
        ' GazSt_ID is sent without a Nothing check and selects the single row that the WHERE
        ' clause updates.
        p.Value = e.GazSt_ID
        cmd.Parameters.Add(p)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' The rethrow passes the exception on to the caller, and the Finally below still
            ' closes and disposes the connection.
            Throw ex
        Finally
            cnn.Close()
            cnn.Dispose()
        End Try
    End Sub

#End Region

End Class
