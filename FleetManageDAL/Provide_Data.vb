Option Explicit On 

Imports System.Data.SqlClient

Imports Fleet_Manage.Objects

Partial Public Class Provide_Data

    ''' <summary>
    ''' Inserts one Ota row and returns its new key. The column list leaves out OtaID, and the key
    ''' is read back with LastIdentity on the same connection, after ExecuteNonQuery and before the
    ''' Finally closes it. The -1 start value never reaches the caller on failure, because the
    ''' exception is rethrown and Return is skipped.
    ''' </summary>
    Public Shared Function AddSqlOta(ByVal e As Ota) As Long

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection
        Dim res As Long = -1

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        ' Every value travels as a named parameter, so descriptions containing quotes need no
        ' escaping. SqlClient binds by name, so the order of the Add calls below does not have to
        ' match the placeholder order.
        cm.CommandText = "INSERT INTO Torlafen_Ota( IsDimos , OtaDescr , NomosID , NomarxID , OtaPopul , IsSpecialLix , Kod_Eklog " & _
                         ") VALUES (@IsDimos ,@OtaDescr ,@NomosID ,@NomarxID ,@OtaPopul ,@IsSpecialLix ,@Kod_Eklog " & _
                         ")"

        Dim p As SqlParameter

        p = New SqlParameter("@IsDimos", SqlDbType.Bit)
        ' CBool turns the property into True or False, and the Bit parameter gets 1 or 0. For
        ' example, True gives 1. A value CBool cannot convert throws before any SQL runs.
        p.Value = IIf(CBool(e.IsDimos), 1, 0)
        cm.Parameters.Add(p)

        p = New SqlParameter("@OtaDescr", SqlDbType.NVarChar, 50)
        ' Concatenating with "" turns a Nothing description into an empty string, so the column
        ' receives text rather than NULL. The size of 50 caps what is sent to the server.
        p.Value = "" & e.OtaDescr
        cm.Parameters.Add(p)

        p = New SqlParameter("@NomosID", SqlDbType.Decimal)
        ' Only Nothing becomes DBNull, which stores NULL. A value of 0 is sent as 0, so callers
        ' who want "no county" must leave the property as Nothing.
        If e.NomosID Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.NomosID
        End If
        cm.Parameters.Add(p)


        p = New SqlParameter("@NomarxID", SqlDbType.Decimal)
        If e.NomarxID Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.NomarxID
        End If
        cm.Parameters.Add(p)


        p = New SqlParameter("@OtaPopul", SqlDbType.Decimal)
        If e.OtaPopul Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.OtaPopul
        End If
        cm.Parameters.Add(p)


        p = New SqlParameter("@IsSpecialLix", SqlDbType.Bit)
        p.Value = IIf(CBool(e.IsSpecialLix), 1, 0)
        cm.Parameters.Add(p)

        p = New SqlParameter("@Kod_Eklog", SqlDbType.NVarChar, 4)
        p.Value = "" & e.Kod_Eklog
        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()
            ' LastIdentity gets the same open connection the insert used. Calling it after
            ' cn.Close would no longer see this insert.
            res = LastIdentity(cn)
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try

        Return res

    End Function

    ''' <summary>
    ''' Rewrites all seven data columns of the row whose OtaID matches. Every field is written from
    ''' e, so a property left as Nothing clears its column to NULL, or to an empty string for the
    ''' text columns. A nonexistent OtaID updates zero rows without an error.
    ''' </summary>
    Public Shared Sub UpdateSqlOta(ByVal e As Ota)

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        cm.CommandText = "UPDATE Torlafen_Ota SET IsDimos=@IsDimos, OtaDescr=@OtaDescr, NomosID=@NomosID, NomarxID=@NomarxID, " & _
                         "OtaPopul=@OtaPopul, IsSpecialLix=@IsSpecialLix, Kod_Eklog=@Kod_Eklog" & _
                        " WHERE  OtaID=@OtaID"

        Dim p As SqlParameter
        ' The key is bound without a Nothing check. e.OtaID must hold a value that converts to
        ' Decimal, or the WHERE clause cannot match.
        p = New SqlParameter("@OtaID", SqlDbType.Decimal)
        p.Value = e.OtaID
        cm.Parameters.Add(p)

        p = New SqlParameter("@IsDimos", SqlDbType.Bit)
        p.Value = IIf(CBool(e.IsDimos), 1, 0)
        cm.Parameters.Add(p)

        p = New SqlParameter("@OtaDescr", SqlDbType.NVarChar, 50)
        p.Value = "" & e.OtaDescr
        cm.Parameters.Add(p)

        p = New SqlParameter("@NomosID", SqlDbType.Decimal)
        If e.NomosID Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.NomosID
        End If
        cm.Parameters.Add(p)


        p = New SqlParameter("@NomarxID", SqlDbType.Decimal)
        If e.NomarxID Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.NomarxID
        End If
        cm.Parameters.Add(p)


        p = New SqlParameter("@OtaPopul", SqlDbType.Decimal)
        If e.OtaPopul Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.OtaPopul
        End If
        cm.Parameters.Add(p)


        p = New SqlParameter("@IsSpecialLix", SqlDbType.Bit)
        p.Value = IIf(CBool(e.IsSpecialLix), 1, 0)
        cm.Parameters.Add(p)

        p = New SqlParameter("@Kod_Eklog", SqlDbType.NVarChar, 4)
        p.Value = "" & e.Kod_Eklog
        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally

            cn.Close()
            cn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Deletes by key. The Long argument is sent as a Decimal parameter, so 42 is sent as 42. An
    ''' unknown id deletes nothing and raises no error.
    ''' </summary>
    Public Shared Sub DeleteSqlOta(ByVal OtaID As Long)

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        cm.CommandText = " DELETE FROM Torlafen_Ota" & _
                        " WHERE  OtaID=@OtaID"


        Dim p As SqlParameter
        p = New SqlParameter("@OtaID", SqlDbType.Decimal)
        p.Value = OtaID
        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally

            cn.Close()
            cn.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Inserts a DD row linked to an Ota through OtaID. Like AddSqlOta, it leaves out the key
    ''' column and returns the value LastIdentity reads on the same connection.
    ''' </summary>
    Public Shared Function AddSqlDD(ByVal e As DD) As Long

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection
        Dim res As Long = -1

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        cm.CommandText = "INSERT INTO Torlafen_DD( OtaID , DDDescr , DDXaraktir , DDPopul , DDIsEdra , DDIsDimos " & _
                         ") VALUES (@OtaID ,@DDDescr ,@DDXaraktir ,@DDPopul ,@DDIsEdra ,@DDIsDimos " & _
                         ")"

        Dim p As SqlParameter

        p = New SqlParameter("@OtaID", SqlDbType.Decimal)
        ' A Nothing OtaID is stored as NULL, so a DD row can be saved with no parent Ota.
        If e.OtaID Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.OtaID
        End If
        cm.Parameters.Add(p)

        p = New SqlParameter("@DDDescr", SqlDbType.NVarChar, 50)
        p.Value = "" & e.DDDescr
        cm.Parameters.Add(p)

        ' DDXaraktir is capped at 6 characters, and Nothing is sent as an empty string.
        p = New SqlParameter("@DDXaraktir", SqlDbType.NVarChar, 6)
        p.Value = "" & e.DDXaraktir
        cm.Parameters.Add(p)

        p = New SqlParameter("@DDPopul", SqlDbType.Decimal)
        If e.DDPopul Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.DDPopul
        End If
        cm.Parameters.Add(p)


        p = New SqlParameter("@DDIsEdra", SqlDbType.Bit)
        p.Value = IIf(CBool(e.DDIsEdra), 1, 0)
        cm.Parameters.Add(p)

        p = New SqlParameter("@DDIsDimos", SqlDbType.Bit)
        p.Value = IIf(CBool(e.DDIsDimos), 1, 0)
        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()
            ' The key is read before Finally closes the connection, in the same order as
            ' AddSqlOta.
            res = LastIdentity(cn)
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try

        Return res

    End Function

    ''' <summary>
    ''' Overwrites OtaID and the five DD fields for the row matching DDID. Setting OtaID to Nothing
    ''' detaches the row from its Ota by writing NULL.
    ''' </summary>
    Public Shared Sub UpdateSqlDD(ByVal e As DD)

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        cm.CommandText = "UPDATE Torlafen_DD SET  OtaID=@OtaID, DDDescr=@DDDescr, DDXaraktir=@DDXaraktir, DDPopul=@DDPopul, " & _
                         "DDIsEdra=@DDIsEdra, DDIsDimos=@DDIsDimos" & _
                        " WHERE  DDID=@DDID"

        Dim p As SqlParameter
        ' DDID is bound without a Nothing check, unlike OtaID below, because it selects the row to
        ' change.
        p = New SqlParameter("@DDID", SqlDbType.Decimal)
        p.Value = e.DDID
        cm.Parameters.Add(p)

        p = New SqlParameter("@OtaID", SqlDbType.Decimal)
        If e.OtaID Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.OtaID
        End If
        cm.Parameters.Add(p)


        p = New SqlParameter("@DDDescr", SqlDbType.NVarChar, 50)
        p.Value = "" & e.DDDescr
        cm.Parameters.Add(p)

        p = New SqlParameter("@DDXaraktir", SqlDbType.NVarChar, 6)
        p.Value = "" & e.DDXaraktir
        cm.Parameters.Add(p)

        p = New SqlParameter("@DDPopul", SqlDbType.Decimal)
        If e.DDPopul Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.DDPopul
        End If
        cm.Parameters.Add(p)


        p = New SqlParameter("@DDIsEdra", SqlDbType.Bit)
        p.Value = IIf(CBool(e.DDIsEdra), 1, 0)
        cm.Parameters.Add(p)

        p = New SqlParameter("@DDIsDimos", SqlDbType.Bit)
        p.Value = IIf(CBool(e.DDIsDimos), 1, 0)
        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally

            cn.Close()
            cn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Deletes one DD row by key. It uses the same connection-per-call pattern as DeleteSqlOta.
    ''' </summary>
    Public Shared Sub DeleteSqlDD(ByVal DDID As Long)

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        cm.CommandText = " DELETE FROM Torlafen_DD" & _
                        " WHERE  DDID=@DDID"


        Dim p As SqlParameter
        p = New SqlParameter("@DDID", SqlDbType.Decimal)
        p.Value = DDID
        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally

            cn.Close()
            cn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the Ota and DD inserts, ActionID is supplied by the caller and written explicitly, so
    ''' no LastIdentity call follows. The caller must choose an id not already present in
    ''' Torlafen_Action.
    ''' </summary>
    Public Shared Function AddSqlAction(ByVal e As [Action]) As Long

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection
        Dim res As Long = -1

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        cm.CommandText = "INSERT INTO Torlafen_Action (ActionID, ActionDescr , AppID , ActionDateIn) " & _
                         "VALUES (@ActionID, @ActionDescr ,@AppID ,@ActionDateIn )"

        Dim p As SqlParameter


        p = New SqlParameter("@ActionID", SqlDbType.Decimal)
        p.Value = e.ActionID
        cm.Parameters.Add(p)


        p = New SqlParameter("@ActionDescr", SqlDbType.NVarChar, 250)
        p.Value = "" & e.ActionDescr
        cm.Parameters.Add(p)

        p = New SqlParameter("@AppID", SqlDbType.Decimal)
        p.Value = e.AppID
        cm.Parameters.Add(p)

        p = New SqlParameter("@ActionDateIn", SqlDbType.DateTime)
        If e.ActionDateIn Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.ActionDateIn
        End If
        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()
            ' Returns the caller's own ActionID converted with CLng. For example, an ActionID of 7
            ' returns 7. This only happens after the insert succeeds.
            res = CLng(e.ActionID)
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try

        Return res

    End Function

    ''' <summary>
    ''' Changes the description, AppID and date of the action whose ActionID matches. The key itself
    ''' cannot be changed here.
    ''' </summary>
    Public Shared Sub UpdateSqlAction(ByVal e As [Action])

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        cm.CommandText = "UPDATE Torlafen_Action SET  ActionDescr=@ActionDescr, AppID=@AppID, ActionDateIn=@ActionDateIn" & _
                        " WHERE  ActionID=@ActionID"

        Dim p As SqlParameter

        p = New SqlParameter("@ActionDescr", SqlDbType.NVarChar, 250)
        p.Value = "" & e.ActionDescr
        cm.Parameters.Add(p)

        p = New SqlParameter("@AppID", SqlDbType.Decimal)
        p.Value = e.AppID
        cm.Parameters.Add(p)

        p = New SqlParameter("@ActionDateIn", SqlDbType.DateTime)
        If e.ActionDateIn Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.ActionDateIn
        End If
        cm.Parameters.Add(p)

        ' ActionID is added last, although it appears last in the SQL only by coincidence. Binding
        ' is by name, so any order works.
        p = New SqlParameter("@ActionID", SqlDbType.Decimal)
        p.Value = e.ActionID

        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally

            cn.Close()
            cn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Works either on its own connection or on one lent by a caller. Passing pCN and pTrans lets
    ''' the delete join a transaction that the caller commits or rolls back.
    ''' </summary>
    Public Shared Sub DeleteSqlAction(ByVal ActionID As Long, Optional ByVal pCN As SqlClient.SqlConnection = Nothing, Optional ByVal pTrans As SqlClient.SqlTransaction = Nothing)
        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection
        Dim p As SqlParameter
        ' When no connection is passed, a fresh one is opened and this method owns it.
        If pCN Is Nothing Then
            cn = GetNewConnection()
        Else
            cn = pCN
        End If
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        ' A command on a connection with an open local transaction must carry that transaction, or
        ' SqlClient refuses to run it. The Transaction is therefore set whenever the caller
        ' supplies one.
        If pTrans IsNot Nothing Then
            cm.Transaction = pTrans
        End If
        cm.CommandText = " DELETE FROM Torlafen_Action" & _
                        " WHERE  ActionID=@ActionID"


        p = New SqlParameter("@ActionID", SqlDbType.Decimal)
        p.Value = ActionID
        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally
            ' Closes only a connection this method opened itself. A borrowed pCN stays open so the
            ' caller can keep using it and finish its transaction.
            If pCN Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Removes an application and its dependent user-role and role records as one unit. All three
    ''' calls share cn and tran, so either every delete commits or none does.
    ''' </summary>
    Public Shared Sub DeleteSqlApplicationTrans(ByVal AppID As Long)
        Dim cn As SqlClient.SqlConnection
        Dim tran As SqlClient.SqlTransaction

        cn = GetNewConnection()

        ' BeginTransaction needs an open connection. This line relies on GetNewConnection
        ' returning one that is already open.
        tran = cn.BeginTransaction

        Try
            ' The application's user-role and role records are deleted first, and the Torlafen_App
            ' row last, inside the same transaction.
            DeleteSqlUserRoleForApplication(AppID, cn, tran)

            DeleteSqlRoleForApplication(AppID, cn, tran)

            DeleteSqlApplication(AppID, cn, tran)

            ' Commit is reached only if all three deletes succeed. Any exception skips it and goes
            ' to Rollback.
            tran.Commit()
        Catch ex As Exception
            ' Rollback undoes whichever of the three deletes had already run, then the exception
            ' is rethrown to the caller.
            tran.Rollback()
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Inserts an application row with a caller-chosen AppID and returns that id, following the
    ''' same pattern as AddSqlAction. A duplicate AppID fails at the database and the exception is
    ''' rethrown.
    ''' </summary>
    Public Shared Function AddSqlApplication(ByVal e As Application) As Long

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection
        Dim res As Long = -1

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        cm.CommandText = "INSERT INTO Torlafen_App (AppID , AppName , AppText , AppVer , AppDate , IsActive )" & _
                        " VALUES (@AppID ,@AppName ,@AppText ,@AppVer ,@AppDate ,@IsActive )"

        Dim p As SqlParameter


        p = New SqlParameter("@AppID", SqlDbType.Decimal)
        p.Value = e.AppID
        cm.Parameters.Add(p)


        p = New SqlParameter("@AppName", SqlDbType.NVarChar, 50)
        p.Value = "" & e.AppName
        cm.Parameters.Add(p)

        ' AppText is the long free-text field. Nothing is sent as an empty string.
        p = New SqlParameter("@AppText", SqlDbType.NVarChar, 10000)
        p.Value = "" & e.AppText
        cm.Parameters.Add(p)

        p = New SqlParameter("@AppVer", SqlDbType.NVarChar, 20)
        p.Value = "" & e.AppVer
        cm.Parameters.Add(p)

        p = New SqlParameter("@AppDate", SqlDbType.DateTime)
        If e.AppDate Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.AppDate
        End If
        cm.Parameters.Add(p)

        p = New SqlParameter("@IsActive", SqlDbType.Bit)
        p.Value = IIf(CBool(e.IsActive), 1, 0)
        cm.Parameters.Add(p)

        Try

            cm.ExecuteNonQuery()
            ' The result is the caller's AppID converted with CLng, not a value generated by the
            ' database.
            res = CLng(e.AppID)
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try

        Return res

    End Function

    ''' <summary>
    ''' Rewrites name, text, version, date and active flag for the matching AppID. A Nothing AppDate
    ''' clears the stored date to NULL.
    ''' </summary>
    Public Shared Sub UpdateSqlApplication(ByVal e As Application)

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        cm.CommandText = "UPDATE Torlafen_App SET  AppName=@AppName, AppText=@AppText, AppVer=@AppVer, AppDate=@AppDate, " & _
                         "IsActive=@IsActive" & _
                        " WHERE  AppID=@AppID"

        Dim p As SqlParameter

        p = New SqlParameter("@AppName", SqlDbType.NVarChar, 50)
        p.Value = "" & e.AppName
        cm.Parameters.Add(p)

        p = New SqlParameter("@AppText", SqlDbType.NVarChar, 10000)
        p.Value = "" & e.AppText
        cm.Parameters.Add(p)

        p = New SqlParameter("@AppVer", SqlDbType.NVarChar, 20)
        p.Value = "" & e.AppVer
        cm.Parameters.Add(p)

        p = New SqlParameter("@AppDate", SqlDbType.DateTime)
        If e.AppDate Is Nothing Then
            p.Value = System.DBNull.Value
        Else
            p.Value = e.AppDate
        End If
        cm.Parameters.Add(p)

        p = New SqlParameter("@IsActive", SqlDbType.Bit)
        p.Value = IIf(CBool(e.IsActive), 1, 0)
        cm.Parameters.Add(p)

        ' The key is bound last, matching its position in the WHERE clause. SqlClient matches by
        ' name in any case.
        p = New SqlParameter("@AppID", SqlDbType.Decimal)
        p.Value = e.AppID
        cm.Parameters.Add(p)

        Try

            cm.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally

            cn.Close()
            cn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Same ownership rule as DeleteSqlAction: it opens and closes its own connection only when pCN
    ''' is Nothing. DeleteSqlApplicationTrans calls it with a shared connection and transaction as
    ''' its final step.
    ''' </summary>
    Public Shared Sub DeleteSqlApplication(ByVal AppID As Long, Optional ByVal pCN As SqlClient.SqlConnection = Nothing, Optional ByVal pTrans As SqlClient.SqlTransaction = Nothing)
        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection
        Dim p As SqlParameter
        If pCN Is Nothing Then
            cn = GetNewConnection()
        Else
            cn = pCN
        End If
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        If pTrans IsNot Nothing Then
            cm.Transaction = pTrans
        End If
        cm.CommandText = " DELETE FROM Torlafen_App" & _
                        " WHERE  AppID=@AppID"


        p = New SqlParameter("@AppID", SqlDbType.Decimal)
        p.Value = AppID
        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally
            ' A borrowed connection is left open for the caller's Commit or Rollback.
            If pCN Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a user and returns the key that LastIdentity reads on the same connection, because
    ''' UserID is not in the column list.
    ''' </summary>
    Public Shared Function AddSqlAppUser(ByVal e As AppUser) As Long

        Dim cm As SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection
        Dim res As Long = -1

        cn = GetNewConnection()
        cm = New SqlClient.SqlCommand

        cm.Connection = cn
        cm.CommandText = "INSERT INTO Torlafen_User (UserPass, UserName, UserFullName, UserPassNT, UserNameNT) " & _
                         "VALUES (@UserPass, @UserName, @UserFullName, @UserPassNT, @UserNameNT)"

        Dim p As SqlParameter


        p = New SqlParameter("@UserPass", SqlDbType.NVarChar, 60)
        ' The password passes through EncryptText before it is stored, and the result is capped at
        ' 60 characters. UserPassNT below is stored exactly as given.
        p.Value = "" & EncryptText(CStr(e.UserPass))
        cm.Parameters.Add(p)


        p = New SqlParameter("@UserName", SqlDbType.NVarChar, 20)
        p.Value = "" & e.UserName
        cm.Parameters.Add(p)

        p = New SqlParameter("@UserFullName", SqlDbType.NVarChar, 50)
        p.Value = "" & e.UserFullName
        cm.Parameters.Add(p)

        p = New SqlParameter("@UserPassNT", SqlDbType.NVarChar, 50)
        p.Value = "" & e.UserPassNT
        cm.Parameters.Add(p)

        p = New SqlParameter("@UserNameNT", SqlDbType.NVarChar, 50)
        p.Value = "" & e.UserNameNT
        cm.Parameters.Add(p)


        Try

            cm.ExecuteNonQuery()
            ' The identity is read while cn is still open, after the insert has run.
            res = LastIdentity(cn)
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try

        Return res

    End Function

End Class
