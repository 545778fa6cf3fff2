Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Xml.XPath
Imports Fleet_Manage.Objects
Partial Public Class Provide_Data

#Region "Methods of Pro_OikTimolDetail"
    ''' <summary>
    ''' Suppress Pro_OikTimolDetail from the tables
    ''' </summary>
    Public Shared Sub DeleteSqlPro_Timol_Detail(ByVal TimolDetailID As String, ByVal TimolID As String)
        'Create a new connection
        Dim cony As New SqlConnection(Globals.Oik_ConString)
        'Create a command
        Dim cmd As New SqlCommand
        Dim tmpParam As SqlParameter 'Takes the parameter in SqlParameter class
        ' If the connection cannot be opened, nothing is deleted and the exception is passed on
        ' to the caller.
        Try
            cony.Open()
        Catch ex As Exception
            'We propably have NO database connection, pass the error on
            cony.Dispose()
            Throw ex
        End Try
        'Set the connection
        cmd.Connection = cony
        ' TimolDetailID wins when both are given. If both are empty, CommandText stays unset and
        ' ExecuteNonQuery throws when the command runs.
        If TimolDetailID <> "" Then
            cmd.CommandText = "DELETE FROM Pro_OikTimolDetail WHERE TimolDetailID=@TimolDetailID"
            tmpParam = New SqlParameter("@TimolDetailID", SqlDbType.Decimal)
            ' The string goes into a Decimal parameter, so a non-numeric ID fails when the command
            ' executes, not here.
            tmpParam.Value = TimolDetailID
            cmd.Parameters.Add(tmpParam)
        ElseIf TimolID <> "" Then
            cmd.CommandText = "DELETE FROM Pro_OikTimolDetail WHERE TimolID=@TimolID"
            tmpParam = New SqlParameter("@TimolID", SqlDbType.Decimal)
            tmpParam.Value = TimolID
            cmd.Parameters.Add(tmpParam)
        End If
        'Bindings is done, try saving...
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            'Execute failed
            Throw ex
        Finally
            cony.Close()
            cony.Dispose()
        End Try
    End Sub
#End Region

#Region "Methods of ExhaustGas_Card"

    ''' <summary>
    ''' Returns the identity of the new row as read by Globals.LastIdentity on the same connection.
    ''' </summary>
    Public Shared Function AddSqlExhaustGas_Card(ByVal e As ExhaustGas_Card) As Long
        Dim result As Long = -1
        'Create a new connection
        Dim cony As SqlConnection = Globals.GetNewConnection()
        'Create a new command
        Dim cmd As New SqlCommand
        'Set the connection
        cmd.Connection = cony
        'Create the sql clause
        cmd.CommandText = "INSERT INTO ExhaustGas_Card (E_Vehicle_ID, E_CheckDate, E_ExpireDate, E_Comment) VALUES (@E_Vehicle_ID, @E_CheckDate, @E_ExpireDate, @E_Comment)"
        'Bind variables
        Dim tmpParam As SqlParameter 'Takes the parameter in SqlParameter class
        tmpParam = New SqlParameter("@E_Vehicle_ID", SqlDbType.Decimal)
        ' A parameter whose Value is Nothing counts as not supplied and makes the command fail, so
        ' DBNull is used to store NULL.
        If e.E_Vehicle_ID Is Nothing Then
            tmpParam.Value = DBNull.Value
        Else
            tmpParam.Value = e.E_Vehicle_ID
        End If
        cmd.Parameters.Add(tmpParam)
        tmpParam = New SqlParameter("@E_CheckDate", SqlDbType.DateTime)
        If e.E_CheckDate Is Nothing Then
            tmpParam.Value = DBNull.Value
        Else
            ' Midnight is appended so the stored value has no time part. The combined text is
            ' converted to DateTime only when the command runs.
            tmpParam.Value = e.E_CheckDate & " 00:00:00"
        End If
        cmd.Parameters.Add(tmpParam)
        tmpParam = New SqlParameter("@E_ExpireDate", SqlDbType.DateTime)
        If e.E_ExpireDate Is Nothing Then
            tmpParam.Value = DBNull.Value
        Else
            tmpParam.Value = e.E_ExpireDate & " 00:00:00"
        End If
        cmd.Parameters.Add(tmpParam)
        tmpParam = New SqlParameter("@E_Comment", SqlDbType.NVarChar, 50)
        ' Concatenating with "" turns Nothing into an empty string, so the comment is never stored
        ' as NULL, unlike the other columns. Text longer than 50 characters is cut to the
        ' parameter size.
        tmpParam.Value = "" & e.E_Comment
        cmd.Parameters.Add(tmpParam)
        'Bindings is done, try saving...
        Try
            cmd.ExecuteNonQuery()
            ' This must run before the connection is closed, on the same connection as the insert.
            result = Globals.LastIdentity(cony)
        Catch ex As Exception
            'Insert failed
            Throw ex
        Finally
            cony.Close()
            cony.Dispose()
        End Try
        Return (result)
    End Function

    Public Shared Sub UpdateSqlExhaustGas_Card(ByVal e As ExhaustGas_Card)
        'Create a new connection
        Dim cony As SqlConnection = Globals.GetNewConnection()
        'Create a new command
        Dim cmd As New SqlCommand
        'Set the connection
        cmd.Connection = cony
        'Create the sql clause
        cmd.CommandText = "UPDATE ExhaustGas_Card SET E_Vehicle_ID=@E_Vehicle_ID, E_CheckDate=@E_CheckDate, E_ExpireDate=@E_ExpireDate, E_Comment=@E_Comment WHERE E_ID=@E_ID"
        'Bind variables
        Dim tmpParam As SqlParameter 'Takes the parameter in SqlParameter class
        tmpParam = New SqlParameter("@E_Vehicle_ID", SqlDbType.Decimal)
        If e.E_Vehicle_ID Is Nothing Then
            tmpParam.Value = DBNull.Value
        Else
            tmpParam.Value = e.E_Vehicle_ID
        End If
        cmd.Parameters.Add(tmpParam)
        tmpParam = New SqlParameter("@E_CheckDate", SqlDbType.DateTime)
        If e.E_CheckDate Is Nothing Then
            tmpParam.Value = DBNull.Value
        Else
            tmpParam.Value = e.E_CheckDate & " 00:00:00"
        End If
        cmd.Parameters.Add(tmpParam)
        tmpParam = New SqlParameter("@E_ExpireDate", SqlDbType.DateTime)
        If e.E_ExpireDate Is Nothing Then
            tmpParam.Value = DBNull.Value
        Else
            tmpParam.Value = e.E_ExpireDate & " 00:00:00"
        End If
        cmd.Parameters.Add(tmpParam)
        tmpParam = New SqlParameter("@E_Comment", SqlDbType.NVarChar, 50)
        tmpParam.Value = "" & e.E_Comment
        cmd.Parameters.Add(tmpParam)
        tmpParam = New SqlParameter("@E_ID", SqlDbType.Decimal)
        tmpParam.Value = e.E_ID
        cmd.Parameters.Add(tmpParam)
        'Bindings is done, try saving...
        Try
            ' If no row matches E_ID, nothing changes and no error is raised. The row count is
            ' ignored.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            'Update failed
            Throw ex
        Finally
            cony.Close()
            cony.Dispose()
        End Try
    End Sub

    Public Shared Sub DeleteSqlExhaustGas_Card(ByVal E_ID As Long)
        'Create a new connection
        Dim cony As SqlConnection = Globals.GetNewConnection()
        'Create a command
        Dim cmd As New SqlCommand
        'Set the connection
        cmd.Connection = cony
        'Set the clause
        cmd.CommandText = " DELETE FROM ExhaustGas_Card WHERE E_ID=@E_ID"
        'Bind the variable
        Dim tmpParam As SqlParameter 'Takes the parameter in SqlParameter class
        tmpParam = New SqlParameter("@E_ID", SqlDbType.Decimal)
        tmpParam.Value = E_ID
        cmd.Parameters.Add(tmpParam)
        'Bindings is done, try saving...
        Try
            ' Deleting an E_ID that does not exist succeeds silently.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            'Execute failed
            Throw ex
        Finally
            cony.Close()
            cony.Dispose()
        End Try
    End Sub

#End Region

End Class
