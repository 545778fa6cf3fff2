Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports Fleet_Manage.Objects

Partial Public Class Load_Data

#Region "Public Function LoadAppUserFromDbWithUserName(ByVal pUserPass As String, ByVal pUserName As String) As AppUser"

    Public Shared Function LoadAppUserFromDbWithUserName(ByVal pUserPass As String, ByVal pUserName As String) As AppUser

        Dim sSql As String
        Dim oCommand As SqlCommand
        Dim oConnection As SqlConnection = Globals.GetNewConnection()

        Dim cAppUsers As AppUserCollection

        Dim oDataReader As SqlDataReader
        Dim oAppUser As AppUser = Nothing

        Dim sTopSql As String
        Dim sFilterSql As String
        Dim sOrderSQL As String

        sTopSql = ""
        sFilterSql = "WHERE 1=1"

        sFilterSql &= " AND T1.UserPass = @UserPass"
        sFilterSql &= " AND T1.UserName = @UserName"
        sOrderSQL = " ORDER BY UserID"

        sSql = String.Concat("SELECT ", sTopSql, " ", AppUser.SelectStatement, " ", _
                                  sFilterSql, sOrderSQL)
        ' create the command inside using the connection
        oCommand = New SqlCommand(sSql, oConnection)
        oCommand.Parameters.AddWithValue("@UserPass", If(Globals.EncryptText(pUserPass), ""))
        oCommand.Parameters.AddWithValue("@UserName", If(pUserName, ""))

        'load the results in a data reader
        oDataReader = oCommand.ExecuteReader()
        cAppUsers = New AppUserCollection()

        If oDataReader.Read Then
            oAppUser = New AppUser()

            oAppUser.UserID = System.Convert.ToInt32(oDataReader("UserID"))
            If InStr(CType(oDataReader("UserPass"), String), "#") <> 0 Then
                oAppUser.UserPass = String.Concat("", Globals.DecryptText(CType(oDataReader("UserPass"), String)))
            Else
                oAppUser.UserPass = "" & oDataReader("UserPass")
            End If

            oAppUser.UserName = "" & oDataReader("UserName")
            oAppUser.UserFullName = "" & oDataReader("UserFullName")
            oAppUser.UserPassNT = "" & oDataReader("UserPassNT")
            oAppUser.UserNameNT = "" & oDataReader("UserNameNT")

        Else
            Dim sUserPass As String
            Dim i As Integer
            sUserPass = ""

            For i = 1 To Len(pUserPass)
                sUserPass &= Hex(Asc(Mid(pUserPass, i, 1))) & "#"
            Next

            sFilterSql = "WHERE 1=1"

            sFilterSql &= " AND T1.UserPass = @UserPass"
            sFilterSql &= " AND T1.UserName = @UserName"

            sSql = String.Concat("SELECT ", sTopSql, " ", AppUser.SelectStatement, " ", _
                                      sFilterSql, sOrderSQL)
            ' create the command inside using the connection
            oCommand = New SqlCommand(sSql, oConnection)
            oCommand.Parameters.AddWithValue("@UserPass", sUserPass)
            oCommand.Parameters.AddWithValue("@UserName", If(pUserName, ""))

            'load the results in a data reader
            oDataReader.Close()
            oDataReader = oCommand.ExecuteReader()
            cAppUsers = New AppUserCollection()

            If oDataReader.Read Then
                oAppUser = New AppUser()

                oAppUser.UserID = System.Convert.ToInt32(oDataReader("UserID"))
                If InStr(CType(oDataReader("UserPass"), String), "#") <> 0 Then
                    oAppUser.UserPass = String.Concat("", Globals.DecryptText(CType(oDataReader("UserPass"), String)))
                Else
                    oAppUser.UserPass = "" & oDataReader("UserPass")
                End If

                oAppUser.UserName = "" & oDataReader("UserName")
                oAppUser.UserFullName = "" & oDataReader("UserFullName")
                oAppUser.UserPassNT = "" & oDataReader("UserPassNT")
                oAppUser.UserNameNT = "" & oDataReader("UserNameNT")

                Globals.Fix_OLDUserPASSWDS(sUserPass)
            Else
                sFilterSql = "WHERE 1=1"

                sFilterSql &= " AND T1.UserPass = @UserPass"
                sFilterSql &= " AND T1.UserName = @UserName"

                sSql = String.Concat("SELECT ", sTopSql, " ", AppUser.SelectStatement, " ", _
                                          sFilterSql, sOrderSQL)
                ' create the command inside using the connection
                oCommand = New SqlCommand(sSql, oConnection)
                oCommand.Parameters.AddWithValue("@UserPass", If(pUserPass, ""))
                oCommand.Parameters.AddWithValue("@UserName", If(pUserName, ""))

                'load the results in a data reader
                oDataReader.Close()
                oDataReader = oCommand.ExecuteReader()
                cAppUsers = New AppUserCollection()

                If oDataReader.Read Then
                    oAppUser = New AppUser()

                    oAppUser.UserID = System.Convert.ToInt32(oDataReader("UserID"))
                    If InStr(CType(oDataReader("UserPass"), String), "#") <> 0 Then
                        oAppUser.UserPass = String.Concat("", Globals.DecryptText(CType(oDataReader("UserPass"), String)))
                    Else
                        oAppUser.UserPass = "" & oDataReader("UserPass")
                    End If

                    oAppUser.UserName = "" & oDataReader("UserName")
                    oAppUser.UserFullName = "" & oDataReader("UserFullName")
                    oAppUser.UserPassNT = "" & oDataReader("UserPassNT")
                    oAppUser.UserNameNT = "" & oDataReader("UserNameNT")

                    Globals.Fix_OLDUserPASSWDS(pUserPass)
                End If
            End If
        End If

        'cleanup
        oDataReader.Close()
        oCommand.Dispose()
        oConnection.Close()
        oConnection.Dispose()

        Return oAppUser

    End Function

#End Region

#Region "Public Function LoadActionFromDb(ByVal ActionID As Long) As Action"

    Public Shared Function LoadActionFromDb(ByVal ActionID As Long) As Action

        ' create the connection
        Dim oConnection As SqlConnection = Globals.GetNewConnection()
        ' create the command inside using the connection
        Dim oCommand As SqlCommand
        Dim oDataReader As SqlDataReader
        ' instantiate an action
        Dim oAction As Action = New Action()

        ' change the command text to allow fields to be set but to also grab the ID
        'THIS IS THE MOST IMPORTANT PART!!!
        oCommand = New SqlCommand("SELECT " & Action.SelectStatement & " WHERE  ActionID=@ActionID", oConnection)
        ' add the ID parameter to the command
        Dim oParameter As New SqlParameter("@ActionID", SqlDbType.Decimal)
        oParameter.Value = ActionID
        oCommand.Parameters.Add(oParameter)

        ' load the results in a data reader
        Try
        oDataReader = oCommand.ExecuteReader()

        ' if the reader contains data, then set the values
        ' (remember that you can have many rows here, so this would be a good place
        ' to use a While statement)
        If oDataReader.Read Then
            oAction.ActionID = System.Convert.ToInt32(oDataReader("ActionID"))
            oAction.ActionDescr = "" & oDataReader("ActionDescr")
            oAction.AppID = System.Convert.ToInt32(oDataReader("AppID"))

            If (TypeOf oDataReader("ActionDateIn") Is DBNull) Then
                oAction.ActionDateIn = Nothing
            Else
                ' Convert the database value to date format.
                oAction.ActionDateIn = System.Convert.ToDateTime(oDataReader("ActionDateIn"))
            End If

            oAction.AppName = "" & oDataReader("AppName")

        End If

        ' cleanup
        Finally
            If oDataReader IsNot Nothing Then oDataReader.Close()
            oCommand.Dispose()
            oConnection.Close()
            oConnection.Dispose()
        End Try

        Return oAction

    End Function

#End Region

#Region "Public Function LoadAllActionFromDb(ByVal iCount As Integer) As ActionCollection"

    Public Shared Function LoadAllActionFromDb(ByVal iCount As Integer) As ActionCollection

        Dim oConnection As SqlConnection = Globals.GetNewConnection()

        Dim sTopSql As String

        sTopSql = ""
        If iCount <> -1 Then
            sTopSql = String.Concat(" TOP ", CStr(iCount), " ")
        End If

        ' create the command inside using the connection
        Dim oCommand As New SqlCommand("SELECT " & sTopSql & " " & Action.SelectStatement & " ORDER BY T1.ActionID", oConnection)

        ' create a reader
        Dim oDataReader As SqlDataReader = Nothing
        Try
        oDataReader = oCommand.ExecuteReader()

        ' create the types collection
        Dim oActions As New ActionCollection

        ' create a Action object for every record and add it to the collection
        While oDataReader.Read
            Dim oAction As New Action()

            ' set object from the values returned from the data reader
            oAction.ActionID = System.Convert.ToInt32(oDataReader("ActionID"))
            oAction.ActionDescr = "" & oDataReader("ActionDescr")
            oAction.AppID = System.Convert.ToInt32(oDataReader("AppID"))

            If (TypeOf oDataReader("ActionDateIn") Is DBNull) Then
                oAction.ActionDateIn = Nothing
            Else
                ' Convert the database value to date format.
                oAction.ActionDateIn = System.Convert.ToDateTime(oDataReader("ActionDateIn"))
            End If

            oAction.AppName = "" & oDataReader("AppName")

            ' add the object to the collection
            oActions.Add(oAction)
        End While

        Return oActions
        ' cleanup (VERY IMPORTANT)
        Finally
            If oDataReader IsNot Nothing Then oDataReader.Close()
            oCommand.Dispose()
            oConnection.Close()
            oConnection.Dispose()
        End Try

    End Function

#End Region

#Region "Public Function LoadAllActionFromDb(ByVal pActionID As String, ByVal pActionDescr As String, ByVal pAppID As String, ByVal pActionDateIn As String, ByVal iCount As Integer) As ActionCollection"

    Public Shared Function LoadAllActionFromDb(ByVal pActionID As String, ByVal pActionDescr As String, ByVal pAppID As String, ByVal pActionDateIn As String, ByVal iCount As Integer) As ActionCollection

        Dim sFilterSql As String
        Dim oCommand As SqlCommand
        Dim oConnection As SqlConnection = Globals.GetNewConnection()
        Dim cActions As ActionCollection
        Dim cParams As New List(Of SqlParameter)

        Dim oDataReader As SqlDataReader
        Dim oAction As Action

        Dim sTopSql As String
        sTopSql = ""
        If iCount <> -1 Then
            sTopSql = String.Concat(" TOP ", CStr(iCount), " ")
        End If

        sFilterSql = "WHERE 1=1"

        If pActionID <> "" Then
            sFilterSql &= " AND T1.ActionID=@ActionID"
            cParams.Add(New SqlParameter("@ActionID", pActionID))
        End If
        If pActionDescr <> "" Then
            sFilterSql &= " AND T1.ActionDescr LIKE @ActionDescr"
            cParams.Add(New SqlParameter("@ActionDescr", pActionDescr.Replace("*", "%") & "%"))
        End If
        If pAppID <> "" Then
            sFilterSql &= " AND T1.AppID=@AppID"
            cParams.Add(New SqlParameter("@AppID", pAppID))
        End If
        If pActionDateIn <> "" Then
            Try
                sFilterSql &= " AND ActionDateIn ='" & System.Convert.ToDateTime(pActionDateIn).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                oConnection.Dispose()
                Throw
            End Try
        End If
        ' create the command inside using the connection
        oCommand = New SqlCommand("SELECT " & sTopSql & " " & Action.SelectStatement & " " & sFilterSql & " ORDER BY T1.ActionID", oConnection)
        oCommand.Parameters.AddRange(cParams.ToArray())

        ' load the results in a data reader
        Try
        oDataReader = oCommand.ExecuteReader()
        cActions = New ActionCollection()

        ' create a Action object for every record and add it to the collection
        While oDataReader.Read
            oAction = New Action()

            oAction.ActionID = System.Convert.ToInt32(oDataReader("ActionID"))
            oAction.ActionDescr = "" & oDataReader("ActionDescr")
            oAction.AppID = System.Convert.ToInt32(oDataReader("AppID"))

            If (TypeOf oDataReader("ActionDateIn") Is DBNull) Then
                oAction.ActionDateIn = Nothing
            Else
                ' Convert the database value to date format.
                oAction.ActionDateIn = System.Convert.ToDateTime(oDataReader("ActionDateIn"))
            End If

            oAction.AppName = "" & oDataReader("AppName")

            cActions.Add(oAction)
        End While

        'cleanup
        Finally
            If oDataReader IsNot Nothing Then oDataReader.Close()
            oCommand.Dispose()
            oConnection.Close()
            oConnection.Dispose()
        End Try

        Return cActions

    End Function

#End Region

#Region "Public Function LoadActionsForUser(UserID As Integer) As ActionCollection"

    Public Shared Function LoadActionsForUser(UserID As Integer) As ActionCollection

        Dim oConnection As SqlConnection = Globals.GetNewConnection()
        Dim oCommand As SqlCommand
        Dim cActions As ActionCollection

        Dim oDataReader As SqlDataReader
        Dim oAction As Action

        oCommand = New SqlCommand("SELECT " & _
                                        Fleet_Manage.Objects.Action.SelectStatement & _
                                        "  WHERE T1.ActionID IN (SELECT ActionID FROM Torlafen_UserRight WHERE RoleID IN (SELECT RoleID FROM Torlafen_UserRole WHERE UserID=" & UserID & ")) and T1.AppID = " & Fleet_Manage.DAL.Globals.App_ID & " ORDER BY T1.ActionID", oConnection)

        cActions = New ActionCollection()

        Try
            oDataReader = oCommand.ExecuteReader()
        Catch ex As Exception
            Throw ex
        End Try

        While oDataReader.Read
            oAction = New Action()

            oAction.ActionID = System.Convert.ToInt32(oDataReader("ActionID"))
            oAction.ActionDescr = "" & oDataReader("ActionDescr")
            oAction.AppID = System.Convert.ToInt32(oDataReader("AppID"))

            If (TypeOf oDataReader("ActionDateIn") Is DBNull) Then
                oAction.ActionDateIn = Nothing
            Else
                oAction.ActionDateIn = System.Convert.ToDateTime(oDataReader("ActionDateIn"))
            End If

            oAction.AppName = "" & oDataReader("AppName")

            cActions.Add(oAction)

        End While

        oDataReader.Close()
        oCommand.Dispose()
        oConnection.Close()
        oConnection.Dispose()

        Return cActions
    End Function

#End Region

#Region "Public Function LoadApplicationFromDb(ByVal AppID As Long) As Application"

    Public Shared Function LoadApplicationFromDb(ByVal AppID As Long) As Application

        ' create the connection
        Dim oConnection As SqlConnection = Globals.GetNewConnection()
        ' create the command inside using the connection
        Dim oCommand As SqlCommand
        Dim oDataReader As SqlDataReader
        ' instantiate an application
        Dim oApplication As Application = New Application()

        ' change the command text to allow fields to be set but to also grab the ID
        'THIS IS THE MOST IMPORTANT PART!!!
        oCommand = New SqlCommand("SELECT " & Fleet_Manage.Objects.Application.SelectStatement & " WHERE  AppID=@AppID", oConnection)
        ' add the ID parameter to the command
        Dim oParameter As New SqlParameter("@AppID", SqlDbType.Decimal)
        oParameter.Value = AppID
        oCommand.Parameters.Add(oParameter)

        ' load the results in a data reader
        Try
        oDataReader = oCommand.ExecuteReader()

        ' if the reader contains data, then set the values
        ' (remember that you can have many rows here, so this would be a good place
        ' to use a While statement)
        If oDataReader.Read Then
            oApplication.AppID = System.Convert.ToInt32(oDataReader("AppID"))
            oApplication.AppName = "" & oDataReader("AppName")
            oApplication.AppText = "" & oDataReader("AppText")
            oApplication.AppVer = "" & oDataReader("AppVer")

            If (TypeOf oDataReader("AppDate") Is DBNull) Then
                oApplication.AppDate = Nothing
            Else
                ' Convert the database value to date format.
                oApplication.AppDate = System.Convert.ToDateTime(oDataReader("AppDate"))
            End If

            If (TypeOf oDataReader("IsActive") Is DBNull) Then
                oApplication.IsActive = False
            Else
                oApplication.IsActive = System.Convert.ToBoolean(oDataReader("IsActive"))
            End If

        End If

        ' cleanup
        Finally
            If oDataReader IsNot Nothing Then oDataReader.Close()
            oCommand.Dispose()
            oConnection.Close()
            oConnection.Dispose()
        End Try

        Return oApplication

    End Function

#End Region

#Region "Public Function LoadAllApplicationFromDb(ByVal iCount As Integer) As ApplicationCollection"

    Public Shared Function LoadAllApplicationFromDb(ByVal iCount As Integer) As ApplicationCollection

        Dim oConnection As SqlConnection = Globals.GetNewConnection()

        Dim sTopSql As String

        sTopSql = ""
        If iCount <> -1 Then
            sTopSql = String.Concat(" TOP ", CStr(iCount), " ")
        End If

        ' create the command inside using the connection
        Dim oCommand As New SqlCommand("SELECT " & sTopSql & " " & Fleet_Manage.Objects.Application.SelectStatement & " ORDER BY AppName", oConnection)

        ' create a reader
        Dim oDataReader As SqlDataReader = Nothing
        Try
        oDataReader = oCommand.ExecuteReader()

        ' create the types collection
        Dim oApplications As New ApplicationCollection

        ' create a Application object for every record and add it to the collection
        While oDataReader.Read
            Dim oApplication As New Application()

            ' set object from the values returned from the data reader
            oApplication.AppID = System.Convert.ToInt32(oDataReader("AppID"))
            oApplication.AppName = "" & oDataReader("AppName")
            oApplication.AppText = "" & oDataReader("AppText")
            oApplication.AppVer = "" & oDataReader("AppVer")

            If (TypeOf oDataReader("AppDate") Is DBNull) Then
                oApplication.AppDate = Nothing
            Else
                ' Convert the database value to date format.
                oApplication.AppDate = System.Convert.ToDateTime(oDataReader("AppDate"))
            End If

            If (TypeOf oDataReader("IsActive") Is DBNull) Then
                oApplication.IsActive = False
            Else
                oApplication.IsActive = System.Convert.ToBoolean(oDataReader("IsActive"))
            End If

            ' add the object to the collection
            oApplications.Add(oApplication)
        End While

        Return oApplications
        ' cleanup (VERY IMPORTANT)
        Finally
            If oDataReader IsNot Nothing Then oDataReader.Close()
            oCommand.Dispose()
            oConnection.Close()
            oConnection.Dispose()
        End Try

    End Function

#End Region

#Region "Public Function LoadAllApplicationFromDb(ByVal pAppID As String, ByVal pAppName As String, ByVal pAppText As String, ByVal pAppVer As String, ByVal pAppDate As String, ByVal pIsActive As String, ByVal iCount As Integer) As ApplicationCollection"

    Public Shared Function LoadAllApplicationFromDb(ByVal pAppID As String, ByVal pAppName As String, ByVal pAppText As String, ByVal pAppVer As String, ByVal pAppDate As String, ByVal pIsActive As String, ByVal iCount As Integer) As ApplicationCollection

        Dim sFilterSql As String
        Dim oCommand As SqlCommand
        Dim oConnection As SqlConnection = Globals.GetNewConnection()
        Dim cApplications As ApplicationCollection
        Dim cParams As New List(Of SqlParameter)

        Dim oDataReader As SqlDataReader
        Dim oApplication As Application

        Dim sTopSql As String
        sTopSql = ""
        If iCount <> -1 Then
            sTopSql = String.Concat(" TOP ", CStr(iCount), " ")
        End If

        sFilterSql = "WHERE 1=1"

        If pAppID <> "" Then
            sFilterSql &= " AND AppID=@AppID"
            cParams.Add(New SqlParameter("@AppID", pAppID))
        End If
        If pAppName <> "" Then
            sFilterSql &= " AND AppName LIKE @AppName"
            cParams.Add(New SqlParameter("@AppName", pAppName.Replace("*", "%") & "%"))
        End If
        If pAppText <> "" Then
            sFilterSql &= " AND AppText LIKE @AppText"
            cParams.Add(New SqlParameter("@AppText", pAppText.Replace("*", "%") & "%"))
        End If
        If pAppVer <> "" Then
            sFilterSql &= " AND AppVer LIKE @AppVer"
            cParams.Add(New SqlParameter("@AppVer", pAppVer.Replace("*", "%") & "%"))
        End If
        If pAppDate <> "" Then
            Try
                sFilterSql &= " AND AppDate ='" & System.Convert.ToDateTime(pAppDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                oConnection.Dispose()
                Throw
            End Try
        End If
        If pIsActive <> "" Then
            sFilterSql &= " AND IsActive=@IsActive"
            cParams.Add(New SqlParameter("@IsActive", pIsActive))
        End If
        ' create the command inside using the connection
        oCommand = New SqlCommand("SELECT " & sTopSql & " " & Fleet_Manage.Objects.Application.SelectStatement & " " & sFilterSql & " ORDER BY AppName", oConnection)
        oCommand.Parameters.AddRange(cParams.ToArray())

        ' load the results in a data reader
        Try
        oDataReader = oCommand.ExecuteReader()
        cApplications = New ApplicationCollection()

        ' create a Application object for every record and add it to the collection
        While oDataReader.Read
            oApplication = New Application()

            oApplication.AppID = System.Convert.ToInt32(oDataReader("AppID"))
            oApplication.AppName = "" & oDataReader("AppName")
            oApplication.AppText = "" & oDataReader("AppText")
            oApplication.AppVer = "" & oDataReader("AppVer")

            If (TypeOf oDataReader("AppDate") Is DBNull) Then
                oApplication.AppDate = Nothing
            Else
                ' Convert the database value to date format.
                oApplication.AppDate = System.Convert.ToDateTime(oDataReader("AppDate"))
            End If

            If (TypeOf oDataReader("IsActive") Is DBNull) Then
                oApplication.IsActive = False
            Else
                oApplication.IsActive = System.Convert.ToBoolean(oDataReader("IsActive"))
            End If

            cApplications.Add(oApplication)
        End While

        'cleanup
        Finally
            If oDataReader IsNot Nothing Then oDataReader.Close()
            oCommand.Dispose()
            oConnection.Close()
            oConnection.Dispose()
        End Try

        Return cApplications

    End Function

#End Region

#Region "Public Function LoadRoleFromDb(ByVal RoleID As Long) As Role"

    Public Shared Function LoadRoleFromDb(ByVal RoleID As Long) As Role

        ' create the connection
        Dim oConnection As SqlConnection = Globals.GetNewConnection()
        ' create the command inside using the connection
        Dim oCommand As SqlCommand
        Dim oDataReader As SqlDataReader
        ' instantiate a role
        Dim oRole As Role = New Role()

        ' change the command text to allow fields to be set but to also grab the ID
        'THIS IS THE MOST IMPORTANT PART!!!
        oCommand = New SqlCommand("SELECT " & Role.SelectStatement & " WHERE  RoleID=@RoleID", oConnection)
        ' add the ID parameter to the command
        Dim oParameter As New SqlParameter("@RoleID", SqlDbType.Decimal)
        oParameter.Value = RoleID
        oCommand.Parameters.Add(oParameter)

        ' load the results in a data reader
        Try
        oDataReader = oCommand.ExecuteReader()

        ' if the reader contains data, then set the values
        ' (remember that you can have many rows here, so this would be a good place
        ' to use a While statement)
        If oDataReader.Read Then
            oRole.RoleID = System.Convert.ToInt32(oDataReader("RoleID"))
            oRole.RoleDescr = "" & oDataReader("RoleDescr")
            oRole.AppID = System.Convert.ToInt32(oDataReader("AppID"))
            oRole.AppName = "" & oDataReader("AppName")
        End If

        ' cleanup
        Finally
            If oDataReader IsNot Nothing Then oDataReader.Close()
            oCommand.Dispose()
            oConnection.Close()
            oConnection.Dispose()
        End Try

        Return oRole

    End Function

#End Region

#Region "Public Function LoadAllRoleFromDb(ByVal iCount As Integer) As RoleCollection"

    Public Shared Function LoadAllRoleFromDb(ByVal iCount As Integer) As RoleCollection

        Dim oConnection As SqlConnection = Globals.GetNewConnection()

        Dim sTopSql As String

        sTopSql = ""
        If iCount <> -1 Then
            sTopSql = String.Concat(" TOP ", CStr(iCount), " ")
        End If

        ' create the command inside using the connection
        Dim oCommand As New SqlCommand("SELECT " & sTopSql & " " & Role.SelectStatement & " ORDER BY RoleDescr", oConnection)

        ' create a reader
        Dim oDataReader As SqlDataReader = Nothing
        Try
        oDataReader = oCommand.ExecuteReader()

        ' create the types collection
        Dim oRoles As New RoleCollection

        ' create a Role object for every record and add it to the collection
        While oDataReader.Read
            Dim oRole As New Role()

            ' set object from the values returned from the data reader
            oRole.RoleID = System.Convert.ToInt32(oDataReader("RoleID"))
            oRole.RoleDescr = "" & oDataReader("RoleDescr")
            oRole.AppID = System.Convert.ToInt32(oDataReader("AppID"))
            oRole.AppName = "" & oDataReader("AppName")

            ' add the object to the collection
            oRoles.Add(oRole)
        End While

        Return oRoles
        ' cleanup (VERY IMPORTANT)
        Finally
            If oDataReader IsNot Nothing Then oDataReader.Close()
            oCommand.Dispose()
            oConnection.Close()
            oConnection.Dispose()
        End Try

    End Function

#End Region

#Region "Public Function LoadAllRoleFromDb(ByVal pRoleID As String, ByVal pRoleDescr As String, ByVal pAppID As String, ByVal iCount As Integer) As RoleCollection"

    Public Shared Function LoadAllRoleFromDb(ByVal pRoleID As String, ByVal pRoleDescr As String, ByVal pAppID As String, ByVal iCount As Integer) As RoleCollection

        Dim sFilterSql As String
        Dim oCommand As SqlCommand
        Dim oConnection As SqlConnection = Globals.GetNewConnection()
        Dim cRoles As RoleCollection
        Dim cParams As New List(Of SqlParameter)

        Dim oDataReader As SqlDataReader
        Dim oRole As Role

        Dim sTopSql As String
        sTopSql = ""
        If iCount <> -1 Then
            sTopSql = String.Concat(" TOP ", CStr(iCount), " ")
        End If

        sFilterSql = "WHERE 1=1"

        If pRoleID <> "" Then
            sFilterSql &= " AND T1.RoleID=@RoleID"
            cParams.Add(New SqlParameter("@RoleID", pRoleID))
        End If
        If pRoleDescr <> "" Then
            sFilterSql &= " AND T1.RoleDescr LIKE @RoleDescr"
            cParams.Add(New SqlParameter("@RoleDescr", pRoleDescr.Replace("*", "%") & "%"))
        End If
        If pAppID <> "" Then
            sFilterSql &= " AND T1.AppID=@AppID"
            cParams.Add(New SqlParameter("@AppID", pAppID))
        End If
        ' create the command inside using the connection
        oCommand = New SqlCommand("SELECT " & sTopSql & " " & Role.SelectStatement & " " & sFilterSql & " ORDER BY RoleDescr", oConnection)
        oCommand.Parameters.AddRange(cParams.ToArray())

        ' load the results in a data reader
        Try
        oDataReader = oCommand.ExecuteReader()
        cRoles = New RoleCollection()

        ' create a Role object for every record and add it to the collection
        While oDataReader.Read
            oRole = New Role()

            oRole.RoleID = System.Convert.ToInt32(oDataReader("RoleID"))
            oRole.RoleDescr = "" & oDataReader("RoleDescr")
            oRole.AppID = System.Convert.ToInt32(oDataReader("AppID"))
            oRole.AppName = "" & oDataReader("AppName")

            cRoles.Add(oRole)
        End While

        'cleanup
        Finally
            If oDataReader IsNot Nothing Then oDataReader.Close()
            oCommand.Dispose()
            oConnection.Close()
            oConnection.Dispose()
        End Try

        Return cRoles

    End Function

#End Region

End Class
