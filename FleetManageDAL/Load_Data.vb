Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Load_Data


#Region "Ota"

    ''' <summary>
    ''' Loads a single Ota object from the database.
    ''' </summary>
    ''' <param name="OtaID">The ID of the object to be loaded.</param>
    ''' <returns>An Ota object.</returns>
    Public Shared Function LoadOtaFromDb(ByVal OtaID As Long) As Ota
        ' The connection is obtained before the Try block. oReturn is constructed up front, so
        ' when no row has the given ID the caller gets a default-constructed Ota rather than
        ' Nothing.
        Dim oCmd As SqlCommand
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oReader As SqlDataReader
        Dim oReturn As New Ota

        ' Ota.SelectStatement supplies everything between SELECT and the filter, including the
        ' source tables, so a WHERE clause can be appended directly. The NomosDescr and
        ' NomarxDescr values read below come from that same statement, not from separate lookups.
        oCmd = New SqlCommand("SELECT " & Ota.SelectStatement & " WHERE  OtaID=@OtaID", oConn)
        ' The Long ID is bound as a Decimal parameter, so the value reaches SQL Server as a number
        ' rather than as text.
        Dim oParam As New SqlParameter("@OtaID", SqlDbType.Decimal)
        oParam.Value = OtaID
        oCmd.Parameters.Add(oParam)
        Try
        ' No Open call is made here, so GetNewConnection must return an already open connection.
        ' Otherwise ExecuteReader throws InvalidOperationException.
        oReader = oCmd.ExecuteReader()

        ' Only the first row is read. If more than one row matched, the rest are ignored when the
        ' reader is closed.
        If oReader.Read() Then
            ' Convert.ToInt32 throws OverflowException if the stored ID lies outside the Int32
            ' range, even though the lookup parameter accepted a Long.
            oReturn.OtaID = Convert.ToInt32(oReader("OtaID"))

            ' A NULL flag column is loaded as False. After loading, a NULL and an explicit false
            ' can no longer be told apart.
            If oReader.Item("IsDimos") Is System.DBNull.Value Then
                oReturn.IsDimos = False
            Else
                oReturn.IsDimos = Convert.ToBoolean(oReader("IsDimos"))
            End If
            ' The VB & operator treats DBNull as an empty string, so concatenating with "" turns a
            ' NULL column into "". Text properties loaded this way are never Nothing.
            oReturn.OtaDescr = "" & oReader("OtaDescr")

            If oReader.Item("NomosID") Is System.DBNull.Value Then
                ' Assigning Nothing gives the property its type's default: 0 if it is a plain
                ' Integer, no value if it is nullable.
                oReturn.NomosID = Nothing
            Else
                oReturn.NomosID = Convert.ToInt32(oReader("NomosID"))
            End If

            If oReader.Item("NomarxID") Is System.DBNull.Value Then
                oReturn.NomarxID = Nothing
            Else
                oReturn.NomarxID = Convert.ToInt32(oReader("NomarxID"))
            End If

            If oReader.Item("OtaPopul") Is System.DBNull.Value Then
                oReturn.OtaPopul = Nothing
            Else
                oReturn.OtaPopul = Convert.ToInt32(oReader("OtaPopul"))
            End If

            If oReader.Item("IsSpecialLix") Is System.DBNull.Value Then
                oReturn.IsSpecialLix = False
            Else
                oReturn.IsSpecialLix = Convert.ToBoolean(oReader("IsSpecialLix"))
            End If
            oReturn.Kod_Eklog = "" & oReader("Kod_Eklog")
            oReturn.NomosDescr = "" & oReader("NomosDescr")
            oReturn.NomarxDescr = "" & oReader("NomarxDescr")
        End If
        Finally
            ' oReader is still Nothing when ExecuteReader throws, hence the check. The reader is
            ' closed before its connection, and the connection is closed and disposed on every
            ' path, so an exception still propagates after cleanup.
            If oReader IsNot Nothing Then oReader.Close()
            oCmd.Dispose()
            oConn.Close()
            oConn.Dispose()
        End Try
        Return oReturn
    End Function

    ''' <summary>
    ''' Loads a collection of Ota objects from the database.
    ''' </summary>
    ''' <param name="iCount">The number of objects to be returned in the collection.</param>
    ''' <returns>A collection of Ota objects.</returns>
    Public Shared Function LoadAllOtaFromDb(ByVal iCount As Integer) As OtaCollection
        ' Each row is mapped the same way as in LoadOtaFromDb. A change to the Ota columns has to
        ' be repeated in all three Ota loaders.
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oCmd As SqlCommand
        Dim oReturn As OtaCollection
        Dim oReader As SqlDataReader

        Dim strTakeTopX As String = ""
        ' Only -1 removes the row limit, and iCount is an Integer, so only digits and a sign reach
        ' the TOP text. For example, iCount = 25 gives "SELECT  TOP 25   ... ORDER BY OtaDescr",
        ' and iCount = 0 gives an empty collection.
        If iCount <> -1 Then
            strTakeTopX = " TOP " & iCount & " "
        End If

        oCmd = New SqlCommand("SELECT " & strTakeTopX & " " & Ota.SelectStatement & " ORDER BY OtaDescr" _
        , oConn)
        Try
        oReader = oCmd.ExecuteReader()

        ' The collection is created only after ExecuteReader succeeds. If the query fails, the
        ' exception leaves the method and nothing is returned.
        oReturn = New OtaCollection
        While oReader.Read()
            ' A fresh Ota is created for every row, so each collection entry is a separate object
            ' in the order the query returned.
            Dim oTemp As New Ota
            oTemp.OtaID = Convert.ToInt32(oReader("OtaID"))

            If oReader.Item("IsDimos") Is System.DBNull.Value Then
                oTemp.IsDimos = False
            Else
                oTemp.IsDimos = Convert.ToBoolean(oReader("IsDimos"))
            End If
            oTemp.OtaDescr = "" & oReader("OtaDescr")

            If oReader.Item("NomosID") Is System.DBNull.Value Then
                oTemp.NomosID = Nothing
            Else
                oTemp.NomosID = Convert.ToInt32(oReader("NomosID"))
            End If

            If oReader.Item("NomarxID") Is System.DBNull.Value Then
                oTemp.NomarxID = Nothing
            Else
                oTemp.NomarxID = Convert.ToInt32(oReader("NomarxID"))
            End If

            If oReader.Item("OtaPopul") Is System.DBNull.Value Then
                oTemp.OtaPopul = Nothing
            Else
                oTemp.OtaPopul = Convert.ToInt32(oReader("OtaPopul"))
            End If

            If oReader.Item("IsSpecialLix") Is System.DBNull.Value Then
                oTemp.IsSpecialLix = False
            Else
                oTemp.IsSpecialLix = Convert.ToBoolean(oReader("IsSpecialLix"))
            End If
            oTemp.Kod_Eklog = "" & oReader("Kod_Eklog")
            oTemp.NomosDescr = "" & oReader("NomosDescr")
            oTemp.NomarxDescr = "" & oReader("NomarxDescr")


            oReturn.Add(oTemp)
        End While
        Finally
            If oReader IsNot Nothing Then oReader.Close()
            oCmd.Dispose()
            oConn.Close()
            oConn.Dispose()
        End Try
        Return oReturn
    End Function

    ''' <summary>
    ''' Loads a collection of Ota objects from the database based on a set of optional filter parameters.
    ''' </summary>
    ''' <param name="pOtaID">Optional parameter</param>
    ''' <param name="pIsDimos">Optional parameter</param>
    ''' <param name="pOtaDescr">Optional parameter</param>
    ''' <param name="pNomosID">Optional parameter</param>
    ''' <param name="pNomarxID">Optional parameter</param>
    ''' <param name="pOtaPopul">Optional parameter</param>
    ''' <param name="pIsSpecialLix">Optional parameter</param>
    ''' <param name="pKod_Eklog">Optional parameter</param>
    ''' <param name="iCount">The number of objects to be returned in the collection. For all objects use iCount = -1</param>
    ''' <returns>Returns a collection of Ota objects</returns>
    Public Shared Function LoadAllOtaFromDb(ByVal pOtaID As String, ByVal pIsDimos As String, ByVal pOtaDescr As String, ByVal pNomosID As String, ByVal pNomarxID As String, ByVal pOtaPopul As String, ByVal pIsSpecialLix As String, ByVal pKod_Eklog As String, ByVal iCount As Integer) As OtaCollection
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oCmd As SqlCommand
        Dim oReturn As OtaCollection
        Dim oReader As SqlDataReader
        Dim strWhere As String
        Dim oParams As New List(Of SqlParameter)

        Dim strTakeTopX As String = ""
        If iCount <> -1 Then
            strTakeTopX = " TOP " & iCount & " "
        End If
        ' Starting with an always-true condition lets every filter below append " AND ..." without
        ' tracking whether it is the first. With all filters empty the query returns every row,
        ' limited only by TOP.
        strWhere = "WHERE 1=1"
        '---> OtaID
        If pOtaID <> "" Then
            strWhere &= " AND T1.OtaID=@OtaID"
            ' The string value is sent as NVarChar, and SQL Server converts it to the column type
            ' for the equality test. Non-numeric text for an ID column therefore fails when the
            ' query executes, not here.
            oParams.Add(New SqlParameter("@OtaID", pOtaID))
        End If
        '---> IsDimos
        If pIsDimos <> "" Then
            strWhere &= " AND T1.IsDimos=@IsDimos"
            ' Text such as "1", "0", "true" or "false" converts to a bit value on the server. Any
            ' other text makes the query fail at execution.
            oParams.Add(New SqlParameter("@IsDimos", pIsDimos))
        End If
        '---> OtaDescr
        If pOtaDescr <> "" Then
            ' This is a prefix match, because the trailing '%' is added in SQL. Each '*' in the
            ' input becomes '%'. For example, "Ag*os" becomes "Ag%os%", which matches descriptions
            ' starting with "Ag" that contain "os" later.
            strWhere &= " AND T1.OtaDescr LIKE @OtaDescr + '%'"
            oParams.Add(New SqlParameter("@OtaDescr", pOtaDescr.Replace("*", "%").Replace("*", "%")))
        End If
        '---> NomosID
        If pNomosID <> "" Then
            strWhere &= " AND T1.NomosID=@NomosID"
            oParams.Add(New SqlParameter("@NomosID", pNomosID))
        End If
        '---> NomarxID
        If pNomarxID <> "" Then
            strWhere &= " AND T1.NomarxID=@NomarxID"
            oParams.Add(New SqlParameter("@NomarxID", pNomarxID))
        End If
        '---> OtaPopul
        If pOtaPopul <> "" Then
            strWhere &= " AND T1.OtaPopul=@OtaPopul"
            oParams.Add(New SqlParameter("@OtaPopul", pOtaPopul))
        End If
        '---> IsSpecialLix
        If pIsSpecialLix <> "" Then
            strWhere &= " AND T1.IsSpecialLix=@IsSpecialLix"
            oParams.Add(New SqlParameter("@IsSpecialLix", pIsSpecialLix))
        End If
        '---> Kod_Eklog
        If pKod_Eklog <> "" Then
            ' Kod_Eklog follows the same prefix-and-wildcard rule as OtaDescr. For example, "12"
            ' matches every code that starts with "12".
            strWhere &= " AND T1.Kod_Eklog LIKE @Kod_Eklog + '%'"
            oParams.Add(New SqlParameter("@Kod_Eklog", pKod_Eklog.Replace("*", "%").Replace("*", "%")))
        End If

        ' strWhere refers to the T1 alias, so Ota.SelectStatement must expose the Ota table under
        ' that alias for the filters to resolve.
        oCmd = New SqlCommand("SELECT " & strTakeTopX & " " & Ota.SelectStatement _
                                                & " " & strWhere _
                                                & " ORDER BY OtaDescr" _
                                                , oConn)
        ' Parameters are attached after the text is built. Each name added to oParams appears once
        ' in strWhere, so both lists must change together when a filter is added.
        oCmd.Parameters.AddRange(oParams.ToArray())
        Try
        oReader = oCmd.ExecuteReader()

        oReturn = New OtaCollection
        While oReader.Read()
            Dim oTemp As New Ota
            ' Rows are mapped exactly as in the other Ota loaders: NULL flags become False, NULL
            ' numbers become the type default, and NULL text becomes "".
            oTemp.OtaID = Convert.ToInt32(oReader("OtaID"))

            If oReader.Item("IsDimos") Is System.DBNull.Value Then
                oTemp.IsDimos = False
            Else
                oTemp.IsDimos = Convert.ToBoolean(oReader("IsDimos"))
            End If
            oTemp.OtaDescr = "" & oReader("OtaDescr")

            If oReader.Item("NomosID") Is System.DBNull.Value Then
                oTemp.NomosID = Nothing
            Else
                oTemp.NomosID = Convert.ToInt32(oReader("NomosID"))
            End If

            If oReader.Item("NomarxID") Is System.DBNull.Value Then
                oTemp.NomarxID = Nothing
            Else
                oTemp.NomarxID = Convert.ToInt32(oReader("NomarxID"))
            End If

            If oReader.Item("OtaPopul") Is System.DBNull.Value Then
                oTemp.OtaPopul = Nothing
            Else
                oTemp.OtaPopul = Convert.ToInt32(oReader("OtaPopul"))
            End If

            If oReader.Item("IsSpecialLix") Is System.DBNull.Value Then
                oTemp.IsSpecialLix = False
            Else
                oTemp.IsSpecialLix = Convert.ToBoolean(oReader("IsSpecialLix"))
            End If
            oTemp.Kod_Eklog = "" & oReader("Kod_Eklog")
            oTemp.NomosDescr = "" & oReader("NomosDescr")
            oTemp.NomarxDescr = "" & oReader("NomarxDescr")

            oReturn.Add(oTemp)
        End While
        Finally
            ' Cleanup is identical to the other loaders and runs whether or not any row matched.
            If oReader IsNot Nothing Then oReader.Close()
            oCmd.Dispose()
            oConn.Close()
            oConn.Dispose()
        End Try
        Return oReturn
    End Function

#End Region

#Region "DD"

    ''' <summary>
    ''' Loads a single DD object from the database.
    ''' </summary>
    ''' <param name="DDID">The ID of the object to be loaded.</param>
    ''' <returns>A DD object.</returns>
    Public Shared Function LoadDDFromDb(ByVal DDID As Long) As DD
        ' This follows the same pattern as LoadOtaFromDb. A default DD is returned when no row has
        ' the given DDID.
        Dim oCmd As SqlCommand
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oReader As SqlDataReader
        Dim oReturn As New DD

        ' The OtaDescr value read below comes from DD.SelectStatement, alongside the DD columns
        ' themselves.
        oCmd = New SqlCommand("SELECT " & DD.SelectStatement & " WHERE  DDID=@DDID", oConn)
        Dim oParam As New SqlParameter("@DDID", SqlDbType.Decimal)
        oParam.Value = DDID
        oCmd.Parameters.Add(oParam)
        Try
        oReader = oCmd.ExecuteReader()

        If oReader.Read() Then
            oReturn.DDID = Convert.ToInt32(oReader("DDID"))

            ' A NULL OtaID becomes the property's type default, so a row without an OtaID is not
            ' skipped.
            If oReader.Item("OtaID") Is System.DBNull.Value Then
                oReturn.OtaID = Nothing
            Else
                oReturn.OtaID = Convert.ToInt32(oReader("OtaID"))
            End If

            oReturn.DDDescr = "" & oReader("DDDescr")
            oReturn.DDXaraktir = "" & oReader("DDXaraktir")

            If oReader.Item("DDPopul") Is System.DBNull.Value Then
                oReturn.DDPopul = Nothing
            Else
                oReturn.DDPopul = Convert.ToInt32(oReader("DDPopul"))
            End If

            ' A NULL in either DDIsEdra or DDIsDimos loads as False.
            If oReader.Item("DDIsEdra") Is System.DBNull.Value Then
                oReturn.DDIsEdra = False
            Else
                oReturn.DDIsEdra = Convert.ToBoolean(oReader("DDIsEdra"))
            End If

            If oReader.Item("DDIsDimos") Is System.DBNull.Value Then
                oReturn.DDIsDimos = False
            Else
                oReturn.DDIsDimos = Convert.ToBoolean(oReader("DDIsDimos"))
            End If
            oReturn.OtaDescr = "" & oReader("OtaDescr")
        End If
        Finally
            ' The reader may be Nothing if the query failed. The connection is released on every
            ' path.
            If oReader IsNot Nothing Then oReader.Close()
            oCmd.Dispose()
            oConn.Close()
            oConn.Dispose()
        End Try
        Return oReturn
    End Function

    ''' <summary>
    ''' Loads a collection of DD objects from the database.
    ''' </summary>
    ''' <param name="iCount">The number of objects to be returned in the collection.</param>
    ''' <returns>A collection of DD objects.</returns>
    Public Shared Function LoadAllDDFromDb(ByVal iCount As Integer) As DDCollection
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oCmd As SqlCommand
        Dim oReturn As DDCollection
        Dim oReader As SqlDataReader

        Dim strTakeTopX As String = ""
        ' Only -1 lifts the limit. For example, iCount = 10 returns the first 10 rows by DDDescr.
        If iCount <> -1 Then
            strTakeTopX = " TOP " & iCount & " "
        End If

        oCmd = New SqlCommand("SELECT " & strTakeTopX & " " & DD.SelectStatement & " ORDER BY DDDescr" _
        , oConn)
        Try
        oReader = oCmd.ExecuteReader()

        oReturn = New DDCollection
        While oReader.Read()
            ' One new object is created per row and added in DDDescr order.
            Dim oTemp As New DD
            oTemp.DDID = Convert.ToInt32(oReader("DDID"))

            If oReader.Item("OtaID") Is System.DBNull.Value Then
                oTemp.OtaID = Nothing
            Else
                oTemp.OtaID = Convert.ToInt32(oReader("OtaID"))
            End If

            oTemp.DDDescr = "" & oReader("DDDescr")
            oTemp.DDXaraktir = "" & oReader("DDXaraktir")

            If oReader.Item("DDPopul") Is System.DBNull.Value Then
                oTemp.DDPopul = Nothing
            Else
                oTemp.DDPopul = Convert.ToInt32(oReader("DDPopul"))
            End If

            If oReader.Item("DDIsEdra") Is System.DBNull.Value Then
                oTemp.DDIsEdra = False
            Else
                oTemp.DDIsEdra = Convert.ToBoolean(oReader("DDIsEdra"))
            End If

            If oReader.Item("DDIsDimos") Is System.DBNull.Value Then
                oTemp.DDIsDimos = False
            Else
                oTemp.DDIsDimos = Convert.ToBoolean(oReader("DDIsDimos"))
            End If
            oTemp.OtaDescr = "" & oReader("OtaDescr")


            oReturn.Add(oTemp)
        End While
        Finally
            If oReader IsNot Nothing Then oReader.Close()
            oCmd.Dispose()
            oConn.Close()
            oConn.Dispose()
        End Try
        Return oReturn
    End Function

    ''' <summary>
    ''' Loads a collection of DD objects from the database based on a set of optional filter parameters.
    ''' </summary>
    ''' <param name="pDDID">Optional parameter</param>
    ''' <param name="pOtaID">Optional parameter</param>
    ''' <param name="pDDDescr">Optional parameter</param>
    ''' <param name="pDDXaraktir">Optional parameter</param>
    ''' <param name="pDDPopul">Optional parameter</param>
    ''' <param name="pDDIsEdra">Optional parameter</param>
    ''' <param name="pDDIsDimos">Optional parameter</param>
    ''' <param name="iCount">The number of objects to be returned in the collection. For all objects use iCount = -1</param>
    ''' <returns>Returns a collection of DD objects</returns>
    Public Shared Function LoadAllDDFromDb(ByVal pDDID As String, ByVal pOtaID As String, ByVal pDDDescr As String, ByVal pDDXaraktir As String, ByVal pDDPopul As String, ByVal pDDIsEdra As String, ByVal pDDIsDimos As String, ByVal iCount As Integer) As DDCollection
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oCmd As SqlCommand
        Dim oReturn As DDCollection
        Dim oReader As SqlDataReader
        Dim strWhere As String
        Dim oParams As New List(Of SqlParameter)

        Dim strTakeTopX As String = ""
        If iCount <> -1 Then
            strTakeTopX = " TOP " & iCount & " "
        End If
        ' The always-true start lets each optional filter add " AND ..." independently. When no
        ' filter is given, all rows are returned.
        strWhere = "WHERE 1=1"
        '---> DDID
        If pDDID <> "" Then
            strWhere &= " AND T1.DDID=@DDID"
            oParams.Add(New SqlParameter("@DDID", pDDID))
        End If
        '---> OtaID
        If pOtaID <> "" Then
            strWhere &= " AND T1.OtaID=@OtaID"
            oParams.Add(New SqlParameter("@OtaID", pOtaID))
        End If
        '---> DDDescr
        If pDDDescr <> "" Then
            ' DDDescr and DDXaraktir are prefix matches in which '*' acts as a wildcard. For
            ' example, "*ab" becomes "%ab%", which turns the prefix match into a contains-match.
            strWhere &= " AND T1.DDDescr LIKE @DDDescr + '%'"
            oParams.Add(New SqlParameter("@DDDescr", pDDDescr.Replace("*", "%").Replace("*", "%")))
        End If
        '---> DDXaraktir
        If pDDXaraktir <> "" Then
            strWhere &= " AND T1.DDXaraktir LIKE @DDXaraktir + '%'"
            oParams.Add(New SqlParameter("@DDXaraktir", pDDXaraktir.Replace("*", "%").Replace("*", "%")))
        End If
        '---> DDPopul
        If pDDPopul <> "" Then
            ' DDPopul is tested for equality, not by prefix. "100" matches only rows whose value
            ' is exactly 100.
            strWhere &= " AND T1.DDPopul=@DDPopul"
            oParams.Add(New SqlParameter("@DDPopul", pDDPopul))
        End If
        '---> DDIsEdra
        If pDDIsEdra <> "" Then
            strWhere &= " AND T1.DDIsEdra=@DDIsEdra"
            oParams.Add(New SqlParameter("@DDIsEdra", pDDIsEdra))
        End If
        '---> DDIsDimos
        If pDDIsDimos <> "" Then
            strWhere &= " AND T1.DDIsDimos=@DDIsDimos"
            oParams.Add(New SqlParameter("@DDIsDimos", pDDIsDimos))
        End If

        ' Filters use the T1 alias, so DD.SelectStatement must expose the DD table as T1.
        oCmd = New SqlCommand("SELECT " & strTakeTopX & " " & DD.SelectStatement _
                                                & " " & strWhere _
                                                & " ORDER BY DDDescr" _
                                                , oConn)
        ' Every parameter name placed in strWhere above has a matching entry in oParams, added in
        ' the same branch.
        oCmd.Parameters.AddRange(oParams.ToArray())
        Try
        oReader = oCmd.ExecuteReader()

        oReturn = New DDCollection
        While oReader.Read()
            Dim oTemp As New DD
            oTemp.DDID = Convert.ToInt32(oReader("DDID"))

            If oReader.Item("OtaID") Is System.DBNull.Value Then
                oTemp.OtaID = Nothing
            Else
                oTemp.OtaID = Convert.ToInt32(oReader("OtaID"))
            End If

            oTemp.DDDescr = "" & oReader("DDDescr")
            oTemp.DDXaraktir = "" & oReader("DDXaraktir")

            If oReader.Item("DDPopul") Is System.DBNull.Value Then
                oTemp.DDPopul = Nothing
            Else
                oTemp.DDPopul = Convert.ToInt32(oReader("DDPopul"))
            End If

            If oReader.Item("DDIsEdra") Is System.DBNull.Value Then
                oTemp.DDIsEdra = False
            Else
                oTemp.DDIsEdra = Convert.ToBoolean(oReader("DDIsEdra"))
            End If

            If oReader.Item("DDIsDimos") Is System.DBNull.Value Then
                oTemp.DDIsDimos = False
            Else
                oTemp.DDIsDimos = Convert.ToBoolean(oReader("DDIsDimos"))
            End If
            oTemp.OtaDescr = "" & oReader("OtaDescr")

            oReturn.Add(oTemp)
        End While
        Finally
            If oReader IsNot Nothing Then oReader.Close()
            oCmd.Dispose()
            oConn.Close()
            oConn.Dispose()
        End Try
        Return oReturn
    End Function

#End Region

#Region "AppUser"

    ''' <summary>
    ''' Loads a single AppUser object from the database.
    ''' </summary>
    ''' <param name="UserID">The ID of the object to be loaded.</param>
    ''' <returns>An AppUser object.</returns>
    Public Shared Function LoadAppUserFromDb(ByVal UserID As Long) As AppUser
        Dim oCmd As SqlCommand
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oReader As SqlDataReader
        ' When no row matches, the caller receives a default-constructed AppUser.
        Dim oReturn As New AppUser

        ' Unlike the Ota and DD single loaders, this filter qualifies the ID column with the T1
        ' alias.
        oCmd = New SqlCommand("SELECT " & AppUser.SelectStatement & " WHERE  T1.UserID=@UserID", oConn)
        Dim oParam As New SqlParameter("@UserID", SqlDbType.Decimal)
        oParam.Value = UserID
        oCmd.Parameters.Add(oParam)
        Try
        oReader = oCmd.ExecuteReader()

        If oReader.Read() Then
            oReturn.UserID = Convert.ToInt32(oReader("UserID"))

            ' InStr returns 0 when "#" is absent. A stored password containing "#" anywhere is
            ' passed through DecryptText, and any other value is used as stored, so rows in either
            ' form load through the same code.
            If InStr("" & oReader("UserPass"), "#") <> 0 Then
                oReturn.UserPass = "" & DecryptText(oReader("UserPass"))
            Else
                oReturn.UserPass = "" & oReader("UserPass")
            End If
            oReturn.UserName = "" & oReader("UserName")
            oReturn.UserFullName = "" & oReader("UserFullName")
            ' The NT fields are copied as stored, with no "#" check or DecryptText call.
            oReturn.UserPassNT = "" & oReader("UserPassNT")
            oReturn.UserNameNT = "" & oReader("UserNameNT")
        End If
        Finally
            If oReader IsNot Nothing Then oReader.Close()
            oCmd.Dispose()
            oConn.Close()
            oConn.Dispose()
        End Try
        Return oReturn
    End Function

    ''' <summary>
    ''' Loads a collection of AppUser objects from the database.
    ''' </summary>
    ''' <param name="iCount">The number of objects to be returned in the collection.</param>
    ''' <returns>A collection of AppUser objects.</returns>
    Public Shared Function LoadAllAppUserFromDb(ByVal iCount As Integer) As AppUserCollection
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oCmd As SqlCommand
        Dim oReturn As AppUserCollection
        Dim oReader As SqlDataReader

        Dim strTakeTopX As String = ""
        ' Only -1 means no limit. For example, iCount = 5 returns the first five users by
        ' UserFullName.
        If iCount <> -1 Then
            strTakeTopX = " TOP " & iCount & " "
        End If

        ' This overload sorts by UserFullName, while the filtered overload sorts by UserID, so the
        ' two return users in different orders.
        oCmd = New SqlCommand("SELECT " & strTakeTopX & " " & AppUser.SelectStatement & " ORDER BY UserFullName" _
        , oConn)
        Try
        oReader = oCmd.ExecuteReader()

        oReturn = New AppUserCollection
        While oReader.Read()
            Dim oTemp As New AppUser
            oTemp.UserID = Convert.ToInt32(oReader("UserID"))

            ' The same "#" rule as in LoadAppUserFromDb decides whether DecryptText is applied per
            ' row.
            If InStr("" & oReader("UserPass"), "#") <> 0 Then
                oTemp.UserPass = "" & DecryptText(oReader("UserPass"))
            Else
                oTemp.UserPass = "" & oReader("UserPass")
            End If
            oTemp.UserName = "" & oReader("UserName")
            oTemp.UserFullName = "" & oReader("UserFullName")
            oTemp.UserPassNT = "" & oReader("UserPassNT")
            oTemp.UserNameNT = "" & oReader("UserNameNT")


            oReturn.Add(oTemp)
        End While
        Finally
            If oReader IsNot Nothing Then oReader.Close()
            oCmd.Dispose()
            oConn.Close()
            oConn.Dispose()
        End Try
        Return oReturn
    End Function

    ''' <summary>
    ''' Loads a collection of AppUser objects from the database based on a set of optional filter parameters.
    ''' </summary>
    ''' <param name="pUserID">Optional parameter</param>
    ''' <param name="pUserPass">Optional parameter</param>
    ''' <param name="pUserName">Optional parameter</param>
    ''' <param name="pUserFullName">Optional parameter</param>
    ''' <param name="pUserPassNT">Optional parameter</param>
    ''' <param name="pUserNameNT">Optional parameter</param>
    ''' <param name="iCount">The number of objects to be returned in the collection. For all objects use iCount = -1</param>
    ''' <returns>Returns a collection of AppUser objects</returns>
    Public Shared Function LoadAllAppUserFromDb(ByVal pUserID As String, ByVal pUserPass As String, ByVal pUserName As String, ByVal pUserFullName As String, ByVal pUserPassNT As String, ByVal pUserNameNT As String, ByVal iCount As Integer) As AppUserCollection
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oCmd As SqlCommand
        Dim oReturn As AppUserCollection
        Dim oReader As SqlDataReader
        Dim strWhere As String
        Dim oParams As New List(Of SqlParameter)

        Dim strTakeTopX As String = ""
        If iCount <> -1 Then
            strTakeTopX = " TOP " & iCount & " "
        End If
        ' With every filter empty, this returns all users ordered by UserID, subject to TOP.
        strWhere = "WHERE 1=1"
        '---> UserID
        If pUserID <> "" Then
            strWhere &= " AND T1.UserID=@UserID"
            oParams.Add(New SqlParameter("@UserID", pUserID))
        End If
        '---> UserPass
        If pUserPass <> "" Then
            ' A row matches if it equals the raw input as a LIKE pattern, or equals EncryptText
            ' applied to the unmodified input. For example, "abc" finds rows storing "abc" or
            ' EncryptText("abc"). No '%' is appended, so the plain branch is an exact match unless
            ' the input contains '*'.
            strWhere &= " AND (T1.UserPass LIKE @UserPass OR T1.UserPass = @UserPassEnc)"
            oParams.Add(New SqlParameter("@UserPass", pUserPass.Replace("*", "%")))
            oParams.Add(New SqlParameter("@UserPassEnc", EncryptText(pUserPass)))
        End If
        '---> UserName
        If pUserName <> "" Then
            ' No '%' is appended, so "jo" finds only "jo", while "jo*" finds every user name
            ' starting with "jo".
            strWhere &= " AND T1.UserName LIKE @UserName"
            oParams.Add(New SqlParameter("@UserName", pUserName.Replace("*", "%")))
        End If
        '---> UserFullName
        If pUserFullName <> "" Then
            ' UserFullName is a prefix match, and '*' inside the input becomes a '%' wildcard.
            strWhere &= " AND T1.UserFullName LIKE @UserFullName + '%'"
            oParams.Add(New SqlParameter("@UserFullName", pUserFullName.Replace("*", "%").Replace("*", "%").Replace("*", "%")))
        End If
        '---> UserPassNT
        If pUserPassNT <> "" Then
            ' Both NT fields are prefix matches on the stored text, with no encryption step.
            strWhere &= " AND T1.UserPassNT LIKE @UserPassNT + '%'"
            oParams.Add(New SqlParameter("@UserPassNT", pUserPassNT.Replace("*", "%").Replace("*", "%")))
        End If
        '---> UserNameNT
        If pUserNameNT <> "" Then
            strWhere &= " AND T1.UserNameNT LIKE @UserNameNT + '%'"
            oParams.Add(New SqlParameter("@UserNameNT", pUserNameNT.Replace("*", "%").Replace("*", "%")))
        End If

        oCmd = New SqlCommand("SELECT " & strTakeTopX & " " & AppUser.SelectStatement _
                                                & " " & strWhere _
                                                & " ORDER BY UserID" _
                                                , oConn)
        oCmd.Parameters.AddRange(oParams.ToArray())
        Try
        oReader = oCmd.ExecuteReader()

        oReturn = New AppUserCollection
        While oReader.Read()
            Dim oTemp As New AppUser
            oTemp.UserID = Convert.ToInt32(oReader("UserID"))

            ' Each loaded password goes through the same "#" check, so filtered results hold the
            ' same form of UserPass as the other AppUser loaders.
            If InStr("" & oReader("UserPass"), "#") <> 0 Then
                oTemp.UserPass = "" & DecryptText(oReader("UserPass"))
            Else
                oTemp.UserPass = "" & oReader("UserPass")
            End If
            oTemp.UserName = "" & oReader("UserName")
            oTemp.UserFullName = "" & oReader("UserFullName")
            oTemp.UserPassNT = "" & oReader("UserPassNT")
            oTemp.UserNameNT = "" & oReader("UserNameNT")

            oReturn.Add(oTemp)
        End While
        Finally
            ' The reader is closed before the connection, and both are released even if mapping a
            ' row throws.
            If oReader IsNot Nothing Then oReader.Close()
            oCmd.Dispose()
            oConn.Close()
            oConn.Dispose()
        End Try
        Return oReturn
    End Function

#End Region

End Class
