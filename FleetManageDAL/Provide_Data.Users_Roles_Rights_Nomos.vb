' Writes the security and lookup tables: users, roles, user-to-role links, role rights, and the
' Nomos, Nomarxia and TORLAFEN_DOY lookups. Every method builds one parameterized SqlCommand, runs
' it with ExecuteNonQuery, and closes the connection in Finally. Insert methods for tables with a
' generated key read that key back through Globals.LastIdentity on the same connection. Delete
' methods that take optional pCN and pTrans can be chained on one connection and transaction.
' DeleteSqlAppUserTrans and DeleteSqlRoleTrans do exactly that, so a user or a role disappears
' together with the rows that name it, or not at all.
Imports System.Data.SqlClient
Imports System.Math

Imports Fleet_Manage.Objects

Partial Public Class Provide_Data

    '    '---------------------------------------------- Table AppUser---------------------- -------------
    '    '###UpdateSql####AppUser########################################
    Public Shared Sub UpdateSqlAppUser(ByVal e As AppUser)
        ' Rewrites every editable column of one Torlafen_User row, picked by UserID. Only the
        ' password passes through Globals.EncryptText; the name fields are stored as given. If no
        ' row has that UserID, ExecuteNonQuery changes zero rows and no error is raised, because
        ' the row count it returns is ignored.
        Dim cmd As SqlCommand
        ' The method owns this connection and closes it in Finally. ExecuteNonQuery is called
        ' without Open, so GetNewConnection must return a connection that is already open.
        Dim cn As SqlConnection = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        cmd.CommandText = "UPDATE Torlafen_User SET UserPass=@UserPass, UserName=@UserName, UserFullName=@UserFullName, UserPassNT=@UserPassNT, UserNameNT=@UserNameNT WHERE  UserID=@UserID"

        ' @UserPass/UserPass
        Dim prmUserPass As SqlParameter
        prmUserPass = New SqlParameter("@UserPass", SqlDbType.NVarChar, 60)
        ' The password is stored encrypted, 3 characters per character, in the 60 of the column.
        prmUserPass.Value = "" & Fleet_Manage.DAL.Globals.EncryptText(CStr(e.UserPass))
        cmd.Parameters.Add(prmUserPass)

        ' @UserName/UserName
        Dim prmUserName As SqlParameter
        ' With an explicit Size of 20, SqlClient sends at most 20 characters, so a 25-character
        ' UserName reaches the server as its first 20.
        prmUserName = New SqlParameter("@UserName", SqlDbType.NVarChar, 20)
        ' Concatenating with "" turns a Nothing string into "", so a missing name is stored as an
        ' empty string rather than NULL. The other text parameters in this file follow the same
        ' rule.
        prmUserName.Value = "" & e.UserName
        cmd.Parameters.Add(prmUserName)

        ' @UserFullName/UserFullName
        Dim prmUserFullName As SqlParameter
        prmUserFullName = New SqlParameter("@UserFullName", SqlDbType.NVarChar, 50)
        prmUserFullName.Value = "" & e.UserFullName
        cmd.Parameters.Add(prmUserFullName)
        ' @UserPassNT/UserPassNT
        Dim prmUserPassNT As SqlParameter
        prmUserPassNT = New SqlParameter("@UserPassNT", SqlDbType.NVarChar, 50)
        prmUserPassNT.Value = "" & e.UserPassNT
        cmd.Parameters.Add(prmUserPassNT)

        ' @UserNameNT/UserNameNT
        Dim prmUserNameNT As SqlParameter
        prmUserNameNT = New SqlParameter("@UserNameNT", SqlDbType.NVarChar, 50)
        prmUserNameNT.Value = "" & e.UserNameNT
        cmd.Parameters.Add(prmUserNameNT)

        ' @UserID/UserID
        Dim prmKeyUserID As SqlParameter
        ' The key is bound as Decimal although the entity and the method arguments carry it as a
        ' whole number, so the column is compared as a numeric key.
        prmKeyUserID = New SqlParameter("@UserID", SqlDbType.Decimal)
        prmKeyUserID.Value = e.UserID
        cmd.Parameters.Add(prmKeyUserID)

        ' Any failure is rethrown to the caller. Finally still closes and disposes the connection
        ' on both the success path and the failure path.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub


    '###DeleteSql####AppUser########################################
    Public Shared Sub DeleteSqlAppUser(ByVal UserID As Long, Optional ByVal pCN As SqlConnection = Nothing, Optional ByVal pTrans As SqlTransaction = Nothing)
        ' Deletes one user row by key. When the caller passes pCN, the statement runs on that
        ' connection, and pTrans, if given, enlists it in the caller's transaction. The caller
        ' then keeps ownership and closes the connection itself.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        ' With no connection passed in, the method opens its own and also closes it in Finally.
        If pCN Is Nothing Then
            cn = Globals.GetNewConnection()
        Else
            cn = pCN
        End If

        cmd = New SqlCommand
        cmd.Connection = cn
        ' SqlClient refuses to run a command on a connection with a pending local transaction
        ' unless Transaction is set, so callers that pass pCN inside a transaction must pass
        ' pTrans too.
        If pTrans IsNot Nothing Then cmd.Transaction = pTrans

        cmd.CommandText = "DELETE FROM Torlafen_User WHERE UserID=@UserID"

        Dim prmUserID As SqlParameter
        prmUserID = New SqlParameter("@UserID", SqlDbType.Decimal)
        prmUserID.Value = UserID
        cmd.Parameters.Add(prmUserID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            ' A borrowed connection is left open here, so the caller can run further statements
            ' and then commit or roll back.
            If pCN Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub

    Public Shared Sub DeleteSqlAppUserTrans(ByVal UserID As Long)
        ' Deletes a user together with its Torlafen_UserRole links, on a connection of its own.
        Dim cn As SqlConnection
        Dim trans As SqlTransaction

        ' BeginTransaction needs an open connection, which GetNewConnection supplies. The
        ' transaction belongs to this connection, so both deletes below are given the same cn and
        ' trans.
        cn = Globals.GetNewConnection()
        trans = cn.BeginTransaction()

        Try
            ' The links are removed before the user, so no Torlafen_UserRole row is left naming a
            ' UserID that no longer exists in Torlafen_User.
            DeleteSqlUserRoleForUser(UserID, cn, trans)
            DeleteSqlAppUser(UserID, cn, trans)
            trans.Commit()
        Catch ex As Exception
            ' Rolling back undoes the link delete if the user delete fails. The user then still
            ' has all of its roles.
            trans.Rollback()
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Inserts a role for one application and returns the key the database generated for it.
    ''' </summary>
    Public Shared Function AddSqlRole(ByVal e As Role) As Long
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        ' The value -1 only survives if nothing is assigned to it. A failed insert rethrows before
        ' Return, so callers never receive -1 as a sign of failure.
        Dim ret As Long = -1
        cn = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        cmd.CommandText = "INSERT INTO Torlafen_Role (RoleDescr , AppID ) VALUES (@RoleDescr ,@AppID )"

        ' @RoleDescr/RoleDescr
        Dim prmRoleDescr As SqlParameter
        prmRoleDescr = New SqlParameter("@RoleDescr", SqlDbType.NVarChar, 50)
        prmRoleDescr.Value = "" & e.RoleDescr
        cmd.Parameters.Add(prmRoleDescr)

        ' @AppID/AppID
        Dim prmAppID As SqlParameter
        prmAppID = New SqlParameter("@AppID", SqlDbType.Decimal)
        prmAppID.Value = e.AppID
        cmd.Parameters.Add(prmAppID)

        Try
            cmd.ExecuteNonQuery()
            ' The key is read on cn before Finally closes it. The connection must stay open until
            ' this call, because after Close no further statement can run on it.
            ret = Globals.LastIdentity(cn)
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
        Return ret
    End Function

    '###UpdateSql####Role########################################
    Public Shared Sub UpdateSqlRole(ByVal e As Role)
        ' Updates the description and application of one role by RoleID. A role moved to another
        ' AppID takes its user links and rights with it, since those rows refer only to RoleID.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        cmd.CommandText = "UPDATE Torlafen_Role SET  RoleDescr=@RoleDescr, AppID=@AppID WHERE  RoleID=@RoleID"

        ' @RoleDescr/RoleDescr
        Dim prmRoleDescr As SqlParameter
        prmRoleDescr = New SqlParameter("@RoleDescr", SqlDbType.NVarChar, 50)
        prmRoleDescr.Value = "" & e.RoleDescr
        cmd.Parameters.Add(prmRoleDescr)

        ' @AppID/AppID
        Dim prmAppID As SqlParameter
        prmAppID = New SqlParameter("@AppID", SqlDbType.Decimal)
        prmAppID.Value = e.AppID
        cmd.Parameters.Add(prmAppID)
        ' @RoleID/RoleID
        Dim prmKeyRoleID As SqlParameter
        prmKeyRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
        prmKeyRoleID.Value = e.RoleID
        cmd.Parameters.Add(prmKeyRoleID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub


    '###DeleteSql####Role########################################
    Public Shared Sub DeleteSqlRole(ByVal RoleID As Long, Optional ByVal pCN As SqlConnection = Nothing, Optional ByVal pTrans As SqlTransaction = Nothing)
        ' Deletes a role and everything keyed to it, in three statements on one reused command.
        ' Given pCN and pTrans, all three join the caller's transaction, as DeleteSqlRoleTrans
        ' does.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        If pCN Is Nothing Then
            cn = Globals.GetNewConnection()
        Else
            cn = pCN
        End If

        cmd = New SqlCommand
        cmd.Connection = cn
        If pTrans IsNot Nothing Then cmd.Transaction = pTrans

        Try
            ' Clearing before each statement drops the previous @RoleID, so each statement carries
            ' exactly one parameter of that name.
            cmd.Parameters.Clear()
            ' Rights go first, then user links, then the role row itself, so nothing naming this
            ' RoleID is left once Torlafen_Role loses it. Run alone without a transaction, a failure
            ' part way leaves the earlier deletes in place.
            cmd.CommandText = " DELETE FROM Torlafen_UserRight WHERE  RoleID=@RoleID"
            ' @RoleID/RoleID
            Dim prmKeyRoleID As SqlParameter
            prmKeyRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
            prmKeyRoleID.Value = RoleID
            cmd.Parameters.Add(prmKeyRoleID)
            cmd.ExecuteNonQuery()

            ' Same pattern for the user links: clear the parameters, change the text, and bind
            ' RoleID again.
            cmd.Parameters.Clear()
            cmd.CommandText = " DELETE FROM Torlafen_UserRole WHERE  RoleID=@RoleID"
            ' @RoleID/RoleID
            prmKeyRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
            prmKeyRoleID.Value = RoleID
            cmd.Parameters.Add(prmKeyRoleID)
            cmd.ExecuteNonQuery()

            ' Only after rights and links are gone is the role row itself removed.
            cmd.Parameters.Clear()
            cmd.CommandText = " DELETE FROM Torlafen_Role WHERE  RoleID=@RoleID"
            ' @RoleID/RoleID
            prmKeyRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
            prmKeyRoleID.Value = RoleID
            cmd.Parameters.Add(prmKeyRoleID)
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally
            If pCN Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs the three deletes of DeleteSqlRole inside one transaction on a dedicated connection, so
    ''' a role is removed completely or not at all.
    ''' </summary>
    Public Shared Sub DeleteSqlRoleTrans(ByVal RoleID As Long)
        Dim cn As SqlConnection
        Dim trans As SqlTransaction

        cn = Globals.GetNewConnection()
        trans = cn.BeginTransaction()

        Try
            ' Passing cn and trans makes DeleteSqlRole leave the connection open, so Commit and
            ' Rollback can still use it. Finally below closes it afterwards.
            DeleteSqlRole(RoleID, cn, trans)
            trans.Commit()
        Catch ex As Exception
            ' Rollback restores any rights or links already deleted before the failing statement,
            ' then the error is rethrown.
            trans.Rollback()
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub
    '###DeleteSqlRoleForApplication####Role########################################
    Public Shared Sub DeleteSqlRoleForApplication(ByVal AppID As Long, Optional ByVal pCN As SqlConnection = Nothing, Optional ByVal pTrans As SqlTransaction = Nothing)
        ' Only Torlafen_Role rows are removed here. Clear the links of these roles first with
        ' DeleteSqlUserRoleForApplication, because that delete finds them through Torlafen_Role.
        Dim cmd As New SqlCommand
        ' Rows in Torlafen_UserRight that belong to these roles are not touched by this statement.
        ' Nothing in this method removes them.
        Dim cn As SqlConnection
        If pCN Is Nothing Then
            cn = Globals.GetNewConnection()
        Else
            cn = pCN
        End If

        cmd.Connection = cn
        If pTrans IsNot Nothing Then cmd.Transaction = pTrans

        cmd.CommandText = "DELETE FROM Torlafen_Role WHERE AppID=@AppID"
        '@AppID/AppID
        Dim prmAppID As New SqlParameter("@AppID", SqlDbType.Decimal)
        prmAppID.Value = AppID
        cmd.Parameters.Add(prmAppID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If pCN Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub

    '###AddSql####UserRole########################################
    Public Shared Sub AddSqlUserRole(ByVal e As UserRole)
        ' Adds one link between a user and a role. The row is identified only by the UserID and
        ' RoleID pair, so no generated key is read back.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        cmd.CommandText = "INSERT INTO Torlafen_UserRole(  UserID , RoleID ) VALUES (@UserID ,@RoleID )"

        ' @UserID/UserID
        Dim prmUserID As SqlParameter
        prmUserID = New SqlParameter("@UserID", SqlDbType.Decimal)
        prmUserID.Value = e.UserID
        cmd.Parameters.Add(prmUserID)

        ' @RoleID/RoleID
        Dim prmRoleID As SqlParameter
        prmRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
        prmRoleID.Value = e.RoleID
        cmd.Parameters.Add(prmRoleID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Touches only the link row that matches both the UserID and the RoleID of e.
    ''' </summary>
    Public Shared Sub UpdateSqlUserRole(ByVal e As UserRole)
        Dim cmd As SqlCommand
        Dim cn As SqlConnection = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        ' The same two parameters serve the SET part and the WHERE part, since SqlClient binds by
        ' name.
        cmd.CommandText = "UPDATE Torlafen_UserRole SET  UserID=@UserID, RoleID=@RoleID WHERE  UserID=@UserID AND  RoleID=@RoleID"


        ' @UserID/UserID
        Dim prmKeyUserID As SqlParameter
        prmKeyUserID = New SqlParameter("@UserID", SqlDbType.Decimal)
        prmKeyUserID.Value = e.UserID
        cmd.Parameters.Add(prmKeyUserID)
        ' @RoleID/RoleID
        Dim prmKeyRoleID As SqlParameter
        prmKeyRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
        prmKeyRoleID.Value = e.RoleID
        cmd.Parameters.Add(prmKeyRoleID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub


    '###DeleteSql####UserRole########################################
    Public Shared Sub DeleteSqlUserRole(ByVal UserID As Long, ByVal RoleID As Long, Optional ByVal pCN As SqlConnection = Nothing, Optional ByVal pTrans As SqlTransaction = Nothing)
        ' Removes the single link that matches both keys. If no row matches, zero rows are
        ' affected and the call returns normally.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        If pCN Is Nothing Then
            cn = Globals.GetNewConnection()
        Else
            cn = pCN
        End If

        cmd = New SqlCommand
        cmd.Connection = cn
        If pTrans IsNot Nothing Then cmd.Transaction = pTrans
        cmd.Connection = cn
        cmd.CommandText = " DELETE FROM Torlafen_UserRole WHERE  UserID=@UserID AND  RoleID=@RoleID"
        ' @UserID/UserID
        Dim prmKeyUserID As SqlParameter
        prmKeyUserID = New SqlParameter("@UserID", SqlDbType.Decimal)
        prmKeyUserID.Value = UserID
        cmd.Parameters.Add(prmKeyUserID)
        ' @RoleID/RoleID
        Dim prmKeyRoleID As SqlParameter
        prmKeyRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
        prmKeyRoleID.Value = RoleID
        cmd.Parameters.Add(prmKeyRoleID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If pCN Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub
    '###DeleteSqlUserRoleForUser####UserRole########################################
    Public Shared Sub DeleteSqlUserRoleForUser(ByVal UserID As Long, Optional ByVal pCN As SqlConnection = Nothing, Optional ByVal pTrans As SqlTransaction = Nothing)
        ' Removes every role link of one user. DeleteSqlAppUserTrans calls it inside its
        ' transaction, before the user row itself is deleted.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection

        If pCN Is Nothing Then
            cn = Globals.GetNewConnection()
        Else
            cn = pCN
        End If

        cmd = New SqlCommand
        cmd.Connection = cn
        If pTrans IsNot Nothing Then cmd.Transaction = pTrans

        cmd.CommandText = " DELETE FROM Torlafen_UserRole WHERE  UserID=@UserID"
        ' @UserID/UserID
        Dim prmKeyUserID As SqlParameter
        prmKeyUserID = New SqlParameter("@UserID", SqlDbType.Decimal)
        prmKeyUserID.Value = UserID
        cmd.Parameters.Add(prmKeyUserID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If pCN Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub

    '###DeleteSqlUserRoleForApplication####UserRole########################################
    Public Shared Sub DeleteSqlUserRoleForApplication(ByVal AppID As Long, Optional ByVal pCN As SqlConnection = Nothing, Optional ByVal pTrans As SqlTransaction = Nothing)
        ' Removes the links of every role that belongs to one application. The connection and
        ' transaction rules match the other delete methods here.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection

        If pCN Is Nothing Then
            cn = Globals.GetNewConnection()
        Else
            cn = pCN
        End If

        cmd = New SqlCommand
        cmd.Connection = cn
        If pTrans IsNot Nothing Then cmd.Transaction = pTrans

        ' This picks link rows through Torlafen_Role, so it has to run while the application's roles
        ' still exist. After DeleteSqlRoleForApplication the subquery finds no RoleID and the
        ' links stay behind.
        cmd.CommandText = " DELETE FROM Torlafen_UserRole WHERE  RoleID IN (SELECT RoleID FROM Torlafen_Role WHERE AppID=@AppID)"
        ' @AppID/AppID
        Dim prmAppID As SqlParameter
        ' Only AppID is bound; the RoleIDs are resolved by the subquery inside the database, so no
        ' role list is built on the client.
        prmAppID = New SqlParameter("@AppID", SqlDbType.Decimal)
        prmAppID.Value = AppID
        cmd.Parameters.Add(prmAppID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If pCN Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub

    '------------------------------------------- Table UserRight -----------------------------------------
    '###AddSql####UserRight########################################
    Public Shared Sub AddSqlUserRight(ByVal e As UserRight)
        ' Grants one action to one role by inserting the RoleID and ActionID pair. No generated
        ' key is read back.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        cmd.CommandText = "INSERT INTO Torlafen_UserRight (RoleID , ActionID ) VALUES (@RoleID ,@ActionID )"

        ' @RoleID/RoleID
        Dim prmRoleID As SqlParameter
        prmRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
        prmRoleID.Value = e.RoleID
        cmd.Parameters.Add(prmRoleID)

        ' @ActionID/ActionID
        Dim prmActionID As SqlParameter
        prmActionID = New SqlParameter("@ActionID", SqlDbType.Decimal)
        prmActionID.Value = e.ActionID
        cmd.Parameters.Add(prmActionID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub

    '###UpdateSql####UserRight########################################
    Public Shared Sub UpdateSqlUserRight(ByVal e As UserRight)
        Dim cmd As SqlCommand
        Dim cn As SqlConnection = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        ' Matches and sets the same RoleID and ActionID pair, so only the row with exactly that
        ' pair is addressed.
        cmd.CommandText = "UPDATE Torlafen_UserRight SET  RoleID=@RoleID, ActionID=@ActionID WHERE  RoleID=@RoleID AND  ActionID=@ActionID"


        ' @RoleID/RoleID
        Dim prmKeyRoleID As SqlParameter
        prmKeyRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
        prmKeyRoleID.Value = e.RoleID
        cmd.Parameters.Add(prmKeyRoleID)
        ' @ActionID/ActionID
        Dim prmKeyActionID As SqlParameter
        prmKeyActionID = New SqlParameter("@ActionID", SqlDbType.Decimal)
        prmKeyActionID.Value = e.ActionID
        cmd.Parameters.Add(prmKeyActionID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub

    '###DeleteSql####UserRight########################################
    Public Shared Sub DeleteSqlUserRight(ByVal RoleID As Long, ByVal ActionID As Long, Optional ByVal pCN As SqlConnection = Nothing, Optional ByVal pTrans As SqlTransaction = Nothing)
        ' Revokes one action from one role. Zero matching rows is not an error.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        If pCN Is Nothing Then
            cn = Globals.GetNewConnection()
        Else
            cn = pCN
        End If

        cmd = New SqlCommand
        cmd.Connection = cn
        If pTrans IsNot Nothing Then cmd.Transaction = pTrans

        cmd.CommandText = " DELETE FROM Torlafen_UserRight WHERE  RoleID=@RoleID AND  ActionID=@ActionID"

        ' @RoleID/RoleID
        Dim prmKeyRoleID As SqlParameter
        prmKeyRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
        prmKeyRoleID.Value = RoleID
        cmd.Parameters.Add(prmKeyRoleID)
        ' @ActionID/ActionID
        Dim prmKeyActionID As SqlParameter
        prmKeyActionID = New SqlParameter("@ActionID", SqlDbType.Decimal)
        prmKeyActionID.Value = ActionID
        cmd.Parameters.Add(prmKeyActionID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If pCN Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Removes every right of one role. This is the same statement DeleteSqlRole runs first,
    ''' available on its own and enlistable through pCN and pTrans.
    ''' </summary>
    Public Shared Sub DeleteSqlUserRightForRole(ByVal pRoleID As Long, Optional ByVal pCN As SqlConnection = Nothing, Optional ByVal pTrans As SqlTransaction = Nothing)
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        If pCN Is Nothing Then
            cn = Globals.GetNewConnection()
        Else
            cn = pCN
        End If

        cmd = New SqlCommand
        cmd.Connection = cn
        If pTrans IsNot Nothing Then cmd.Transaction = pTrans

        cmd.CommandText = " DELETE FROM Torlafen_UserRight WHERE  RoleID=@RoleID"

        ' @RoleID/RoleID
        Dim prmKeyRoleID As SqlParameter
        prmKeyRoleID = New SqlParameter("@RoleID", SqlDbType.Decimal)
        prmKeyRoleID.Value = pRoleID
        cmd.Parameters.Add(prmKeyRoleID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If pCN Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub


    '###AddSql####Nomarxia########################################
    Public Shared Function AddSqlNomarxia(ByVal e As Nomarxia) As Long
        ' Inserts a Nomarxia row under the given NomosID and returns its generated key, read
        ' through LastIdentity before the connection closes.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        Dim ret As Long = -1
        cn = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        cmd.CommandText = "INSERT INTO Nomarxia(  NomarxDescr , NomosID ) VALUES (@NomarxDescr ,@NomosID )"

        ' @NomarxDescr/NomarxDescr
        Dim prmNomarxDescr As SqlParameter
        prmNomarxDescr = New SqlParameter("@NomarxDescr", SqlDbType.NVarChar, 50)
        prmNomarxDescr.Value = "" & e.NomarxDescr
        cmd.Parameters.Add(prmNomarxDescr)

        ' @NomosID/NomosID
        Dim prmNomosID As SqlParameter
        prmNomosID = New SqlParameter("@NomosID", SqlDbType.Decimal)
        prmNomosID.Value = e.NomosID
        cmd.Parameters.Add(prmNomosID)

        Try
            cmd.ExecuteNonQuery()
            ret = Globals.LastIdentity(cn)
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
        Return ret
    End Function

    '###UpdateSql####Nomarxia########################################
    Public Shared Sub UpdateSqlNomarxia(ByVal e As Nomarxia)
        Dim cmd As SqlCommand
        Dim cn As SqlConnection = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        ' Rows are picked by NomarxID, so NomosID can be changed here to move a Nomarxia under
        ' another Nomos.
        cmd.CommandText = "UPDATE Nomarxia SET  NomarxDescr=@NomarxDescr, NomosID=@NomosID WHERE  NomarxID=@NomarxID"

        ' @NomarxID/NomarxID
        Dim prmKeyNomarxID As SqlParameter
        ' The parameters are added in a different order from the one in which the SQL names them.
        ' SqlClient matches them by name, so the order does not matter.
        prmKeyNomarxID = New SqlParameter("@NomarxID", SqlDbType.Decimal)
        prmKeyNomarxID.Value = e.NomarxID
        cmd.Parameters.Add(prmKeyNomarxID)

        ' @NomarxDescr/NomarxDescr
        Dim prmNomarxDescr As SqlParameter
        prmNomarxDescr = New SqlParameter("@NomarxDescr", SqlDbType.NVarChar, 50)
        prmNomarxDescr.Value = "" & e.NomarxDescr
        cmd.Parameters.Add(prmNomarxDescr)

        ' @NomosID/NomosID
        Dim prmNomosID As SqlParameter
        prmNomosID = New SqlParameter("@NomosID", SqlDbType.Decimal)
        prmNomosID.Value = e.NomosID
        cmd.Parameters.Add(prmNomosID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub


    '###DeleteSql####Nomarxia########################################
    Public Shared Sub DeleteSqlNomarxia(ByVal NomarxID As Long)
        ' Unlike the user and role deletes, this one takes no connection or transaction and always
        ' runs alone on its own connection.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        cn = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        cmd.CommandText = " DELETE FROM Nomarxia WHERE  NomarxID=@NomarxID"
        ' @NomarxID/NomarxID
        Dim prmKeyNomarxID As SqlParameter
        prmKeyNomarxID = New SqlParameter("@NomarxID", SqlDbType.Decimal)
        prmKeyNomarxID.Value = NomarxID
        cmd.Parameters.Add(prmKeyNomarxID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub


    '###AddSql####Nomos########################################
    Public Shared Function AddSqlNomos(ByVal e As Nomos) As Long
        ' Inserts a Nomos with only its description and returns the generated NomosID, or rethrows
        ' on failure.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        Dim ret As Long = -1
        cn = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        cmd.CommandText = "INSERT INTO Nomos(  NomosDescr ) VALUES (@NomosDescr )"

        ' @NomosDescr/NomosDescr
        Dim prmNomosDescr As SqlParameter
        prmNomosDescr = New SqlParameter("@NomosDescr", SqlDbType.NVarChar, 50)
        prmNomosDescr.Value = "" & e.NomosDescr
        cmd.Parameters.Add(prmNomosDescr)

        Try
            cmd.ExecuteNonQuery()
            ret = Globals.LastIdentity(cn)
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
        Return ret
    End Function

    '###UpdateSql####Nomos########################################
    Public Shared Sub UpdateSqlNomos(ByVal e As Nomos)
        Dim cmd As SqlCommand
        Dim cn As SqlConnection = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        ' Only the description can change; NomosID is used purely to find the row.
        cmd.CommandText = "UPDATE Nomos SET  NomosDescr=@NomosDescr WHERE  NomosID=@NomosID"

        ' @NomosID/NomosID
        Dim prmKeyNomosID As SqlParameter
        prmKeyNomosID = New SqlParameter("@NomosID", SqlDbType.Decimal)
        prmKeyNomosID.Value = e.NomosID
        cmd.Parameters.Add(prmKeyNomosID)

        ' @NomosDescr/NomosDescr
        Dim prmNomosDescr As SqlParameter
        prmNomosDescr = New SqlParameter("@NomosDescr", SqlDbType.NVarChar, 50)
        prmNomosDescr.Value = "" & e.NomosDescr
        cmd.Parameters.Add(prmNomosDescr)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub


    '###DeleteSql####Nomos########################################
    Public Shared Sub DeleteSqlNomos(ByVal NomosID As Long)
        ' Deletes only the Nomos row. Nomarxia rows that carry this NomosID are left in place by
        ' this method, and it cannot join a caller's transaction.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        cn = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        cmd.CommandText = " DELETE FROM Nomos WHERE  NomosID=@NomosID"
        ' @NomosID/NomosID
        Dim prmKeyNomosID As SqlParameter
        prmKeyNomosID = New SqlParameter("@NomosID", SqlDbType.Decimal)
        prmKeyNomosID.Value = NomosID
        cmd.Parameters.Add(prmKeyNomosID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub


    '###AddSql####TORLAFEN_DOY########################################
    Public Shared Function AddSqlTORLAFEN_DOY(ByVal e As TORLAFEN_DOY) As Long
        ' Inserts an TORLAFEN_DOY row by description only and returns its new key from LastIdentity.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        Dim ret As Long = -1
        ' As in the other Add methods, -1 is replaced by the new key on success, and a failure
        ' rethrows instead of returning it.
        cn = Globals.GetNewConnection()

        cmd = New SqlCommand
        cmd.Connection = cn

        cmd.CommandText = "INSERT INTO TORLAFEN_DOY (DOY_Descr) VALUES (@DOY_Descr)"

        ' @DOY_Descr/DOY_Descr
        Dim prmDOY_Descr As SqlParameter
        ' A description longer than 50 characters is cut to its first 50 when it is sent. A
        ' Nothing description is stored as an empty string.
        prmDOY_Descr = New SqlParameter("@DOY_Descr", SqlDbType.NVarChar, 50)
        prmDOY_Descr.Value = "" & e.DOY_Descr
        cmd.Parameters.Add(prmDOY_Descr)

        Try
            cmd.ExecuteNonQuery()
            ' The generated key is read on the same connection, right after the insert and before
            ' Finally closes it.
            ret = Globals.LastIdentity(cn)
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
            cn.Dispose()
        End Try
        Return ret
    End Function

End Class
