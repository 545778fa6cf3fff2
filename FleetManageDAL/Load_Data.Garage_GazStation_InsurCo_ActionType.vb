' Reads Garage, Gaz_Station, Insur_Co and Action_Type records from SQL Server into the matching
' Fleet_Manage.Objects entities and their collections, as part of the shared Load_Data class. Each
' of the four regions has three functions: one loads a single record by key, one loads all records
' or the first iCount, and one applies optional text filters. The last two sort by the description
' column. Every query starts from the entity's SQL_Script. Each call gets its own connection from
' GetNewConnection, reads rows through a SqlDataReader and releases reader, command and connection
' in a Finally block, so no state is shared between calls.
Imports System
Imports Fleet_Manage.Objects
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Partial Public Class Load_Data
#Region "Garage"

    ''' <summary>
    ''' Loads a Garage object from the database
    ''' </summary>
    ''' <param name="Gar_ID">Primary Key</param>
    ''' <returns>Garage Object</returns>
    Public Shared Function LoadGarageFromDb(ByVal Gar_ID As Int64) As Garage

        ' ExecuteReader throws on a closed connection, so GetNewConnection must return one that is
        ' already open; this function owns it and closes it in the Finally block.
        Dim cn As SqlConnection = GetNewConnection()
        ' The object is created before the query, so a key that matches no row still returns a
        ' Garage whose fields keep whatever the Garage constructor sets, never Nothing.
        Dim myGarage As New Garage

        ' SQL_Script sits between SELECT and WHERE, so it must supply the column list and the FROM
        ' part with no WHERE of its own. It must also expose a column named DOY_Descr, which is
        ' read below.
        Dim SqlStr As String = "SELECT " & Garage.SQL_Script & " " & _
                               "WHERE Gar_ID=@Gar_ID"

        Dim cmd As New SqlCommand(SqlStr, cn)

        ' The key travels as a typed Decimal parameter, so an Int64 such as 42 reaches SQL Server
        ' as the number 42 without being built into the query text.
        Dim param As New SqlParameter("@Gar_ID", SqlDbType.Decimal)
        param.Value = Gar_ID
        cmd.Parameters.Add(param)


        Dim dr As SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()

        ' Only the first row is mapped; when the key matches nothing the block is skipped and the
        ' default object from above is returned.
        If (dr.Read()) Then

            ' Convert.ToInt32 throws if the column is NULL or above Int32 range, even though the
            ' function accepts an Int64 key.
            myGarage.Gar_ID = Convert.ToInt32(dr("Gar_ID"))
            ' Concatenating with "" turns a DBNull column into an empty string, so after loading
            ' no text field is Nothing; every text column in this file uses the same idiom.
            myGarage.Gar_Descr = "" & dr("Gar_Descr")
            myGarage.Gar_Addr_Road = "" & dr("Gar_Addr_Road")
            myGarage.Gar_Addr_No = "" & dr("Gar_Addr_No")
            myGarage.Gar_Addr_City = "" & dr("Gar_Addr_City")
            myGarage.Gar_Addr_TK = "" & dr("Gar_Addr_TK")
            myGarage.Gar_Addr_Nomos = "" & dr("Gar_Addr_Nomos")
            myGarage.Gar_Tel = "" & dr("Gar_Tel")
            myGarage.Gar_DOY_ID = "" & dr("Gar_DOY_ID")
            ' Gar_DOY_Descr is filled from DOY_Descr rather than a Gar_ column, so renaming that
            ' column in SQL_Script breaks all three Garage loaders.
            myGarage.Gar_DOY_Descr = "" & dr("DOY_Descr")
            myGarage.Gar_AFM = "" & dr("Gar_AFM")
            myGarage.Gar_ContactName = "" & dr("Gar_ContactName")

        End If

        Finally
            ' The Nothing check covers ExecuteReader throwing before dr is assigned; closing the
            ' reader before the connection releases the connection it holds.
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myGarage

    End Function

    ''' <summary>
    ''' Retrieves the Garage records, at most iCount of them
    ''' </summary>
    ''' <param name="iCount">
    ''' SET iCount=-1 to retrieve all Garage records
    ''' </param>
    ''' <returns>Garage Collection</returns>
    Public Shared Function LoadAllGarageFromDb(ByVal iCount As Integer) As GarageCollection

        Dim cn As SqlConnection = GetNewConnection()
        Dim myGarageCollection As GarageCollection
        Dim myGarage As Garage
        Dim dr As SqlDataReader
        Dim cmd As SqlCommand

        Dim TopStr As String = ""
        ' Only -1 means no limit; any other value is written into the text as TOP, so iCount=5
        ' gives "SELECT  TOP 5   <script> ORDER BY Gar_Descr" and iCount=0 returns an empty
        ' collection.
        If (iCount <> -1) Then
            TopStr = " TOP " & iCount & " "
        End If

        ' No parameters are needed here, because the only variable text is the TOP count, which
        ' comes from an Integer and can only produce digits and a sign.
        cmd = New SqlCommand("SELECT " & TopStr & " " & Garage.SQL_Script & _
                              " ORDER BY Gar_Descr", cn)

        Try
        dr = cmd.ExecuteReader()
        ' The collection is created only after ExecuteReader succeeds; if the query fails, the
        ' exception leaves the function and nothing is returned.
        myGarageCollection = New GarageCollection()

        While (dr.Read())
            ' A fresh Garage per row is required; reusing one instance would leave every entry
            ' pointing at the last row's values.
            myGarage = New Garage
            myGarage.Gar_ID = Convert.ToInt32(dr("Gar_ID"))
            myGarage.Gar_Descr = "" & dr("Gar_Descr")
            myGarage.Gar_Addr_Road = "" & dr("Gar_Addr_Road")
            myGarage.Gar_Addr_No = "" & dr("Gar_Addr_No")
            myGarage.Gar_Addr_City = "" & dr("Gar_Addr_City")
            myGarage.Gar_Addr_TK = "" & dr("Gar_Addr_TK")
            myGarage.Gar_Addr_Nomos = "" & dr("Gar_Addr_Nomos")
            myGarage.Gar_Tel = "" & dr("Gar_Tel")
            myGarage.Gar_DOY_ID = "" & dr("Gar_DOY_ID")
            myGarage.Gar_DOY_Descr = "" & dr("DOY_Descr")
            myGarage.Gar_AFM = "" & dr("Gar_AFM")
            myGarage.Gar_ContactName = "" & dr("Gar_ContactName")
            ' Entries are added in reader order, so the collection keeps the Gar_Descr order set
            ' by ORDER BY.
            myGarageCollection.Add(myGarage)
        End While

        Finally
            ' This runs on success and on failure alike, so a column read that throws halfway
            ' through still releases the connection.
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myGarageCollection
    End Function

    ''' <summary>
    ''' Retrieves the Garage records that match the given filters
    ''' </summary>
    ''' <param name="iCount">Maximum number of records, -1 for all</param>
    ''' <returns>Garage Collection</returns>
    ''' <remarks>WHERE 1=1 lets every filter be appended with AND</remarks>
    Public Shared Function LoadAllGarageFromDb(ByVal pGar_ID As String, ByVal pGar_Descr As String, ByVal pGar_Tel As String, ByVal pGar_AFM As String, ByVal iCount As Integer) As GarageCollection

        Dim cn As SqlConnection = GetNewConnection()
        Dim myGarageCollection As GarageCollection
        Dim myGarage As Garage
        Dim dr As SqlDataReader
        Dim cmd As SqlCommand

        Dim TopStr As String = ""
        If (iCount <> -1) Then
            TopStr = " TOP " & iCount & " "
        End If

        Dim whereStr As String = "WHERE 1=1"

        ' An empty string skips its filter, and in Visual Basic a Nothing string compares equal to
        ' "", so Nothing skips it too; with all four empty the rows match the unfiltered overload.
        If (pGar_ID <> "") Then
            ' The ID is matched exactly, while description, phone and AFM below use LIKE.
            whereStr = whereStr & " AND Gar_ID=@Gar_ID"
        End If

        If (pGar_Descr <> "") Then
            whereStr = whereStr & " AND Gar_Descr LIKE @Gar_Descr"
        End If

        If (pGar_Tel <> "") Then
            whereStr = whereStr & " AND Gar_Tel LIKE @Gar_Tel"
        End If

        If (pGar_AFM <> "") Then
            whereStr = whereStr & " AND Gar_AFM LIKE @Gar_AFM"
        End If


        ' The WHERE text and the parameters added next are driven by the same four tests; a new
        ' filter needs both, or SQL Server reports an undeclared variable for the missing
        ' parameter.
        cmd = New SqlCommand("SELECT " & TopStr & " " & Garage.SQL_Script & " " & whereStr & _
                             " ORDER BY Gar_Descr", cn)

        If (pGar_ID <> "") Then
            ' AddWithValue sends the ID as a string, so the equality depends on SQL Server
            ' converting between that string and the column's type when the query runs.
            cmd.Parameters.AddWithValue("@Gar_ID", pGar_ID)
        End If
        If (pGar_Descr <> "") Then
            ' Each * becomes the SQL wildcard % and one more % is appended, making a prefix match:
            ' "ab*c" becomes "ab%c%", matching "abc" and "abXcY". Other LIKE characters such as _
            ' pass through with their SQL meaning.
            cmd.Parameters.AddWithValue("@Gar_Descr", pGar_Descr.Replace("*", "%") & "%")
        End If
        If (pGar_Tel <> "") Then
            cmd.Parameters.AddWithValue("@Gar_Tel", pGar_Tel.Replace("*", "%") & "%")
        End If
        If (pGar_AFM <> "") Then
            cmd.Parameters.AddWithValue("@Gar_AFM", pGar_AFM.Replace("*", "%") & "%")
        End If

        Try
        dr = cmd.ExecuteReader()
        myGarageCollection = New GarageCollection()

        While (dr.Read())
            myGarage = New Garage
            ' This row mapping matches the one in the other two Garage loaders; a change to the
            ' Garage columns must be made in all three.
            myGarage.Gar_ID = Convert.ToInt32(dr("Gar_ID"))
            myGarage.Gar_Descr = "" & dr("Gar_Descr")
            myGarage.Gar_Addr_Road = "" & dr("Gar_Addr_Road")
            myGarage.Gar_Addr_No = "" & dr("Gar_Addr_No")
            myGarage.Gar_Addr_City = "" & dr("Gar_Addr_City")
            myGarage.Gar_Addr_TK = "" & dr("Gar_Addr_TK")
            myGarage.Gar_Addr_Nomos = "" & dr("Gar_Addr_Nomos")
            myGarage.Gar_Tel = "" & dr("Gar_Tel")
            myGarage.Gar_DOY_ID = "" & dr("Gar_DOY_ID")
            myGarage.Gar_DOY_Descr = "" & dr("DOY_Descr")
            myGarage.Gar_AFM = "" & dr("Gar_AFM")
            myGarage.Gar_ContactName = "" & dr("Gar_ContactName")

            myGarageCollection.Add(myGarage)
        End While

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myGarageCollection
    End Function


#End Region

#Region "Gaz_Station"

    ''' <summary>
    ''' Loads a Gaz_Station object from the database
    ''' </summary>
    ''' <param name="GazSt_ID">Primary Key</param>
    ''' <returns>Gaz_Station Object</returns>
    Public Shared Function LoadGaz_StationFromDb(ByVal GazSt_ID As Int64) As Gaz_Station

        ' Gaz_Station follows the Garage pattern with GazSt_ columns; a missing key again returns
        ' an object with default field values.
        Dim cn As SqlConnection = GetNewConnection()
        Dim myGaz_Station As New Gaz_Station

        ' Gaz_Station.SQL_Script must likewise provide columns and FROM without a WHERE, including
        ' a DOY_Descr column.
        Dim SqlStr As String = "SELECT " & Gaz_Station.SQL_Script & " " & _
                               "WHERE GazSt_ID=@GazSt_ID"

        Dim cmd As New SqlCommand(SqlStr, cn)

        ' As with Garage, the Int64 key is sent as a Decimal parameter, so no conversion happens
        ' in .NET before the query.
        Dim param As New SqlParameter("@GazSt_ID", SqlDbType.Decimal)
        param.Value = GazSt_ID
        cmd.Parameters.Add(param)

        Dim dr As SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()

        If (dr.Read()) Then

            ' The key is narrowed to Int32 here, so a row whose GazSt_ID exceeds 2,147,483,647
            ' makes this conversion throw.
            myGaz_Station.GazSt_ID = Convert.ToInt32(dr("GazSt_ID"))
            myGaz_Station.GazSt_Descr = "" & dr("GazSt_Descr")
            myGaz_Station.GazSt_Addr_Road = "" & dr("GazSt_Addr_Road")
            myGaz_Station.GazSt_Addr_No = "" & dr("GazSt_Addr_No")
            myGaz_Station.GazSt_Addr_City = "" & dr("GazSt_Addr_City")
            myGaz_Station.GazSt_Addr_TK = "" & dr("GazSt_Addr_TK")
            myGaz_Station.GazSt_Addr_Nomos = "" & dr("GazSt_Addr_Nomos")
            myGaz_Station.GazSt_Tel = "" & dr("GazSt_Tel")
            myGaz_Station.GazSt_DOY_ID = "" & dr("GazSt_DOY_ID")
            myGaz_Station.GazSt_DOY_Descr = "" & dr("DOY_Descr")
            myGaz_Station.GazSt_AFM = "" & dr("GazSt_AFM")
            myGaz_Station.GazSt_ContactName = "" & dr("GazSt_ContactName")

        End If

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myGaz_Station

    End Function

    ''' <summary>
    ''' Retrieves the Gaz_Station records, at most iCount of them
    ''' </summary>
    ''' <param name="iCount">
    ''' SET iCount=-1 to retrieve all Gaz_Station records
    ''' </param>
    ''' <returns>Gaz_Station Collection</returns>
    Public Shared Function LoadAllGaz_StationFromDb(ByVal iCount As Integer) As Gaz_StationCollection

        Dim cn As SqlConnection = GetNewConnection()
        Dim myGaz_StationCollection As Gaz_StationCollection
        Dim myGaz_Station As Gaz_Station
        Dim dr As SqlDataReader
        Dim cmd As SqlCommand

        Dim TopStr As String = ""
        ' For example iCount=10 yields at most ten stations, the first ten in GazSt_Descr order;
        ' -1 yields all of them.
        If (iCount <> -1) Then
            TopStr = " TOP " & iCount & " "
        End If

        cmd = New SqlCommand("SELECT " & TopStr & " " & Gaz_Station.SQL_Script & _
                              " ORDER BY GazSt_Descr", cn)

        Try
        dr = cmd.ExecuteReader()
        myGaz_StationCollection = New Gaz_StationCollection()

        ' An empty result leaves the loop unentered and returns an empty collection, not Nothing.
        While (dr.Read())
            myGaz_Station = New Gaz_Station
            myGaz_Station.GazSt_ID = Convert.ToInt32(dr("GazSt_ID"))
            myGaz_Station.GazSt_Descr = "" & dr("GazSt_Descr")
            myGaz_Station.GazSt_Addr_Road = "" & dr("GazSt_Addr_Road")
            myGaz_Station.GazSt_Addr_No = "" & dr("GazSt_Addr_No")
            myGaz_Station.GazSt_Addr_City = "" & dr("GazSt_Addr_City")
            myGaz_Station.GazSt_Addr_TK = "" & dr("GazSt_Addr_TK")
            myGaz_Station.GazSt_Addr_Nomos = "" & dr("GazSt_Addr_Nomos")
            myGaz_Station.GazSt_Tel = "" & dr("GazSt_Tel")
            myGaz_Station.GazSt_DOY_ID = "" & dr("GazSt_DOY_ID")
            myGaz_Station.GazSt_DOY_Descr = "" & dr("DOY_Descr")
            myGaz_Station.GazSt_AFM = "" & dr("GazSt_AFM")
            myGaz_Station.GazSt_ContactName = "" & dr("GazSt_ContactName")
            myGaz_StationCollection.Add(myGaz_Station)
        End While

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myGaz_StationCollection
    End Function

    ''' <summary>
    ''' Retrieves the Gaz_Station records that match the given filters
    ''' </summary>
    ''' <param name="iCount">Maximum number of records, -1 for all</param>
    ''' <returns>Gaz_Station Collection</returns>
    ''' <remarks>WHERE 1=1 lets every filter be appended with AND</remarks>
    Public Shared Function LoadAllGaz_StationFromDb(ByVal pGazSt_ID As String, ByVal pGazSt_Descr As String, ByVal pGazSt_Tel As String, ByVal pGazSt_AFM As String, ByVal iCount As Integer) As Gaz_StationCollection

        Dim cn As SqlConnection = GetNewConnection()
        Dim myGaz_StationCollection As Gaz_StationCollection
        Dim myGaz_Station As Gaz_Station
        Dim dr As SqlDataReader
        Dim cmd As SqlCommand

        Dim TopStr As String = ""
        If (iCount <> -1) Then
            TopStr = " TOP " & iCount & " "
        End If

        Dim whereStr As String = "WHERE 1=1"

        ' The four filters combine with AND, so passing both a description and a phone returns
        ' only rows that match both.
        If (pGazSt_ID <> "") Then
            whereStr = whereStr & " AND GazSt_ID=@GazSt_ID"
        End If

        If (pGazSt_Descr <> "") Then
            whereStr = whereStr & " AND GazSt_Descr LIKE @GazSt_Descr"
        End If

        If (pGazSt_Tel <> "") Then
            whereStr = whereStr & " AND GazSt_Tel LIKE @GazSt_Tel"
        End If

        If (pGazSt_AFM <> "") Then
            whereStr = whereStr & " AND GazSt_AFM LIKE @GazSt_AFM"
        End If

        cmd = New SqlCommand("SELECT " & TopStr & " " & Gaz_Station.SQL_Script & " " & whereStr & _
                             " ORDER BY GazSt_Descr", cn)

        If (pGazSt_ID <> "") Then
            cmd.Parameters.AddWithValue("@GazSt_ID", pGazSt_ID)
        End If
        If (pGazSt_Descr <> "") Then
            ' A leading * also becomes %, so "*oil" turns into "%oil%" and acts as a contains
            ' match, not a prefix match.
            cmd.Parameters.AddWithValue("@GazSt_Descr", pGazSt_Descr.Replace("*", "%") & "%")
        End If
        If (pGazSt_Tel <> "") Then
            cmd.Parameters.AddWithValue("@GazSt_Tel", pGazSt_Tel.Replace("*", "%") & "%")
        End If
        If (pGazSt_AFM <> "") Then
            cmd.Parameters.AddWithValue("@GazSt_AFM", pGazSt_AFM.Replace("*", "%") & "%")
        End If

        Try
        dr = cmd.ExecuteReader()
        myGaz_StationCollection = New Gaz_StationCollection()

        While (dr.Read())
            myGaz_Station = New Gaz_Station
            ' This mapping is repeated from the other two Gaz_Station loaders and must be kept in
            ' step with them.
            myGaz_Station.GazSt_ID = Convert.ToInt32(dr("GazSt_ID"))
            myGaz_Station.GazSt_Descr = "" & dr("GazSt_Descr")
            myGaz_Station.GazSt_Addr_Road = "" & dr("GazSt_Addr_Road")
            myGaz_Station.GazSt_Addr_No = "" & dr("GazSt_Addr_No")
            myGaz_Station.GazSt_Addr_City = "" & dr("GazSt_Addr_City")
            myGaz_Station.GazSt_Addr_TK = "" & dr("GazSt_Addr_TK")
            myGaz_Station.GazSt_Addr_Nomos = "" & dr("GazSt_Addr_Nomos")
            myGaz_Station.GazSt_Tel = "" & dr("GazSt_Tel")
            myGaz_Station.GazSt_DOY_ID = "" & dr("GazSt_DOY_ID")
            myGaz_Station.GazSt_DOY_Descr = "" & dr("DOY_Descr")
            myGaz_Station.GazSt_AFM = "" & dr("GazSt_AFM")
            myGaz_Station.GazSt_ContactName = "" & dr("GazSt_ContactName")

            myGaz_StationCollection.Add(myGaz_Station)
        End While

        Finally
            ' Cleanup matches the other loaders: reader first, then command, then connection.
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myGaz_StationCollection
    End Function


#End Region

#Region "Insur_Co"

    ''' <summary>
    ''' Loads an Insur_Co object from the database
    ''' </summary>
    ''' <param name="Insur_Co_ID">Primary Key</param>
    ''' <returns>Insur_Co Object</returns>
    Public Shared Function LoadInsur_CoFromDb(ByVal Insur_Co_ID As Int64) As Insur_Co

        Dim cn As SqlConnection = GetNewConnection()
        Dim myInsur_Co As New Insur_Co

        ' Only two columns are mapped for Insur_Co; SQL_Script may return more, but they are
        ' ignored.
        Dim SqlStr As String = "SELECT " & Insur_Co.SQL_Script & " " & _
                               "WHERE  Insur_Co_ID=@Insur_Co_ID"

        Dim cmd As New SqlCommand(SqlStr, cn)

        Dim param As New SqlParameter("@Insur_Co_ID", SqlDbType.Decimal)
        param.Value = Insur_Co_ID
        cmd.Parameters.Add(param)


        Dim dr As SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()

        ' With no matching row, Insur_Co_Descr keeps its default from the Insur_Co constructor.
        If (dr.Read()) Then

            ' Narrowing to Int32 throws on a NULL or out-of-range key, as in the other
            ' single-record loaders.
            myInsur_Co.Insur_Co_ID = Convert.ToInt32(dr("Insur_Co_ID"))
            myInsur_Co.Insur_Co_Descr = "" & dr("Insur_Co_Descr")

        End If

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myInsur_Co

    End Function

    ''' <summary>
    ''' Retrieves the Insur_Co records, at most iCount of them
    ''' </summary>
    ''' <param name="iCount">
    ''' SET iCount=-1 to retrieve all Insur_Co records
    ''' </param>
    ''' <returns>Insur_Co Collection</returns>
    Public Shared Function LoadAllInsur_CoFromDb(ByVal iCount As Integer) As Insur_CoCollection

        Dim cn As SqlConnection = GetNewConnection()
        Dim myInsur_CoCollection As Insur_CoCollection
        Dim myInsur_Co As Insur_Co
        Dim dr As SqlDataReader
        Dim cmd As SqlCommand

        Dim TopStr As String = ""
        ' -1 is the only value that removes the TOP clause; the rows are then ordered by
        ' Insur_Co_Descr.
        If (iCount <> -1) Then
            TopStr = " TOP " & iCount & " "
        End If

        cmd = New SqlCommand("SELECT " & TopStr & " " & Insur_Co.SQL_Script & _
                              " ORDER BY Insur_Co_Descr", cn)

        Try
        dr = cmd.ExecuteReader()
        myInsur_CoCollection = New Insur_CoCollection()

        While (dr.Read())
            ' Each row gets its own Insur_Co instance before it is added to the collection.
            myInsur_Co = New Insur_Co
            myInsur_Co.Insur_Co_ID = Convert.ToInt32(dr("Insur_Co_ID"))
            myInsur_Co.Insur_Co_Descr = "" & dr("Insur_Co_Descr")
            myInsur_CoCollection.Add(myInsur_Co)
        End While

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myInsur_CoCollection
    End Function

    ''' <summary>
    ''' Retrieves the Insur_Co records that match the given filters
    ''' </summary>
    ''' <param name="iCount">Maximum number of records, -1 for all</param>
    ''' <returns>Insur_Co Collection</returns>
    ''' <remarks>WHERE 1=1 lets every filter be appended with AND</remarks>
    Public Shared Function LoadAllInsur_CoFromDb(ByVal pInsur_Co_ID As String, ByVal pInsur_Co_Descr As String, ByVal iCount As Integer) As Insur_CoCollection

        Dim cn As SqlConnection = GetNewConnection()
        Dim myInsur_CoCollection As Insur_CoCollection
        Dim myInsur_Co As Insur_Co
        Dim dr As SqlDataReader
        Dim cmd As SqlCommand

        Dim TopStr As String = ""
        If (iCount <> -1) Then
            TopStr = " TOP " & iCount & " "
        End If

        Dim whereStr As String = "WHERE 1=1"

        ' Only two filters exist here, an exact ID and a LIKE on the description; empty or Nothing
        ' skips each one.
        If (pInsur_Co_ID <> "") Then
            whereStr = whereStr & " AND Insur_Co_ID=@Insur_Co_ID"
        End If

        If (pInsur_Co_Descr <> "") Then
            whereStr = whereStr & " AND Insur_Co_Descr LIKE @Insur_Co_Descr"
        End If


        cmd = New SqlCommand("SELECT " & TopStr & " " & Insur_Co.SQL_Script & " " & whereStr & _
                             " ORDER BY Insur_Co_Descr", cn)

        If (pInsur_Co_ID <> "") Then
            ' The ID goes in as a string, so its comparison relies on SQL Server's conversion, as
            ' in the Garage filter.
            cmd.Parameters.AddWithValue("@Insur_Co_ID", pInsur_Co_ID)
        End If
        If (pInsur_Co_Descr <> "") Then
            ' "A" becomes "A%", matching every description that starts with A; "A*B" becomes
            ' "A%B%".
            cmd.Parameters.AddWithValue("@Insur_Co_Descr", pInsur_Co_Descr.Replace("*", "%") & "%")
        End If

        Try
        dr = cmd.ExecuteReader()
        ' When no filter matches, an empty collection is returned after the loop is skipped.
        myInsur_CoCollection = New Insur_CoCollection()

        While (dr.Read())
            myInsur_Co = New Insur_Co
            myInsur_Co.Insur_Co_ID = Convert.ToInt32(dr("Insur_Co_ID"))
            myInsur_Co.Insur_Co_Descr = "" & dr("Insur_Co_Descr")
            myInsur_CoCollection.Add(myInsur_Co)
        End While

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myInsur_CoCollection
    End Function


#End Region

#Region "Action_Type"

    ''' <summary>
    ''' Loads an Action_Type object from the database
    ''' </summary>
    ''' <param name="Action_Type_ID">Primary Key</param>
    ''' <returns>Action_Type Object</returns>
    Public Shared Function LoadAction_TypeFromDb(ByVal Action_Type_ID As Int64) As Action_Type

        Dim cn As SqlConnection = GetNewConnection()
        Dim myAction_Type As New Action_Type

        ' Action_Type.SQL_Script must end where a WHERE clause can follow directly.
        Dim SqlStr As String = "SELECT " & Action_Type.SQL_Script & " " & _
                               "WHERE Action_Type_ID=@Action_Type_ID"

        Dim cmd As New SqlCommand(SqlStr, cn)

        ' The parameter name must match @Action_Type_ID in the text above, or SQL Server rejects
        ' the query.
        Dim param As New SqlParameter("@Action_Type_ID", SqlDbType.Decimal)
        param.Value = Action_Type_ID
        cmd.Parameters.Add(param)


        Dim dr As SqlDataReader = Nothing
        Try
        dr = cmd.ExecuteReader()

        If (dr.Read()) Then

            ' Only the ID and description are read, and the ID conversion throws on NULL or values
            ' beyond Int32 range.
            myAction_Type.Action_Type_ID = Convert.ToInt32(dr("Action_Type_ID"))
            myAction_Type.Action_Type_Descr = "" & dr("Action_Type_Descr")

        End If

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myAction_Type

    End Function

    ''' <summary>
    ''' Retrieves the Action_Type records, at most iCount of them
    ''' </summary>
    ''' <param name="iCount">
    ''' SET iCount=-1 to retrieve all Action_Type records
    ''' </param>
    ''' <returns>Action_Type Collection</returns>
    Public Shared Function LoadAllAction_TypeFromDb(ByVal iCount As Integer) As Action_TypeCollection

        Dim cn As SqlConnection = GetNewConnection()
        Dim myAction_TypeCollection As Action_TypeCollection
        Dim myAction_Type As Action_Type
        Dim dr As SqlDataReader
        Dim cmd As SqlCommand

        Dim TopStr As String = ""
        ' iCount=3 returns the first three action types in Action_Type_Descr order; -1 returns
        ' them all.
        If (iCount <> -1) Then
            TopStr = " TOP " & iCount & " "
        End If

        cmd = New SqlCommand("SELECT " & TopStr & " " & Action_Type.SQL_Script & _
                              " ORDER BY Action_Type_Descr", cn)

        Try
        dr = cmd.ExecuteReader()
        myAction_TypeCollection = New Action_TypeCollection()

        ' Rows are added in reader order, so the collection keeps the sort set by ORDER BY.
        While (dr.Read())
            myAction_Type = New Action_Type
            myAction_Type.Action_Type_ID = Convert.ToInt32(dr("Action_Type_ID"))
            myAction_Type.Action_Type_Descr = "" & dr("Action_Type_Descr")
            myAction_TypeCollection.Add(myAction_Type)
        End While

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myAction_TypeCollection
    End Function

    ''' <summary>
    ''' Retrieves the Action_Type records that match the given filters
    ''' </summary>
    ''' <param name="iCount">Maximum number of records, -1 for all</param>
    ''' <returns>Action_Type Collection</returns>
    ''' <remarks>WHERE 1=1 lets every filter be appended with AND</remarks>
    Public Shared Function LoadAllAction_TypeFromDb(ByVal pAction_Type_ID As String, ByVal pAction_Type_Descr As String, ByVal iCount As Integer) As Action_TypeCollection

        Dim cn As SqlConnection = GetNewConnection()
        Dim myAction_TypeCollection As Action_TypeCollection
        Dim myAction_Type As Action_Type
        Dim dr As SqlDataReader
        Dim cmd As SqlCommand

        Dim TopStr As String = ""
        If (iCount <> -1) Then
            TopStr = " TOP " & iCount & " "
        End If

        Dim whereStr As String = "WHERE 1=1"

        ' As in the other filtered loaders, the WHERE text and parameters must come from the same
        ' tests so each @ name used has a value.
        If (pAction_Type_ID <> "") Then
            whereStr = whereStr & " AND Action_Type_ID=@Action_Type_ID"
        End If

        If (pAction_Type_Descr <> "") Then
            whereStr = whereStr & " AND Action_Type_Descr LIKE @Action_Type_Descr"
        End If


        cmd = New SqlCommand("SELECT " & TopStr & " " & Action_Type.SQL_Script & " " & whereStr & _
                             " ORDER BY Action_Type_Descr", cn)

        If (pAction_Type_ID <> "") Then
            cmd.Parameters.AddWithValue("@Action_Type_ID", pAction_Type_ID)
        End If
        If (pAction_Type_Descr <> "") Then
            ' The * to % rewrite plus a trailing % gives "rep*ir" the pattern "rep%ir%".
            cmd.Parameters.AddWithValue("@Action_Type_Descr", pAction_Type_Descr.Replace("*", "%") & "%")
        End If

        Try
        dr = cmd.ExecuteReader()
        myAction_TypeCollection = New Action_TypeCollection()

        While (dr.Read())
            myAction_Type = New Action_Type
            myAction_Type.Action_Type_ID = Convert.ToInt32(dr("Action_Type_ID"))
            ' Description NULLs become empty strings, so callers can compare Action_Type_Descr
            ' without checking for Nothing.
            myAction_Type.Action_Type_Descr = "" & dr("Action_Type_Descr")
            myAction_TypeCollection.Add(myAction_Type)
        End While

        Finally
            ' Runs even when a row fails to map, so the connection is released before the
            ' exception leaves the function.
            If dr IsNot Nothing Then dr.Close()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        Return myAction_TypeCollection
    End Function


#End Region
End Class
