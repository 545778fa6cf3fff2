' Reads fleet actions, drivers and employees from SQL Server into the program's object types. Each
' shared function gets a fresh connection from Globals.GetNewConnection and builds its command
' from SELECT, an optional TOP n, the entity's SQL_Script text, and a filter or key condition. It
' then walks a SqlDataReader and copies each column into a new object. The search functions build
' the WHERE text and the parameter list side by side, so every placeholder has a matching
' SqlParameter. Reader, command and connection are released in a Finally block, so each call owns
' its connection from start to end.
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Load_Data

#Region "Load_Data:F_Action"
    ''' <summary>
    ''' Any filter argument that is an empty string is skipped, so passing all empties returns every
    ''' action. An iCount of -1 means no row limit. The result is ordered by Action_ID and may be
    ''' empty, but it is a new collection rather than Nothing.
    ''' </summary>
    Public Shared Function LoadAllF_ActionFromDb(ByVal pAction_ID As String, _
                    ByVal pAction_Type_ID As String, ByVal pAction_FromDateStart As String, ByVal pAction_ToDateStart As String, _
                    ByVal pVehicle_ID As String, ByVal pDriver_ID As String, _
                    ByVal pDestination As String, ByVal pRoute_ID As String, _
                    ByVal pAction_Order_No As String, ByVal pVardia As String, ByVal iCount As Integer) As F_ActionCollection

        ' The connection is local to this call and is released before the function returns, so no
        ' connection is shared between calls or kept by the returned objects.
        Dim oConn As SqlConnection = Globals.GetNewConnection()
        Dim ocmd As SqlCommand
        Dim oParams As New List(Of SqlParameter)

        Dim iSQL_Top As String = ""
        ' With iCount 50 the command begins "SELECT  TOP 50  ". With -1 nothing is inserted, so
        ' all matching rows come back. With 0 the result is TOP 0 and therefore an empty
        ' collection. The count goes into the text directly; as an Integer it can only add digits
        ' and a minus sign.
        If iCount <> -1 Then
            iSQL_Top = " TOP " & iCount & " "
        End If
        ' Starting from 1=1 lets every optional condition be appended with a leading AND, whether
        ' or not an earlier filter was used.
        Dim strSQL_Where As String = "WHERE 1=1"
        ' Each filter appends its condition and adds its parameter in the same block, which keeps
        ' placeholder names and the parameter list in step. The f alias must match the one
        ' F_Action.SQL_Script gives the actions table. String values become NVarChar parameters,
        ' so SQL Server converts them to the column type when comparing.
        If pAction_ID <> "" Then
            strSQL_Where &= " AND f.Action_ID=@Action_ID"
            oParams.Add(New SqlParameter("@Action_ID", pAction_ID))
        End If
        If pAction_Type_ID <> "" Then
            strSQL_Where &= " AND f.Action_Type_ID=@Action_Type_ID"
            oParams.Add(New SqlParameter("@Action_Type_ID", pAction_Type_ID))
        End If

        ' Convert.ToDateTime parses with the current culture, so the same text can give a
        ' different day under different regional settings.
        If pAction_FromDateStart <> "" Then
            Try
                ' If the text cannot be parsed, Convert.ToDateTime throws before the append, and
                ' the catch passes the exception on to the caller.
                ' Only the date part of the input is kept, and it goes into the SQL as a literal,
                ' not a parameter.
                strSQL_Where &= " AND f.Action_Date_Start>='" & Convert.ToDateTime(pAction_FromDateStart).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                ' The Try/Finally that normally closes the connection has not been entered yet, so
                ' the connection is disposed here before the error is rethrown. A bare Throw keeps
                ' the original stack trace.
                oConn.Dispose()
                Throw
            End Try
        End If
        If pAction_ToDateStart <> "" Then
            Try
                ' Same handling as the start bound: unparseable text raises an error, and the
                ' comparison includes the given day.
                strSQL_Where &= " AND f.Action_Date_Start<='" & Convert.ToDateTime(pAction_ToDateStart).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                oConn.Dispose()
                Throw
            End Try
        End If

        ' The vehicle, driver, route, order number and Vardia filters are plain equality tests on
        ' the parameter value.
        If pVehicle_ID <> "" Then
            strSQL_Where &= " AND f.Vehicle_ID=@Vehicle_ID"
            oParams.Add(New SqlParameter("@Vehicle_ID", pVehicle_ID))
        End If
        If pDriver_ID <> "" Then
            strSQL_Where &= " AND f.Driver_ID=@Driver_ID"
            oParams.Add(New SqlParameter("@Driver_ID", pDriver_ID))
        End If
        ' Unlike the driver search, this text is passed without turning * into % or adding a
        ' trailing %. It therefore matches exactly unless the caller includes SQL wildcards such
        ' as % or _.
        If pDestination <> "" Then
            strSQL_Where &= " AND f.Action_Destination LIKE @Destination"
            oParams.Add(New SqlParameter("@Destination", pDestination))
        End If
        If pRoute_ID <> "" Then
            strSQL_Where &= " AND f.Route_ID=@Route_ID"
            oParams.Add(New SqlParameter("@Route_ID", pRoute_ID))
        End If
        If pAction_Order_No <> "" Then
            strSQL_Where &= " AND f.Action_Order_No=@Action_Order_No"
            oParams.Add(New SqlParameter("@Action_Order_No", pAction_Order_No))
        End If
        If pVardia <> "" Then
            strSQL_Where &= " AND f.Vardia=@Vardia"
            oParams.Add(New SqlParameter("@Vardia", pVardia))
        End If

        ' F_Action.SQL_Script sits between SELECT and WHERE, so it must supply the column list
        ' plus the FROM clause and its joins. The reader below asks for every column it names,
        ' such as Action_Type_Descr and Route_Descr; a name the script does not return makes the
        ' reader throw IndexOutOfRangeException.
        ocmd = New SqlCommand("SELECT " & iSQL_Top & " " & F_Action.SQL_Script & " " & strSQL_Where & " ORDER BY Action_ID", oConn)
        ocmd.Parameters.AddRange(oParams.ToArray())
        Dim dr As SqlDataReader = Nothing

        Dim oColl As New F_ActionCollection()
        Try
            ' ExecuteReader runs inside the Try so that a failure still reaches the Finally and
            ' releases the connection. In that case dr stays Nothing, which the Finally checks
            ' for.
            dr = ocmd.ExecuteReader()
        Do While dr.Read()
            Dim vF_Action As New F_Action

            ' Action_ID is converted without a DBNull test, so the query has to return it for
            ' every row; Convert.ToInt32 throws on DBNull.
            vF_Action.Action_ID = Convert.ToInt32(dr("Action_ID"))

            ' Nullable columns are tested against DBNull.Value first because Convert.ToInt32 and
            ' Convert.ToDateTime throw on it. The property then receives Nothing, which is the
            ' default of its type.
            If DBNull.Value Is dr("Action_Type_ID") Then
                vF_Action.Action_Type_ID = Nothing
            Else
                vF_Action.Action_Type_ID = Convert.ToInt32(dr("Action_Type_ID"))
            End If
            ' Concatenating with an empty string turns a DBNull into "" and any other value into
            ' its text, so these text properties are never Nothing.
            vF_Action.Action_Type_Descr = "" & dr("Action_Type_Descr")

            If DBNull.Value Is dr("Action_Date_Start") Then
                vF_Action.Action_Date_Start = Nothing
            Else
                vF_Action.Action_Date_Start = Convert.ToDateTime(dr("Action_Date_Start"))
            End If

            ' Time columns also go through Convert.ToDateTime, so the column must come back as a
            ' date or time type that converts to DateTime.
            If DBNull.Value Is dr("Action_Time_Start") Then
                vF_Action.Action_Time_Start = Nothing
            Else
                vF_Action.Action_Time_Start = Convert.ToDateTime(dr("Action_Time_Start"))
            End If

            If DBNull.Value Is dr("Action_Date_End") Then
                vF_Action.Action_Date_End = Nothing
            Else
                vF_Action.Action_Date_End = Convert.ToDateTime(dr("Action_Date_End"))
            End If
            If DBNull.Value Is dr("Action_Time_End") Then
                vF_Action.Action_Time_End = Nothing
            Else
                vF_Action.Action_Time_End = Convert.ToDateTime(dr("Action_Time_End"))
            End If
            If DBNull.Value Is dr("Work_Hours") Then
                vF_Action.Work_Hours = Nothing
            Else
                vF_Action.Work_Hours = Convert.ToInt32(dr("Work_Hours"))
            End If

            If DBNull.Value Is dr("Vehicle_ID") Then
                vF_Action.Vehicle_ID = Nothing
            Else
                vF_Action.Vehicle_ID = Convert.ToInt32(dr("Vehicle_ID"))
            End If
            vF_Action.Vehicle_Descr = "" & dr("Vehicle_Descr")
            vF_Action.Vehicle_PlateNo = "" & dr("Vehicle_PlateNo")

            If DBNull.Value Is dr("Driver_ID") Then
                vF_Action.Driver_ID = Nothing
            Else
                vF_Action.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            End If
            vF_Action.Dr_FName = "" & dr("Dr_FName")
            vF_Action.Dr_LName = "" & dr("Dr_LName")

            vF_Action.Action_Start_Place = "" & dr("Action_Start_Place")
            vF_Action.Action_Destination = "" & dr("Action_Destination")
            vF_Action.Action_End_Place = "" & dr("Action_End_Place")
            ' Kilometre readings are stored as text through the same concatenation. A numeric
            ' column is therefore formatted with the current culture, and a NULL becomes an empty
            ' string.
            vF_Action.Action_Start_Km = "" & dr("Action_Start_Km")
            vF_Action.Action_End_Km = "" & dr("Action_End_Km")

            If DBNull.Value Is dr("Route_ID") Then
                vF_Action.Route_ID = Nothing
            Else
                vF_Action.Route_ID = Convert.ToInt32(dr("Route_ID"))
            End If
            vF_Action.Route_Descr = "" & dr("Route_Descr")

            vF_Action.Action_Text = "" & dr("Action_Text")
            vF_Action.Action_Order_No = "" & dr("Action_Order_No")
            vF_Action.Vardia = "" & dr("Vardia")

            oColl.Add(vF_Action)
        Loop

        Finally
            ' The reader is closed before the connection it is using. The If covers the case where
            ' ExecuteReader threw and dr was never assigned.
            If dr IsNot Nothing Then dr.Close()
            ocmd.Dispose()

            oConn.Close()
            oConn.Dispose()
        End Try

        Return oColl
    End Function
#End Region

#Region "Load_Data:Driver"
    ''' <summary>
    ''' Fills a Driver from the row with the given ID. When no row matches, the Driver created
    ''' before the query is returned with every field at its default, so callers tell a miss from a
    ''' hit by checking a field such as Driver_ID.
    ''' </summary>
    Public Shared Function LoadDriverFromDb(ByVal Driver_ID As Long) As Driver

        Dim oConn As SqlConnection = Globals.GetNewConnection()
        Dim ocmd As SqlCommand

        Dim odrv As New Driver()

        ocmd = New SqlCommand("SELECT " & Driver.SQL_Script & " WHERE d.Driver_ID=@Driver_ID", oConn)

        ' The key is sent as a Decimal parameter holding the Long value. Driver_ID is read back
        ' with Convert.ToInt32, which throws OverflowException for values outside the Integer
        ' range.
        Dim oParam As New SqlParameter("@Driver_ID", SqlDbType.Decimal)
        oParam.Value = Driver_ID
        ocmd.Parameters.Add(oParam)

        Dim dr As SqlDataReader = Nothing
        Try
            dr = ocmd.ExecuteReader()

        ' Only the first row is read; any further rows returned for the same key are ignored.
        If dr.Read() Then

            odrv.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            odrv.Dr_FName = "" & dr("Dr_FName")
            odrv.Dr_LName = "" & dr("Dr_LName")
            odrv.Dr_FatherName = "" & dr("Dr_FatherName")

            odrv.Dr_LicenceNo = "" & dr("Dr_LicenceNo")
            If DBNull.Value Is dr("Dr_Lic_IssDate") Then
                odrv.Dr_Lic_IssDate = Nothing
            Else
                odrv.Dr_Lic_IssDate = Convert.ToDateTime(dr("Dr_Lic_IssDate"))
            End If
            If DBNull.Value Is dr("Dr_Lic_ExpDate") Then
                odrv.Dr_Lic_ExpDate = Nothing
            Else
                odrv.Dr_Lic_ExpDate = Convert.ToDateTime(dr("Dr_Lic_ExpDate"))
            End If
            If DBNull.Value Is dr("Dr_LCateg_ID") Then
                odrv.Dr_LCateg_ID = Nothing
            Else
                odrv.Dr_LCateg_ID = Convert.ToInt32(dr("Dr_LCateg_ID"))
            End If
            odrv.Dr_LCateg_Descr = "" & dr("Dr_LCateg_Descr")

            If DBNull.Value Is dr("Empl_Status_ID") Then
                odrv.Empl_Status_ID = Nothing
            Else
                odrv.Empl_Status_ID = Convert.ToInt32(dr("Empl_Status_ID"))
            End If
            odrv.Empl_Status_Descr = "" & dr("Empl_Status_Descr")

            odrv.Dr_Addr_Road = "" & dr("Dr_Addr_Road")
            odrv.Dr_Addr_No = "" & dr("Dr_Addr_No")
            odrv.Dr_Addr_City = "" & dr("Dr_Addr_City")
            odrv.Dr_Addr_TK = "" & dr("Dr_Addr_TK")
            odrv.Dr_Addr_Nomos = "" & dr("Dr_Addr_Nomos")

            odrv.Dr_Tel = "" & dr("Dr_Tel")
            odrv.Dr_TelMobile = "" & dr("Dr_TelMobile")

        End If

        Finally
            If dr IsNot Nothing Then dr.Close()
            ocmd.Dispose()

            oConn.Close()
            oConn.Dispose()
        End Try

        Return odrv

    End Function

    'Load All Driver
    Public Shared Function LoadAllDriverFromDb(ByVal iCount As Integer) As DriverCollection

        ' The per-row mapping is the same as in LoadDriverFromDb and in the search overload below,
        ' so a change to the Driver columns has to be made in all three places. An iCount of -1
        ' returns every driver, ordered by d.Driver_ID.
        Dim oConn As SqlConnection = Globals.GetNewConnection()
        Dim ocmd As SqlCommand

        Dim iSQL_Top As String = ""
        If iCount <> -1 Then
            iSQL_Top = " TOP " & iCount & " "
        End If
        ocmd = New SqlCommand("SELECT " & iSQL_Top & " " & Driver.SQL_Script & " ORDER BY d.Driver_ID", oConn)
        Dim dr As SqlDataReader = Nothing

        Dim oColl As New DriverCollection()
        Try
            dr = ocmd.ExecuteReader()
        Do While dr.Read()
            Dim vdrv As New Driver()

            vdrv.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            vdrv.Dr_FName = "" & dr("Dr_FName")
            vdrv.Dr_LName = "" & dr("Dr_LName")
            vdrv.Dr_FatherName = "" & dr("Dr_FatherName")

            vdrv.Dr_LicenceNo = "" & dr("Dr_LicenceNo")
            If DBNull.Value Is dr("Dr_Lic_IssDate") Then
                vdrv.Dr_Lic_IssDate = Nothing
            Else
                vdrv.Dr_Lic_IssDate = Convert.ToDateTime(dr("Dr_Lic_IssDate"))
            End If
            If DBNull.Value Is dr("Dr_Lic_ExpDate") Then
                vdrv.Dr_Lic_ExpDate = Nothing
            Else
                vdrv.Dr_Lic_ExpDate = Convert.ToDateTime(dr("Dr_Lic_ExpDate"))
            End If
            If DBNull.Value Is dr("Dr_LCateg_ID") Then
                vdrv.Dr_LCateg_ID = Nothing
            Else
                vdrv.Dr_LCateg_ID = Convert.ToInt32(dr("Dr_LCateg_ID"))
            End If
            vdrv.Dr_LCateg_Descr = "" & dr("Dr_LCateg_Descr")

            If DBNull.Value Is dr("Empl_Status_ID") Then
                vdrv.Empl_Status_ID = Nothing
            Else
                vdrv.Empl_Status_ID = Convert.ToInt32(dr("Empl_Status_ID"))
            End If
            vdrv.Empl_Status_Descr = "" & dr("Empl_Status_Descr")

            vdrv.Dr_Addr_Road = "" & dr("Dr_Addr_Road")
            vdrv.Dr_Addr_No = "" & dr("Dr_Addr_No")
            vdrv.Dr_Addr_City = "" & dr("Dr_Addr_City")
            vdrv.Dr_Addr_TK = "" & dr("Dr_Addr_TK")
            vdrv.Dr_Addr_Nomos = "" & dr("Dr_Addr_Nomos")

            vdrv.Dr_Tel = "" & dr("Dr_Tel")
            vdrv.Dr_TelMobile = "" & dr("Dr_TelMobile")

            oColl.Add(vdrv)
        Loop

        Finally
            If dr IsNot Nothing Then dr.Close()
            ocmd.Dispose()

            oConn.Close()
            oConn.Dispose()
        End Try

        Return oColl
    End Function

    ''' <summary>
    ''' In this search overload, the name, licence number, category and status filters are prefix
    ''' LIKE matches in which * stands for any run of characters. Driver_ID and the expiry dates are
    ''' compared directly, and an empty argument drops its filter.
    ''' </summary>
    Public Shared Function LoadAllDriverFromDb(ByVal pDriver_ID As String, _
                    ByVal pDr_FName As String, ByVal pDr_LName As String, ByVal pDr_LicenceNo As String, _
                    ByVal pFrom_Dr_Lic_ExpDate As String, ByVal pTo_Dr_Lic_ExpDate As String, _
                    ByVal pDr_LCateg_Descr As String, _
                    ByVal pEmpl_Status_Descr As String, _
                    ByVal iCount As Integer) As DriverCollection

        Dim oConn As SqlConnection = Globals.GetNewConnection()
        Dim ocmd As SqlCommand
        Dim oParams As New List(Of SqlParameter)

        Dim iSQL_Top As String = ""
        If iCount <> -1 Then
            iSQL_Top = " TOP " & iCount & " "
        End If
        Dim strSQL_Where As String = "WHERE 1=1"
        If pDriver_ID <> "" Then
            strSQL_Where &= " AND d.Driver_ID=@Driver_ID"
            oParams.Add(New SqlParameter("@Driver_ID", pDriver_ID))
        End If
        If pDr_FName <> "" Then
            strSQL_Where &= " AND d.Dr_FName LIKE @Dr_FName"
            ' For example, "Pap*s" becomes "Pap%s%", which matches names that start with Pap and
            ' contain an s later on, and "Ko" becomes "Ko%". A % or _ typed by the caller keeps
            ' its SQL wildcard meaning.
            oParams.Add(New SqlParameter("@Dr_FName", pDr_FName.Replace("*", "%") & "%"))
        End If
        If pDr_LName <> "" Then
            strSQL_Where &= " AND d.Dr_LName LIKE @Dr_LName"
            oParams.Add(New SqlParameter("@Dr_LName", pDr_LName.Replace("*", "%") & "%"))
        End If
        If pDr_LicenceNo <> "" Then
            strSQL_Where &= " AND d.Dr_LicenceNo LIKE @Dr_LicenceNo"
            oParams.Add(New SqlParameter("@Dr_LicenceNo", pDr_LicenceNo.Replace("*", "%") & "%"))
        End If

        If pFrom_Dr_Lic_ExpDate <> "" Then
            Try
                ' If the text cannot be parsed, the append never happens and the exception is
                ' passed on to the caller. Only the date part is kept.
                strSQL_Where &= " AND d.Dr_Lic_ExpDate>='" & Convert.ToDateTime(pFrom_Dr_Lic_ExpDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                ' The connection is disposed for the same reason as in the action search: the
                ' Finally that releases it has not been entered yet.
                oConn.Dispose()
                Throw
            End Try
        End If
        If pTo_Dr_Lic_ExpDate <> "" Then
            Try
                ' Same handling as the lower bound: unparseable text raises an error, and the
                ' given day itself is included.
                strSQL_Where &= " AND d.Dr_Lic_ExpDate <='" & Convert.ToDateTime(pTo_Dr_Lic_ExpDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                oConn.Dispose()
                Throw
            End Try
        End If

        ' lc and es are aliases that Driver.SQL_Script must define for the tables providing
        ' Dr_LCateg_Descr and Empl_Status_Descr. These two filters match on description text, not
        ' on IDs.
        If pDr_LCateg_Descr <> "" Then
            strSQL_Where &= " AND lc.Dr_LCateg_Descr LIKE @Dr_LCateg_Descr"
            oParams.Add(New SqlParameter("@Dr_LCateg_Descr", pDr_LCateg_Descr.Replace("*", "%") & "%"))
        End If
        If pEmpl_Status_Descr <> "" Then
            strSQL_Where &= " AND es.Empl_Status_Descr LIKE @Empl_Status_Descr"
            oParams.Add(New SqlParameter("@Empl_Status_Descr", pEmpl_Status_Descr.Replace("*", "%") & "%"))
        End If

        ' With no filters, the WHERE text is just 1=1, so this call returns the same rows as the
        ' single-argument overload for the same iCount.
        ocmd = New SqlCommand("SELECT " & iSQL_Top & " " & Driver.SQL_Script & " " & strSQL_Where & " ORDER BY d.Driver_ID", oConn)
        ocmd.Parameters.AddRange(oParams.ToArray())
        Dim dr As SqlDataReader = Nothing

        Dim oColl As New DriverCollection()
        Try
            dr = ocmd.ExecuteReader()
        Do While dr.Read()
            Dim vdrv As New Driver()

            vdrv.Driver_ID = Convert.ToInt32(dr("Driver_ID"))
            vdrv.Dr_FName = "" & dr("Dr_FName")
            vdrv.Dr_LName = "" & dr("Dr_LName")
            vdrv.Dr_FatherName = "" & dr("Dr_FatherName")

            vdrv.Dr_LicenceNo = "" & dr("Dr_LicenceNo")
            If DBNull.Value Is dr("Dr_Lic_IssDate") Then
                vdrv.Dr_Lic_IssDate = Nothing
            Else
                vdrv.Dr_Lic_IssDate = Convert.ToDateTime(dr("Dr_Lic_IssDate"))
            End If
            If DBNull.Value Is dr("Dr_Lic_ExpDate") Then
                vdrv.Dr_Lic_ExpDate = Nothing
            Else
                vdrv.Dr_Lic_ExpDate = Convert.ToDateTime(dr("Dr_Lic_ExpDate"))
            End If
            If DBNull.Value Is dr("Dr_LCateg_ID") Then
                vdrv.Dr_LCateg_ID = Nothing
            Else
                vdrv.Dr_LCateg_ID = Convert.ToInt32(dr("Dr_LCateg_ID"))
            End If
            vdrv.Dr_LCateg_Descr = "" & dr("Dr_LCateg_Descr")

            If DBNull.Value Is dr("Empl_Status_ID") Then
                vdrv.Empl_Status_ID = Nothing
            Else
                vdrv.Empl_Status_ID = Convert.ToInt32(dr("Empl_Status_ID"))
            End If
            vdrv.Empl_Status_Descr = "" & dr("Empl_Status_Descr")

            vdrv.Dr_Addr_Road = "" & dr("Dr_Addr_Road")
            vdrv.Dr_Addr_No = "" & dr("Dr_Addr_No")
            vdrv.Dr_Addr_City = "" & dr("Dr_Addr_City")
            vdrv.Dr_Addr_TK = "" & dr("Dr_Addr_TK")
            vdrv.Dr_Addr_Nomos = "" & dr("Dr_Addr_Nomos")

            vdrv.Dr_Tel = "" & dr("Dr_Tel")
            vdrv.Dr_TelMobile = "" & dr("Dr_TelMobile")

            oColl.Add(vdrv)
        Loop

        Finally
            If dr IsNot Nothing Then dr.Close()
            ocmd.Dispose()

            oConn.Close()
            oConn.Dispose()
        End Try

        Return oColl
    End Function
#End Region

#Region "Load_Data:Employee"
    ''' <summary>
    ''' Loads one employee by key following the same pattern as LoadDriverFromDb: a Decimal
    ''' parameter, the first row only, and an Employee left at its defaults when nothing matches.
    ''' </summary>
    Public Shared Function LoadEmployeeFromDb(ByVal Empl_ID As Long) As Employee

        Dim oConn As SqlConnection = Globals.GetNewConnection()
        Dim ocmd As SqlCommand

        Dim oempl As New Employee()

        ocmd = New SqlCommand("SELECT " & Employee.SQL_Script & " WHERE e.Empl_ID=@Empl_ID", oConn)

        Dim oParam As New SqlParameter("@Empl_ID", SqlDbType.Decimal)
        oParam.Value = Empl_ID
        ocmd.Parameters.Add(oParam)

        Dim dr As SqlDataReader = Nothing
        Try
            dr = ocmd.ExecuteReader()

        ' Apart from Empl_ID, only Empl_Status_ID is converted to a number and so needs the DBNull
        ' test. Every other field is text and becomes "" when NULL.
        If dr.Read() Then

            oempl.Empl_ID = Convert.ToInt32(dr("Empl_ID"))
            oempl.Empl_FName = "" & dr("Empl_FName")
            oempl.Empl_LName = "" & dr("Empl_LName")
            oempl.Empl_FatherName = "" & dr("Empl_FatherName")

            If DBNull.Value Is dr("Empl_Status_ID") Then
                oempl.Empl_Status_ID = Nothing
            Else
                oempl.Empl_Status_ID = Convert.ToInt32(dr("Empl_Status_ID"))
            End If
            oempl.Empl_Status_Descr = "" & dr("Empl_Status_Descr")

            oempl.Empl_Addr_Road = "" & dr("Empl_Addr_Road")
            oempl.Empl_Addr_No = "" & dr("Empl_Addr_No")
            oempl.Empl_Addr_City = "" & dr("Empl_Addr_City")
            oempl.Empl_Addr_TK = "" & dr("Empl_Addr_TK")
            oempl.Empl_Addr_Nomos = "" & dr("Empl_Addr_Nomos")

            oempl.Empl_Tel = "" & dr("Empl_Tel")
            oempl.Empl_TelMobile = "" & dr("Empl_TelMobile")

            oempl.Empl_Expertise = "" & dr("Empl_Expertise")

        End If

        Finally
            ' Cleanup follows the other loaders: reader, then command, then connection, whether
            ' the read succeeded or threw.
            If dr IsNot Nothing Then dr.Close()
            ocmd.Dispose()

            oConn.Close()
            oConn.Dispose()
        End Try

        Return oempl

    End Function
#End Region


End Class
