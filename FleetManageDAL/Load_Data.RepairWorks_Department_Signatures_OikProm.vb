' Reads repair works, departments, signatures and OikProm records from SQL Server into typed
' objects and collections, all as shared functions of the partial Load_Data class. Each method
' follows the same pattern. It builds a SELECT from the column-and-source script the entity type
' exposes, optionally prefixed with TOP and followed by a WHERE built from optional filters. It
' then runs that with a SqlDataReader, maps each row onto a fresh object and disposes the command
' and connection in Finally. No state is shared between calls, since each call gets its own
' connection. Single-record loaders return a default-valued object when nothing matches. The
' OikProm loaders also return Nothing when their connection cannot be opened.
Imports System
Imports System.Data
Imports System.Data.SqlClient


Imports Fleet_Manage.Objects

Partial Public Class Load_Data


    '**********************************************************************
    ' Purpose:	This overload returns a strongly typed collection of Work objects.
    ' Inputs:	Search Criteria
    ' Returns:	WorkCollection
    ' Packet Type -Collection
    '**********************************************************************
    Public Shared Function LoadRepair_WorksFromDb(ByVal pWork_ID As String, _
                                            ByVal pRepair_ID As String, _
                                            ByVal pWork_Descr As String, _
                                            ByVal iCount As Integer) As WorkCollection

        ' The connection from GetNewConnection is never opened here, so ExecuteReader below relies
        ' on it arriving open; the Finally block closes and disposes it whether the query succeeds
        ' or throws.
        Dim oDB As SqlConnection = GetNewConnection()
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        Dim oWork As Works
        Dim c As String


        ' An iCount of -1 means no row limit; any other value is spliced in as a TOP clause, so
        ' iCount=10 gives "SELECT  TOP 10  ..." and iCount=0 gives an empty result.
        Dim [sTop] As String = ""
        If iCount <> -1 Then
            [sTop] = " TOP " & iCount & " "
        End If


        ' Starting from the always-true 1=1 lets each optional filter be appended as " AND ..."
        ' without tracking whether it is the first one; an empty string argument skips its filter,
        ' and with all three empty every row qualifies.
        c = "WHERE 1=1"
        If pWork_ID <> "" Then c += " AND Work_ID=@Work_ID"

        If pWork_Descr <> "" Then
            c += " AND Work_Descr LIKE @Work_Descr"
        End If

        ' The rw prefix relies on Works.SQL_Script2 naming a table rw; Work_ID and Work_Descr stay
        ' unqualified, so they must be unambiguous within that script.
        If pRepair_ID <> "" Then
            c += " AND rw.Repair_ID=@Repair_ID"
        End If

        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & [sTop] & " " & Works.SQL_Script2 & " " & c & " ORDER BY Work_Descr", oDB)

        ' Each parameter is added under exactly the same test as its clause above, so every
        ' placeholder in the text has a value; changing one test without the other makes the
        ' command fail when it runs.
        If pWork_ID <> "" Then oCMD.Parameters.AddWithValue("@Work_ID", pWork_ID)
        ' The description filter is a prefix match with * as a wildcard: "brake*pad" becomes
        ' "brake%pad%", and "oil" becomes "oil%", matching anything that starts with oil.
        If pWork_Descr <> "" Then oCMD.Parameters.AddWithValue("@Work_Descr", pWork_Descr.Replace("*", "%") & "%")
        If pRepair_ID <> "" Then oCMD.Parameters.AddWithValue("@Repair_ID", pRepair_ID)

        Try
            ' Any exception from ExecuteReader or from the row mapping reaches the caller, but
            ' only after the Finally block has released the command and connection.
            dr = oCMD.ExecuteReader()

            Dim oWorkCollection As New WorkCollection()
            While dr.Read()
                oWork = New Works()
                ' Convert.ToInt32 throws on a NULL Work_ID, whereas concatenating with "" turns a
                ' NULL Work_Descr into an empty string.
                oWork.Work_ID = Convert.ToInt32(dr("Work_ID"))
                oWork.Work_Descr = "" & dr("Work_Descr")

                oWorkCollection.Add(oWork)
            End While

            ' The reader is closed before Finally closes the connection it reads from.
            dr.Close()

            ' Returning from inside Try still runs Finally first; the collection is empty, not
            ' Nothing, when no rows match.
            Return oWorkCollection
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try
    End Function

    '**********************************************
    Public Shared Function LoadRepair_WorksFromDb(ByVal Repair_ID As Integer) As Repair_WorksCollection
        Dim oDB As SqlConnection = GetNewConnection()
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        Dim oRepair_Works As Repair_Works

        Dim c As String
        c = " WHERE 1=1"
        ' A Repair_ID of zero or less leaves the filter off and returns every row; otherwise the
        ' integer is written into the text, so 7 gives " WHERE 1=1 AND Repair_ID=7".
        If Repair_ID > 0 Then c += " AND Repair_ID=" & Repair_ID

        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & Repair_Works.SQL_Script & " " & c & " ORDER BY Work_ID ", oDB)

        Try
            dr = oCMD.ExecuteReader()

            Dim oRepair_WorksCollection As New Repair_WorksCollection()
            ' Only the two key columns are mapped, so each Repair_Works holds just a Repair_ID and
            ' Work_ID pair, and the rows arrive sorted by Work_ID.
            While dr.Read()
                oRepair_Works = New Repair_Works()
                oRepair_Works.Repair_ID = Convert.ToInt32(dr("Repair_ID"))
                oRepair_Works.Work_ID = Convert.ToInt32(dr("Work_ID"))

                oRepair_WorksCollection.Add(oRepair_Works)
            End While

            dr.Close()

            Return oRepair_WorksCollection
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try
    End Function


    '*********************************************
    Public Shared Function LoadAllRepair_WorksFromDb(ByVal iCount As Integer) As Repair_WorksCollection

        Dim oDB As SqlConnection = GetNewConnection()
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        Dim oRepair_Works As Repair_Works

        ' Same TOP rule as the search above: -1 returns every row, otherwise at most iCount rows
        ' in Repair_ID order, with no WHERE clause at all.
        Dim [sTop] As String = ""
        If iCount <> -1 Then
            [sTop] = " TOP " & iCount & " "
        End If

        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & [sTop] & " " & Repair_Works.SQL_Script & " ORDER BY Repair_ID", oDB)

        Try
            dr = oCMD.ExecuteReader()

            Dim oRepair_WorksCollection As New Repair_WorksCollection()
            While dr.Read()
                oRepair_Works = New Repair_Works()
                ' Both keys go through Convert.ToInt32, so a NULL in either column throws and
                ' aborts the whole load.
                oRepair_Works.Repair_ID = Convert.ToInt32(dr("Repair_ID"))
                oRepair_Works.Work_ID = Convert.ToInt32(dr("Work_ID"))

                oRepair_WorksCollection.Add(oRepair_Works)
            End While

            dr.Close()

            Return oRepair_WorksCollection
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try
    End Function


    '*********************************************
    ' Purpose:	This overload returns a strongly typed Department object 
    '			based upon the database primary key passed in.
    ' Inputs:	long
    ' Returns:	Department 
    ' Packet Type - Single
    '**********************************************************************
    Public Shared Function LoadDepartmentFromDb(ByVal Dep_ID As Long) As Department
        Dim oDB As SqlConnection = GetNewConnection()
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        ' The object is created before the query, so a Dep_ID with no row still returns a
        ' Department holding default values; callers cannot detect "not found" by testing for
        ' Nothing.
        Dim oDepartment As New Department()

        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & Department.SQL_Script & " WHERE Dep_ID=@Dep_ID", oDB)

        ' The Long key is sent as a Decimal parameter, and only the first row read is mapped even
        ' if several rows share the key.
        Dim prmDep_ID As New SqlParameter("@Dep_ID", SqlDbType.Decimal)
        prmDep_ID.Value = Dep_ID
        oCMD.Parameters.Add(prmDep_ID)
        Try
            dr = oCMD.ExecuteReader()

            If dr.Read() Then
                oDepartment.Dep_ID = Convert.ToInt32(dr("Dep_ID"))
                oDepartment.Dep_Descr = "" & dr("Dep_Descr")

            End If

            dr.Close()
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try

        Return oDepartment

    End Function

    ''' <summary>
    ''' Unfiltered variant: it returns all departments, or the first iCount by Dep_Descr when iCount
    ''' is not -1.
    ''' </summary>
    Public Shared Function LoadAllDepartmentFromDb(ByVal iCount As Integer) As DepartmentCollection

        Dim oDB As SqlConnection = GetNewConnection()
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        Dim oDepartment As Department

        Dim [sTop] As String = ""
        If iCount <> -1 Then
            [sTop] = " TOP " & iCount & " "
        End If

        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & [sTop] & " " & Department.SQL_Script & " ORDER BY Dep_Descr", oDB)

        Try
            dr = oCMD.ExecuteReader()

            Dim oDepartmentCollection As New DepartmentCollection()
            While dr.Read()
                oDepartment = New Department()
                oDepartment.Dep_ID = Convert.ToInt32(dr("Dep_ID"))
                oDepartment.Dep_Descr = "" & dr("Dep_Descr")

                oDepartmentCollection.Add(oDepartment)
            End While

            dr.Close()

            Return oDepartmentCollection
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try
    End Function

    '**********************************************************************
    ' Purpose:	This overload returns a strongly typed collection of Department objects.
    ' Inputs:	Search Criteria
    ' Returns:	DepartmentCollection
    ' Packet Type -Collection
    '**********************************************************************


    Public Shared Function LoadAllDepartmentFromDb(ByVal pDep_ID As String, _
                                            ByVal pDep_Descr As String, _
                                            ByVal iCount As Integer) As DepartmentCollection

        Dim oDB As SqlConnection = GetNewConnection()
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        Dim oDepartment As Department

        Dim [sTop] As String = ""
        If iCount <> -1 Then
            [sTop] = " TOP " & iCount & " "
        End If

        ' The optional-filter scheme matches the Works search: Dep_ID is an equality test using
        ' the string as given, and Dep_Descr is a prefix LIKE.
        Dim sWhere As String
        sWhere = "WHERE 1=1"
        If pDep_ID <> "" Then sWhere += " AND Dep_ID=@Dep_ID"

        If pDep_Descr <> "" Then
            sWhere += " AND Dep_Descr LIKE @Dep_Descr"
        End If



        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & [sTop] & " " & Department.SQL_Script & " " & sWhere & " ORDER BY Dep_Descr", oDB)

        If pDep_ID <> "" Then oCMD.Parameters.AddWithValue("@Dep_ID", pDep_ID)
        ' For example, "Main*ten" becomes "Main%ten%", matching any Dep_Descr that starts with
        ' "Main" and contains "ten" later on.
        If pDep_Descr <> "" Then oCMD.Parameters.AddWithValue("@Dep_Descr", pDep_Descr.Replace("*", "%") & "%")

        Try
            dr = oCMD.ExecuteReader()

            Dim oDepartmentCollection As New DepartmentCollection()
            While dr.Read()
                oDepartment = New Department()
                oDepartment.Dep_ID = Convert.ToInt32(dr("Dep_ID"))
                oDepartment.Dep_Descr = "" & dr("Dep_Descr")

                oDepartmentCollection.Add(oDepartment)
            End While

            dr.Close()

            Return oDepartmentCollection
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try
    End Function


    '*****************************************************



    '*********************************************
    ' Purpose:	This overload returns a strongly typed Torlafen_Signatures object 
    '			based upon the database primary key passed in.
    ' Inputs:	long
    ' Returns:	Torlafen_Signatures 
    ' Packet Type - Single
    '**********************************************************************
    Public Shared Function LoadTorlafen_SignaturesFromDb(ByVal S_ID As Long) As Torlafen_Signatures
        Dim oDB As SqlConnection = GetNewConnection()
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        Dim oTorlafen_Signatures As New Torlafen_Signatures()

        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & Torlafen_Signatures.SQL_Script & " WHERE S_ID=@S_ID", oDB)

        ' As with departments, the key travels as a Decimal parameter, and only the first matching
        ' row is mapped.
        Dim prmS_ID As New SqlParameter("@S_ID", SqlDbType.Decimal)
        prmS_ID.Value = S_ID
        oCMD.Parameters.Add(prmS_ID)
        Try
            dr = oCMD.ExecuteReader()

            ' A missing signature yields a new Torlafen_Signatures with default values rather than
            ' Nothing.
            If dr.Read() Then
                oTorlafen_Signatures.S_ID = Convert.ToInt32(dr("S_ID"))
                oTorlafen_Signatures.S_Title = "" & dr("S_Title")
                oTorlafen_Signatures.S_Text = "" & dr("S_Text")

                ' A NULL S_Def is read as False; any other value goes through Convert.ToBoolean,
                ' so a bit column maps directly and a nonzero number reads as True.
                If (System.DBNull.Value Is dr("S_Def")) Then
                    oTorlafen_Signatures.S_Def = False
                Else
                    oTorlafen_Signatures.S_Def = Convert.ToBoolean(dr("S_Def"))
                End If

            End If

            dr.Close()
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try

        Return oTorlafen_Signatures

    End Function

    ''' <summary>
    ''' Returns all signatures ordered by S_Title, capped by TOP when iCount is not -1; every row
    ''' gets the same NULL-to-False rule for S_Def and empty strings for NULL text.
    ''' </summary>
    Public Shared Function LoadAllTorlafen_SignaturesFromDb(ByVal iCount As Integer) As Torlafen_SignaturesCollection

        Dim oDB As SqlConnection = GetNewConnection()
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        Dim oTorlafen_Signatures As Torlafen_Signatures

        Dim [sTop] As String = ""
        If iCount <> -1 Then
            [sTop] = " TOP " & iCount & " "
        End If

        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & [sTop] & " " & Torlafen_Signatures.SQL_Script & " ORDER BY S_Title", oDB)

        Try
            dr = oCMD.ExecuteReader()

            Dim oTorlafen_SignaturesCollection As New Torlafen_SignaturesCollection()
            While dr.Read()
                oTorlafen_Signatures = New Torlafen_Signatures()
                oTorlafen_Signatures.S_ID = Convert.ToInt32(dr("S_ID"))
                oTorlafen_Signatures.S_Title = "" & dr("S_Title")
                oTorlafen_Signatures.S_Text = "" & dr("S_Text")
                If (System.DBNull.Value Is dr("S_Def")) Then
                    oTorlafen_Signatures.S_Def = False
                Else
                    oTorlafen_Signatures.S_Def = Convert.ToBoolean(dr("S_Def"))
                End If

                oTorlafen_SignaturesCollection.Add(oTorlafen_Signatures)
            End While

            dr.Close()

            Return oTorlafen_SignaturesCollection
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try
    End Function

    '**********************************************************************
    ' Purpose:	This overload returns a strongly typed collection of Torlafen_Signatures objects.
    ' Inputs:	Search Criteria
    ' Returns:	Torlafen_SignaturesCollection
    ' Packet Type -Collection
    '**********************************************************************


    Public Shared Function LoadAllTorlafen_SignaturesFromDb(ByVal pS_ID As String, _
                                            ByVal pS_Title As String, _
                                            ByVal iCount As Integer) As Torlafen_SignaturesCollection

        Dim oDB As SqlConnection = GetNewConnection()
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        Dim oTorlafen_Signatures As Torlafen_Signatures

        Dim [sTop] As String = ""
        If iCount <> -1 Then
            [sTop] = " TOP " & iCount & " "
        End If

        Dim sWhere As String
        sWhere = "WHERE 1=1"
        ' S_ID is an equality test and S_Title a prefix LIKE with * as the wildcard; passing an
        ' empty string for either drops that condition.
        If pS_ID <> "" Then sWhere += " AND S_ID=@S_ID"

        If pS_Title <> "" Then
            sWhere += " AND S_Title LIKE @S_Title"
        End If



        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & [sTop] & " " & Torlafen_Signatures.SQL_Script & " " & sWhere & " ORDER BY S_Title", oDB)

        If pS_ID <> "" Then oCMD.Parameters.AddWithValue("@S_ID", pS_ID)
        ' For example, "Sig*A" becomes "Sig%A%", so titles starting with "Sig" that contain "A"
        ' further on are returned, sorted by S_Title.
        If pS_Title <> "" Then oCMD.Parameters.AddWithValue("@S_Title", pS_Title.Replace("*", "%") & "%")

        Try
            dr = oCMD.ExecuteReader()

            Dim oTorlafen_SignaturesCollection As New Torlafen_SignaturesCollection()
            While dr.Read()
                oTorlafen_Signatures = New Torlafen_Signatures()
                oTorlafen_Signatures.S_ID = Convert.ToInt32(dr("S_ID"))
                oTorlafen_Signatures.S_Title = "" & dr("S_Title")
                oTorlafen_Signatures.S_Text = "" & dr("S_Text")
                If (System.DBNull.Value Is dr("S_Def")) Then
                    oTorlafen_Signatures.S_Def = False
                Else
                    oTorlafen_Signatures.S_Def = Convert.ToBoolean(dr("S_Def"))
                End If

                oTorlafen_SignaturesCollection.Add(oTorlafen_Signatures)
            End While

            dr.Close()

            Return oTorlafen_SignaturesCollection
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try
    End Function


    '*****************************************************


    '*********************************************
    ' Purpose:	This overload returns a strongly typed OikProm object 
    '			based upon the database primary key passed in.
    ' Inputs:	long
    ' Returns:	OikProm 
    ' Packet Type - Single
    '**********************************************************************
    Public Shared Function LoadOikPromFromDb(ByVal OikPromID As Long) As OikProm
        ' Unlike the loaders above, the OikProm methods build and open their own connection from
        ' Oik_ConString. If Open throws, the exception is swallowed and Nothing is returned, so
        ' callers must handle Nothing as well as a default object.
        Dim oDB As New SqlConnection(Oik_ConString)
        Try
            oDB.Open()
        Catch e As Exception
            Return Nothing
        End Try
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        ' When the connection opens but no row matches, this default-valued object is returned
        ' instead of Nothing.
        Dim oOikProm As New OikProm()

        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & OikProm.SelectStatement & " WHERE OikPromID=@OikPromID", oDB)

        ' The Long key is passed as a Decimal parameter, as in the other single-record loaders.
        Dim prmOikPromID As New SqlParameter("@OikPromID", SqlDbType.Decimal)
        prmOikPromID.Value = OikPromID
        oCMD.Parameters.Add(prmOikPromID)
        Try
            dr = oCMD.ExecuteReader()

            ' All text columns are concatenated with "" so NULLs become empty strings; only a NULL
            ' OikPromID would make the mapping throw.
            If dr.Read() Then
                oOikProm.OikPromID = Convert.ToInt32(dr("OikPromID"))
                oOikProm.OikPromEponymia = "" & dr("OikPromEponymia")
                oOikProm.OikDoyDescr = "" & dr("OikDoyDescr")
                oOikProm.OikPoliDescr = "" & dr("OikPoliDescr")
                oOikProm.OikPromAddress = "" & dr("OikPromAddress")
                oOikProm.OikPromZip = "" & dr("OikPromZip")
                oOikProm.OikPromTel = "" & dr("OikPromTel")
                oOikProm.OikPromAFM = "" & dr("OikPromAFM")
                oOikProm.OikPromEponymo = "" & dr("OikPromEponymo")
                oOikProm.OikPromOnoma = "" & dr("OikPromOnoma")

            End If

            dr.Close()
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try

        Return oOikProm

    End Function

    ''' <summary>
    ''' Same open-or-return-Nothing rule as the single loader; exceptions raised after Open, such as
    ''' from ExecuteReader, still propagate once Finally has closed the connection.
    ''' </summary>
    Public Shared Function LoadAllOikPromFromDb(ByVal iCount As Integer) As OikPromCollection
        Dim oDB As New SqlConnection(Oik_ConString)
        Try
            oDB.Open()
        Catch e As Exception
            Return Nothing
        End Try
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        Dim oOikProm As OikProm

        ' No ORDER BY is added here, so with TOP both the rows kept and their order depend on
        ' whatever the server returns for OikProm.SelectStatement.
        Dim [sTop] As String = ""
        If iCount <> -1 Then
            [sTop] = " TOP " & iCount & " "
        End If

        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & [sTop] & " " & OikProm.SelectStatement, oDB)

        Try
            dr = oCMD.ExecuteReader()

            Dim oOikPromCollection As New OikPromCollection()
            While dr.Read()
                oOikProm = New OikProm()
                oOikProm.OikPromID = Convert.ToInt32(dr("OikPromID"))
                oOikProm.OikPromEponymia = "" & dr("OikPromEponymia")
                oOikProm.OikDoyDescr = "" & dr("OikDoyDescr")
                oOikProm.OikPoliDescr = "" & dr("OikPoliDescr")
                oOikProm.OikPromAddress = "" & dr("OikPromAddress")
                oOikProm.OikPromZip = "" & dr("OikPromZip")
                oOikProm.OikPromTel = "" & dr("OikPromTel")
                oOikProm.OikPromAFM = "" & dr("OikPromAFM")
                oOikProm.OikPromEponymo = "" & dr("OikPromEponymo")
                oOikProm.OikPromOnoma = "" & dr("OikPromOnoma")

                oOikPromCollection.Add(oOikProm)
            End While

            dr.Close()

            Return oOikPromCollection
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try
    End Function

    '**********************************************************************
    ' Purpose:	This overload returns a strongly typed collection of OikProm objects.
    ' Inputs:	Search Criteria
    ' Returns:	OikPromCollection
    ' Packet Type -Collection
    '**********************************************************************


    Public Shared Function LoadAllOikPromFromDb(ByVal pOikPromID As String, _
                                            ByVal pOikPromEponymia As String, _
                                            ByVal pOikPromAFM As String, _
                                            ByVal iCount As Integer) As OikPromCollection

        Dim oDB As New SqlConnection(Oik_ConString)
        Try
            oDB.Open()
        Catch e As Exception
            Return Nothing
        End Try
        Dim oCMD As SqlCommand
        Dim dr As SqlDataReader
        Dim oOikProm As OikProm

        Dim [sTop] As String = ""
        If iCount <> -1 Then
            [sTop] = " TOP " & iCount & " "
        End If

        Dim sWhere As String
        sWhere = "WHERE 1=1"
        ' Filters combine with AND, so supplying both an ID and an AFM returns a row only when
        ' both match; with all three empty, every row is a candidate.
        If pOikPromID <> "" Then sWhere += " AND OikPromID=@OikPromID"

        If pOikPromEponymia <> "" Then
            sWhere += " AND OikPromEponymia LIKE @OikPromEponymia"
        End If

        ' OikPromAFM is matched exactly with =, unlike OikPromEponymia, which is a prefix LIKE.
        If pOikPromAFM <> "" Then
            sWhere += " AND OikPromAFM = @OikPromAFM"
        End If

        'Copy the database connection
        oCMD = New SqlCommand("SELECT " & [sTop] & " " & OikProm.SelectStatement & " " & sWhere, oDB)

        If pOikPromID <> "" Then oCMD.Parameters.AddWithValue("@OikPromID", pOikPromID)
        ' Each * in the name becomes %, then % is appended, so "Al*ph" becomes "Al%ph%"; the
        ' repeated Replace leaves the result unchanged.
        If pOikPromEponymia <> "" Then oCMD.Parameters.AddWithValue("@OikPromEponymia", pOikPromEponymia.Replace("*", "%").Replace("*", "%") & "%")
        If pOikPromAFM <> "" Then oCMD.Parameters.AddWithValue("@OikPromAFM", pOikPromAFM)

        Try
            dr = oCMD.ExecuteReader()

            Dim oOikPromCollection As New OikPromCollection()
            ' This search also omits ORDER BY, so callers get rows in no defined order, an empty
            ' collection when nothing matches, and Nothing only if Open failed.
            While dr.Read()
                oOikProm = New OikProm()
                oOikProm.OikPromID = Convert.ToInt32(dr("OikPromID"))
                oOikProm.OikPromEponymia = "" & dr("OikPromEponymia")
                oOikProm.OikDoyDescr = "" & dr("OikDoyDescr")
                oOikProm.OikPoliDescr = "" & dr("OikPoliDescr")
                oOikProm.OikPromAddress = "" & dr("OikPromAddress")
                oOikProm.OikPromZip = "" & dr("OikPromZip")
                oOikProm.OikPromTel = "" & dr("OikPromTel")
                oOikProm.OikPromAFM = "" & dr("OikPromAFM")
                oOikProm.OikPromEponymo = "" & dr("OikPromEponymo")
                oOikProm.OikPromOnoma = "" & dr("OikPromOnoma")

                oOikPromCollection.Add(oOikProm)
            End While

            dr.Close()

            Return oOikPromCollection
        Finally
            oCMD.Dispose()
            oDB.Close()
            oDB.Dispose()
        End Try
    End Function


    '*****************************************************

End Class
