' Reads user roles, user rights and three lookup tables into their object and collection types
' with SqlClient. Each entity has a single-row load by key, a load of all rows limited by an
' optional TOP count, and a filtered load. The filtered load builds its WHERE clause from
' whichever string filters are non-empty. Every method gets its own connection from
' GetNewConnection and builds the SELECT from the entity's shared column-and-FROM text. It reads
' rows through a SqlDataReader, copies columns by name into new objects, then closes the reader,
' command and connection before returning. Nothing is kept between calls, so the methods can be
' called in any order.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects
Imports Microsoft.VisualBasic

Partial Public Class Load_Data
    '*****************************
    'Loading Class UserRole
    '*****************************
    Public Overloads Shared Function LoadUserRoleFromDb(ByVal UserID As Long, ByVal RoleID As Long) As UserRole
        '
        ' Return an object from the database, by using a datareader
        '
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader

        ' The object is created before the query runs, so a key pair with no matching row still
        ' returns a UserRole in whatever state its constructor leaves it; a miss is never
        ' signalled by Nothing.
        Dim oUserRole As New UserRole

        ' UserRole.SelectStatement supplies the column list and FROM part and uses alias T1 for
        ' the table holding the keys, so the WHERE text here must use that alias.
        oCmd = New SqlCommand("SELECT " & UserRole.SelectStatement & _
                              " WHERE  T1.UserID=@UserID AND " & _
                              " T1.RoleID=@RoleID", _
                              oConn)
        ' The Long keys are bound as SqlDbType.Decimal, which holds every Long value exactly.
        Dim oParamUserID As SqlParameter = New SqlParameter("@UserID", SqlDbType.Decimal)
        oParamUserID.Value = UserID
        oCmd.Parameters.Add(oParamUserID)

        Dim oParamRoleID As SqlParameter = New SqlParameter("@RoleID", SqlDbType.Decimal)
        oParamRoleID.Value = RoleID
        oCmd.Parameters.Add(oParamRoleID)

        ' No Open call appears in this method; ExecuteReader needs the connection it is given to
        ' be open already.
        oReader = oCmd.ExecuteReader()

        ' Only the first row is copied; any further rows for the same key pair are ignored.
        If oReader.Read Then
            ' Columns are fetched by name, so their order in SelectStatement does not matter, but
            ' a missing name throws IndexOutOfRangeException. Convert.ToInt32 throws
            ' InvalidCastException on DBNull and OverflowException on a value outside the Int32
            ' range.
            oUserRole.UserID = Convert.ToInt32(oReader("UserID"))
            oUserRole.RoleID = Convert.ToInt32(oReader("RoleID"))
            ' Concatenating with an empty string turns a DBNull into an empty string, so text
            ' columns never throw on null.
            oUserRole.RoleDescr = "" & oReader("RoleDescr")
            oUserRole.AppName = "" & oReader("AppName")
            oUserRole.UserFullName = "" & oReader("UserFullName")
            oUserRole.AppID = Convert.ToInt32(oReader("AppID"))
        End If
        ' Cleanup goes reader, command, connection. These calls sit outside any Try block, so they
        ' run only when every step above succeeded.
        oReader.Close()
        oCmd.Dispose()
        oConn.Close()
        oConn.Dispose()

        Return oUserRole
    End Function

	''' <summary>
	''' Returns rows from the whole UserRole select, ordered by AppName then RoleDescr. It returns
	''' all of them, or only the first iCount of that order; pass -1 for all rows.
	''' </summary>
	Public Overloads Shared Function LoadAllUserRoleFromDb(ByVal iCount As Integer) As UserRoleCollection
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		Dim [sTop] As String = ""
		' Only -1 means no limit. With iCount = 10 the SQL starts "SELECT  TOP 10   " and then the
		' select list. With 0 it is TOP 0, which gives an empty collection. Any other negative
		' number puts a negative TOP into the SQL, which SQL Server rejects.
		If iCount <> -1 Then
			[sTop] = " TOP " & iCount & " "
		End If

		' iCount is an Integer, so only digits and a minus sign can reach the SQL text through
		' sTop.
		oCmd = New SqlCommand("SELECT " & [sTop] & " " & UserRole.SelectStatement & " ORDER BY AppName, RoleDescr", oConn)
		oReader = oCmd.ExecuteReader()

		' The collection is returned even when no rows match, so callers get an empty collection
		' rather than Nothing.
		Dim oUserRoleCollection As New UserRoleCollection
		While oReader.Read
			' Each row gets its own new UserRole; reusing one object would fill the collection
			' with references to the last row read.
			Dim oUserRole As New UserRole
			oUserRole.UserID = Convert.ToInt32(oReader("UserID"))
			oUserRole.RoleID = Convert.ToInt32(oReader("RoleID"))
			oUserRole.RoleDescr = "" & oReader("RoleDescr")
			oUserRole.AppName = "" & oReader("AppName")
			oUserRole.UserFullName = "" & oReader("UserFullName")
			oUserRole.AppID = Convert.ToInt32(oReader("AppID"))
			oUserRoleCollection.Add(oUserRole)

		End While
		' All data is already copied into the collection, so it stays usable after the connection
		' is closed.
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oUserRoleCollection
	End Function

	''' <summary>
	''' An empty pUserID or pRoleID skips that filter. VB compares Nothing as equal to "", so
	''' Nothing skips it too. Results are ordered by AppName then UserFullName, unlike the
	''' unfiltered overload.
	''' </summary>
	Public Overloads Shared Function LoadAllUserRoleFromDb(ByVal pUserID As String, _
                                                           ByVal pRoleID As String, _
                                                           ByVal iCount As Integer) As UserRoleCollection
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		Dim [sTop] As String = ""
		If iCount <> -1 Then
			[sTop] = " TOP " & iCount & " "
		End If

		Dim sWhereClause As String
		' Starting from WHERE 1=1 lets each active filter be appended as " AND ..." without
		' checking whether it is the first. With pUserID = "7" and pRoleID = "" the clause becomes
		' "WHERE 1=1 AND T1.UserID=@pUserID".
		sWhereClause = "WHERE 1=1"

		If Not (pUserID = "") Then
            sWhereClause = sWhereClause & " AND T1.UserID=@pUserID"
        End If
		If Not (pRoleID = "") Then
            sWhereClause = sWhereClause & " AND T1.RoleID=@pRoleID"
        End If


        oCmd = New SqlCommand("SELECT " & [sTop] & " " & UserRole.SelectStatement & " " & sWhereClause & " ORDER BY AppName, UserFullName", oConn)
        ' Parameters are added under exactly the same conditions as the clauses above. If the two
        ' drift apart, SQL Server fails on an undeclared variable.
        If Not (pUserID = "") Then
            ' AddWithValue binds the string as text, so the database has to convert it to the ID
            ' column's type. Text that does not convert fails at ExecuteReader rather than here.
            oCmd.Parameters.AddWithValue("@pUserID", pUserID)
        End If
        If Not (pRoleID = "") Then
            oCmd.Parameters.AddWithValue("@pRoleID", pRoleID)
        End If
		oReader = oCmd.ExecuteReader()

		Dim oUserRoleCollection As New UserRoleCollection
		While oReader.Read
			Dim oUserRole As New UserRole
			oUserRole.UserID = Convert.ToInt32(oReader("UserID"))
			oUserRole.RoleID = Convert.ToInt32(oReader("RoleID"))
			oUserRole.RoleDescr = "" & oReader("RoleDescr")
			oUserRole.AppName = "" & oReader("AppName")
			oUserRole.UserFullName = "" & oReader("UserFullName")
			oUserRole.AppID = Convert.ToInt32(oReader("AppID"))
			oUserRoleCollection.Add(oUserRole)

		End While
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oUserRoleCollection
    End Function

    '*****************************
    'Loading Class UserRight
    '*****************************
    Public Overloads Shared Function LoadUserRightFromDb(ByVal RoleID As Long, ByVal ActionID As Long) As UserRight
        '
        ' Return an object from the database, by using a datareader
        '
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader

        ' As with UserRole, an unmatched RoleID and ActionID pair still yields a new UserRight
        ' rather than Nothing.
        Dim oUserRight As New UserRight

        ' T1 is the alias UserRight.SelectStatement gives the table holding RoleID and ActionID.
        oCmd = New SqlCommand("SELECT " & UserRight.SelectStatement & _
                              " WHERE  T1.RoleID=@RoleID AND " & _
                              " T1.ActionID=@ActionID", _
                              oConn)
        Dim oParamRoleID As SqlParameter = New SqlParameter("@RoleID", SqlDbType.Decimal)
        oParamRoleID.Value = RoleID
        oCmd.Parameters.Add(oParamRoleID)

        Dim oParamActionID As SqlParameter = New SqlParameter("@ActionID", SqlDbType.Decimal)
        oParamActionID.Value = ActionID
        oCmd.Parameters.Add(oParamActionID)

        oReader = oCmd.ExecuteReader()

        ' The field mapping is the same in all three UserRight loaders, so a column renamed in
        ' SelectStatement must be renamed in each of them.
        If oReader.Read Then
            oUserRight.RoleID = Convert.ToInt32(oReader("RoleID"))
            oUserRight.ActionID = Convert.ToInt32(oReader("ActionID"))
            oUserRight.ActionDescr = "" & oReader("ActionDescr")
            oUserRight.RoleDescr = "" & oReader("RoleDescr")
            oUserRight.ActionAppID = Convert.ToInt32(oReader("ActionAppID"))
            oUserRight.RoleAppID = Convert.ToInt32(oReader("RoleAppID"))
        End If
        oReader.Close()
        oCmd.Dispose()
        oConn.Close()
        oConn.Dispose()

        Return oUserRight
    End Function

	''' <summary>
	''' The order is by ActionDescr alone, so rows with equal descriptions come back in no
	''' guaranteed order.
	''' </summary>
	Public Overloads Shared Function LoadAllUserRightFromDb(ByVal iCount As Integer) As UserRightCollection
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		Dim [sTop] As String = ""
		If iCount <> -1 Then
			[sTop] = " TOP " & iCount & " "
		End If

		oCmd = New SqlCommand("SELECT " & [sTop] & " " & UserRight.SelectStatement & " ORDER BY ActionDescr", oConn)
		oReader = oCmd.ExecuteReader()

		Dim oUserRightCollection As New UserRightCollection
		While oReader.Read
			Dim oUserRight As New UserRight
			oUserRight.RoleID = Convert.ToInt32(oReader("RoleID"))
			oUserRight.ActionID = Convert.ToInt32(oReader("ActionID"))
			oUserRight.ActionDescr = "" & oReader("ActionDescr")
			oUserRight.RoleDescr = "" & oReader("RoleDescr")
			oUserRight.ActionAppID = Convert.ToInt32(oReader("ActionAppID"))
			oUserRight.RoleAppID = Convert.ToInt32(oReader("RoleAppID"))
			oUserRightCollection.Add(oUserRight)

		End While
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oUserRightCollection
	End Function

	''' <summary>
	''' pRoleID and pActionID match T1 columns, while pRoleAppID matches AppID on the T2 alias
	''' inside UserRight.SelectStatement. Each is skipped when empty or Nothing.
	''' </summary>
	Public Overloads Shared Function LoadAllUserRightFromDb(ByVal pRoleID As String, _
                                                            ByVal pActionID As String, _
                                                            ByVal pRoleAppID As String, _
                                                            ByVal iCount As Integer) As UserRightCollection
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		Dim [sTop] As String = ""
		If iCount <> -1 Then
			[sTop] = " TOP " & iCount & " "
		End If

		Dim sWhereClause As String
		sWhereClause = "WHERE 1=1"

		If Not (pRoleID = "") Then
            sWhereClause = sWhereClause & " AND T1.RoleID=@pRoleID"
        End If
		If Not (pActionID = "") Then
            sWhereClause = sWhereClause & " AND T1.ActionID=@pActionID"
        End If
		If Not (pRoleAppID = "") Then
            sWhereClause = sWhereClause & " AND T2.AppID=@pRoleAppID"
        End If


        ' Three optional filters give eight possible WHERE forms, all sharing one ORDER BY
        ' ActionDescr.
        oCmd = New SqlCommand("SELECT " & [sTop] & " " & UserRight.SelectStatement & " " & sWhereClause & " ORDER BY ActionDescr", oConn)
        If Not (pRoleID = "") Then
            oCmd.Parameters.AddWithValue("@pRoleID", pRoleID)
        End If
        If Not (pActionID = "") Then
            oCmd.Parameters.AddWithValue("@pActionID", pActionID)
        End If
        If Not (pRoleAppID = "") Then
            oCmd.Parameters.AddWithValue("@pRoleAppID", pRoleAppID)
        End If
		oReader = oCmd.ExecuteReader()

		Dim oUserRightCollection As New UserRightCollection
		While oReader.Read
			Dim oUserRight As New UserRight
			oUserRight.RoleID = Convert.ToInt32(oReader("RoleID"))
			oUserRight.ActionID = Convert.ToInt32(oReader("ActionID"))
			oUserRight.ActionDescr = "" & oReader("ActionDescr")
			oUserRight.RoleDescr = "" & oReader("RoleDescr")
			oUserRight.ActionAppID = Convert.ToInt32(oReader("ActionAppID"))
			oUserRight.RoleAppID = Convert.ToInt32(oReader("RoleAppID"))
			oUserRightCollection.Add(oUserRight)

		End While
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oUserRightCollection
    End Function

    '*****************************
    'Loading Class Nomarxia
    '*****************************
    Public Overloads Shared Function LoadNomarxiaFromDb(ByVal NomarxID As Long) As Nomarxia
        '
        ' Return an object from the database, by using a datareader
        '
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader

        ' The Nomarxia object also carries NomosID and NomosDescr, so Nomarxia.SelectStatement
        ' must supply both alongside its own columns for the reads below to succeed.
        Dim oNomarxia As New Nomarxia

        ' The key column is written without an alias, so it must be unambiguous among the tables
        ' in Nomarxia.SelectStatement.
        oCmd = New SqlCommand("SELECT " & Nomarxia.SelectStatement & _
                              " WHERE  NomarxID=@NomarxID", _
                              oConn)
        Dim oParamNomarxID As SqlParameter = New SqlParameter("@NomarxID", SqlDbType.Decimal)
        oParamNomarxID.Value = NomarxID
        oCmd.Parameters.Add(oParamNomarxID)

        oReader = oCmd.ExecuteReader()

        If oReader.Read Then
            oNomarxia.NomarxID = Convert.ToInt32(oReader("NomarxID"))
            oNomarxia.NomarxDescr = "" & oReader("NomarxDescr")
            oNomarxia.NomosID = Convert.ToInt32(oReader("NomosID"))
            oNomarxia.NomosDescr = "" & oReader("NomosDescr")
        End If
        oReader.Close()
        oCmd.Dispose()
        oConn.Close()
        oConn.Dispose()

        Return oNomarxia
    End Function

	''' <summary>
	''' The unfiltered list is ordered by NomarxID, while the filtered overload below orders by
	''' NomarxDescr.
	''' </summary>
	Public Overloads Shared Function LoadAllNomarxiaFromDb(ByVal iCount As Integer) As NomarxiaCollection
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		Dim [sTop] As String = ""
		If iCount <> -1 Then
			[sTop] = " TOP " & iCount & " "
		End If

		oCmd = New SqlCommand("SELECT " & [sTop] & " " & Nomarxia.SelectStatement & " ORDER BY NomarxID", oConn)
		oReader = oCmd.ExecuteReader()

		Dim oNomarxiaCollection As New NomarxiaCollection
		While oReader.Read
			Dim oNomarxia As New Nomarxia
			oNomarxia.NomarxID = Convert.ToInt32(oReader("NomarxID"))
			oNomarxia.NomarxDescr = "" & oReader("NomarxDescr")
			oNomarxia.NomosID = Convert.ToInt32(oReader("NomosID"))
			oNomarxia.NomosDescr = "" & oReader("NomosDescr")
			oNomarxiaCollection.Add(oNomarxia)

		End While
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oNomarxiaCollection
	End Function

	''' <summary>
	''' pNomarxDescr is a prefix search; pNomarxID and pNomosID are exact matches. Each filter is
	''' skipped when empty or Nothing.
	''' </summary>
	Public Overloads Shared Function LoadAllNomarxiaFromDb(ByVal pNomarxID As String, _
                                                           ByVal pNomarxDescr As String, _
                                                           ByVal pNomosID As String, _
                                                           ByVal iCount As Integer) As NomarxiaCollection
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		Dim [sTop] As String = ""
		If iCount <> -1 Then
			[sTop] = " TOP " & iCount & " "
		End If

		Dim sWhereClause As String
		sWhereClause = "WHERE 1=1"

		If Not (pNomarxID = "") Then
            sWhereClause = sWhereClause & " AND NomarxID=@pNomarxID"
        End If
		If Not (pNomarxDescr = "") Then
            sWhereClause = sWhereClause & " AND NomarxDescr LIKE @pNomarxDescr"

        End If
		If Not (pNomosID = "") Then
            sWhereClause = sWhereClause & " AND NomosID=@pNomosID"
        End If


        oCmd = New SqlCommand("SELECT " & [sTop] & " " & Nomarxia.SelectStatement & " " & sWhereClause & " ORDER BY NomarxDescr", oConn)
        If Not (pNomarxID = "") Then
            oCmd.Parameters.AddWithValue("@pNomarxID", pNomarxID)
        End If
        If Not (pNomarxDescr = "") Then
            ' Asterisks become SQL wildcards, and a trailing % makes the search a prefix match:
            ' "ab*c" becomes "ab%c%". Other LIKE characters such as _ and [ keep their SQL
            ' meaning, because nothing escapes them.
            oCmd.Parameters.AddWithValue("@pNomarxDescr", pNomarxDescr.Replace("*", "%").Replace("*", "%") & "%")
        End If
        If Not (pNomosID = "") Then
            oCmd.Parameters.AddWithValue("@pNomosID", pNomosID)
        End If
		oReader = oCmd.ExecuteReader()

		Dim oNomarxiaCollection As New NomarxiaCollection
		While oReader.Read
			Dim oNomarxia As New Nomarxia
			oNomarxia.NomarxID = Convert.ToInt32(oReader("NomarxID"))
			oNomarxia.NomarxDescr = "" & oReader("NomarxDescr")
			oNomarxia.NomosID = Convert.ToInt32(oReader("NomosID"))
			oNomarxia.NomosDescr = "" & oReader("NomosDescr")
			oNomarxiaCollection.Add(oNomarxia)

		End While
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oNomarxiaCollection
	End Function

	'*****************************
    'Loading Class Nomos
	'*****************************
	Public Overloads Shared Function LoadNomosFromDb(ByVal NomosID As Long) As Nomos
		'
		' Return an object from the database, by using a datareader
		'
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		' An unknown NomosID returns a new Nomos, not Nothing.
		Dim oNomos As New Nomos

		oCmd = New SqlCommand("SELECT " & Nomos.SelectStatement & _
							  " WHERE  NomosID=@NomosID", _
							  oConn)
		Dim oParamNomosID As SqlParameter = New SqlParameter("@NomosID", SqlDbType.Decimal)
		oParamNomosID.Value = NomosID
		oCmd.Parameters.Add(oParamNomosID)

		oReader = oCmd.ExecuteReader()

		If oReader.Read Then
			oNomos.NomosID = Convert.ToInt32(oReader("NomosID"))
			oNomos.NomosDescr = "" & oReader("NomosDescr")
		End If
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oNomos
	End Function

	''' <summary>
	''' Ordered by NomosDescr, the same order as the filtered overload below.
	''' </summary>
	Public Overloads Shared Function LoadAllNomosFromDb(ByVal iCount As Integer) As NomosCollection
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		Dim [sTop] As String = ""
		If iCount <> -1 Then
			[sTop] = " TOP " & iCount & " "
		End If

		oCmd = New SqlCommand("SELECT " & [sTop] & " " & Nomos.SelectStatement & " ORDER BY NomosDescr", oConn)
		oReader = oCmd.ExecuteReader()

		Dim oNomosCollection As New NomosCollection
		While oReader.Read
			Dim oNomos As New Nomos
			oNomos.NomosID = Convert.ToInt32(oReader("NomosID"))
			oNomos.NomosDescr = "" & oReader("NomosDescr")
			oNomosCollection.Add(oNomos)

		End While
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oNomosCollection
	End Function

	''' <summary>
	''' Follows the Nomarxia filter pattern: an exact match on the ID and a prefix LIKE on the
	''' description. Each is skipped when empty or Nothing.
	''' </summary>
	Public Overloads Shared Function LoadAllNomosFromDb(ByVal pNomosID As String, _
                                                        ByVal pNomosDescr As String, _
                                                        ByVal iCount As Integer) As NomosCollection
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		Dim [sTop] As String = ""
		If iCount <> -1 Then
			[sTop] = " TOP " & iCount & " "
		End If

		Dim sWhereClause As String
		sWhereClause = "WHERE 1=1"

		If Not (pNomosID = "") Then
            sWhereClause = sWhereClause & " AND NomosID=@pNomosID"
        End If
		If Not (pNomosDescr = "") Then
            sWhereClause = sWhereClause & " AND NomosDescr LIKE @pNomosDescr"

        End If


        oCmd = New SqlCommand("SELECT " & [sTop] & " " & Nomos.SelectStatement & " " & sWhereClause & " ORDER BY NomosDescr", oConn)
        If Not (pNomosID = "") Then
            oCmd.Parameters.AddWithValue("@pNomosID", pNomosID)
        End If
        If Not (pNomosDescr = "") Then
            ' With pNomosDescr = "West*n" the parameter is "West%n%". That matches descriptions
            ' starting with West that have an n somewhere after it.
            oCmd.Parameters.AddWithValue("@pNomosDescr", pNomosDescr.Replace("*", "%").Replace("*", "%") & "%")
        End If
		oReader = oCmd.ExecuteReader()

		Dim oNomosCollection As New NomosCollection
		While oReader.Read
			Dim oNomos As New Nomos
			oNomos.NomosID = Convert.ToInt32(oReader("NomosID"))
			oNomos.NomosDescr = "" & oReader("NomosDescr")
			oNomosCollection.Add(oNomos)

		End While
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oNomosCollection
    End Function

    '*****************************
    'Loading Class TORLAFEN_DOY
    '*****************************
    Public Overloads Shared Function LoadTORLAFEN_DOYFromDb(ByVal DOY_ID As Long) As TORLAFEN_DOY
        '
        ' Return an object from the database, by using a datareader
        '
        Dim oConn As SqlConnection = GetNewConnection()
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader

        ' As elsewhere, an unknown DOY_ID yields a new TORLAFEN_DOY instead of Nothing.
        Dim oTORLAFEN_DOY As New TORLAFEN_DOY

        ' TORLAFEN_DOY exposes its column list and FROM part as SQL_Script, where the other classes
        ' use SelectStatement.
        oCmd = New SqlCommand("SELECT " & TORLAFEN_DOY.SQL_Script & _
                              " WHERE DOY_ID=@DOY_ID", _
                              oConn)
        Dim oParamDOY_ID As SqlParameter = New SqlParameter("@DOY_ID", SqlDbType.Decimal)
        oParamDOY_ID.Value = DOY_ID
        oCmd.Parameters.Add(oParamDOY_ID)

        oReader = oCmd.ExecuteReader()

        If oReader.Read Then
            oTORLAFEN_DOY.DOY_ID = Convert.ToInt32(oReader("DOY_ID"))
            oTORLAFEN_DOY.DOY_Descr = "" & oReader("DOY_Descr")
        End If
        oReader.Close()
        oCmd.Dispose()
        oConn.Close()
        oConn.Dispose()

        Return oTORLAFEN_DOY
    End Function

	''' <summary>
	''' Returns the DOY rows in DOY_ID order: the first iCount of them, or all when iCount is -1.
	''' </summary>
	Public Overloads Shared Function LoadAllTORLAFEN_DOYFromDb(ByVal iCount As Integer) As TORLAFEN_DOYCollection
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		Dim [sTop] As String = ""
		If iCount <> -1 Then
			[sTop] = " TOP " & iCount & " "
		End If

		oCmd = New SqlCommand("SELECT " & [sTop] & " " & TORLAFEN_DOY.SQL_Script & " ORDER BY DOY_ID", oConn)
		oReader = oCmd.ExecuteReader()

		Dim oTORLAFEN_DOYCollection As New TORLAFEN_DOYCollection
		While oReader.Read
			Dim oTORLAFEN_DOY As New TORLAFEN_DOY
			oTORLAFEN_DOY.DOY_ID = Convert.ToInt32(oReader("DOY_ID"))
			oTORLAFEN_DOY.DOY_Descr = "" & oReader("DOY_Descr")
			oTORLAFEN_DOYCollection.Add(oTORLAFEN_DOY)

		End While
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oTORLAFEN_DOYCollection
	End Function

	''' <summary>
	''' Filters by exact DOY_ID and by description prefix. Wildcard handling here differs from the
	''' Nomos and Nomarxia loaders.
	''' </summary>
	Public Overloads Shared Function LoadAllTORLAFEN_DOYFromDb(ByVal pDOY_ID As String, _
                                                           ByVal pDOY_Descr As String, _
                                                           ByVal iCount As Integer) As TORLAFEN_DOYCollection
		Dim oConn As SqlConnection = GetNewConnection()
		Dim oCmd As SqlCommand
		Dim oReader As SqlDataReader

		Dim [sTop] As String = ""
		If iCount <> -1 Then
			[sTop] = " TOP " & iCount & " "
		End If

		Dim sWhereClause As String
		sWhereClause = "WHERE 1=1"

		If Not (pDOY_ID = "") Then
            sWhereClause = sWhereClause & " AND DOY_ID=@pDOY_ID"
        End If
		If Not (pDOY_Descr = "") Then
            sWhereClause = sWhereClause & " AND DOY_Descr LIKE @pDOY_Descr"
        End If


        ' Both TORLAFEN_DOY lists are ordered by DOY_ID, not by description.
        oCmd = New SqlCommand("SELECT " & [sTop] & " " & TORLAFEN_DOY.SQL_Script & " " & sWhereClause & " ORDER BY DOY_ID", oConn)
        If Not (pDOY_ID = "") Then
            oCmd.Parameters.AddWithValue("@pDOY_ID", pDOY_ID)
        End If
        If Not (pDOY_Descr = "") Then
            ' Here apostrophes, not asterisks, become % before the trailing % is appended: "AB'C"
            ' becomes "AB%C%". An asterisk passes through as a literal character, since it has no
            ' meaning in a SQL Server LIKE pattern.
            oCmd.Parameters.AddWithValue("@pDOY_Descr", pDOY_Descr.Replace("'", "%") & "%")
        End If
		oReader = oCmd.ExecuteReader()

		Dim oTORLAFEN_DOYCollection As New TORLAFEN_DOYCollection
		While oReader.Read
			Dim oTORLAFEN_DOY As New TORLAFEN_DOY
			oTORLAFEN_DOY.DOY_ID = Convert.ToInt32(oReader("DOY_ID"))
			oTORLAFEN_DOY.DOY_Descr = "" & oReader("DOY_Descr")
			oTORLAFEN_DOYCollection.Add(oTORLAFEN_DOY)

		End While
		oReader.Close()
		oCmd.Dispose()
		oConn.Close()
		oConn.Dispose()

		Return oTORLAFEN_DOYCollection
    End Function

End Class
