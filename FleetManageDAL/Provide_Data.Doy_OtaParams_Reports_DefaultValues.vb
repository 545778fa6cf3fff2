' Saves edits to several Torlafen tables in SQL Server: TORLAFEN_DOY descriptions, the
' Torlafen_Ota_Params settings row, report definitions with their parameters, and named default
' values. Each method gets a connection from GetNewConnection and binds every value as a typed
' SqlParameter. It then runs one statement, or a short fixed sequence of statements, with
' ExecuteNonQuery, and closes and disposes the connection in Finally whether the work succeeds or
' throws. Errors are passed on to the caller. Inserts into Torlafen_Reports and
' Torlafen_DefaultValues return the new key through LastIdentity on the same connection. Deleting
' a report removes its parameter rows before the report row, optionally inside a caller's
' transaction.
Imports Fleet_Manage.Objects
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Partial Public Class Provide_Data

#Region "TORLAFEN_DOY"

    'Update record in the Torlafen_DOY table


    Public Shared Sub UpdateSqlTORLAFEN_DOY(ByVal e As Objects.TORLAFEN_DOY)
        ' ExecuteNonQuery needs an open connection, so these methods rely on GetNewConnection
        ' handing one back already open; the connection lives only for this call.
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' Only DOY_Descr changes, and DOY_ID selects the row. An ID that matches no row changes
        ' nothing and raises no error.
        cmd.CommandText = "UPDATE TORLAFEN_DOY " & _
                            "SET DOY_Descr=@DOY_Descr " & _
                            "WHERE DOY_ID=@DOY_ID"

        Dim prmDOY_Descr As New SqlParameter("@DOY_Descr", SqlDbType.NVarChar, 50)
        ' Concatenating with an empty string turns a Nothing description into "", so the column
        ' gets an empty string and never NULL; the declared size of 50 bounds what is sent.
        prmDOY_Descr.Value = "" & e.DOY_Descr
        cmd.Parameters.Add(prmDOY_Descr)

        Dim prmDOY_ID As New SqlParameter("@DOY_ID", SqlDbType.Decimal)
        ' The Long ID is bound as a Decimal parameter, the same way every ID in this class is
        ' bound.
        prmDOY_ID.Value = e.DOY_ID
        cmd.Parameters.Add(prmDOY_ID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            ' Close and then Dispose in Finally release the connection on both the success and the
            ' exception path, before the exception leaves the method.
            CN.Close()
            CN.Dispose()
        End Try
    End Sub

    Public Shared Sub DeleteSqlTORLAFEN_DOY(ByVal DOY_ID As Long)
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' Removes the row matching DOY_ID; an unknown ID deletes nothing and does not raise an
        ' error.
        cmd.CommandText = " DELETE FROM TORLAFEN_DOY " & _
                            "WHERE DOY_ID=@DOY_ID"

        Dim prmDOY_ID As New SqlParameter("@DOY_ID", SqlDbType.Decimal)
        prmDOY_ID.Value = DOY_ID
        cmd.Parameters.Add(prmDOY_ID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Sub

#End Region


#Region "Torlafen_Ota_Params"

    'Update record in the Torlafen_Ota_Params table

    Public Shared Sub UpdateSqlOta_Params(ByVal e As Ota_Params)
        ' The whole settings table is written from one Ota_Params object: five text columns, one
        ' flag, and two IDs that may be Nothing.
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' No WHERE clause: every row of Torlafen_Ota_Params gets these values, OTA_ID included, so
        ' the table is treated as one settings row. With no row yet, the row is inserted.
        cmd.CommandText = "UPDATE Torlafen_Ota_Params SET OTA_IsDimos=@OTA_IsDimos, OTA_Text=@OTA_Text, OTA_Name=@OTA_Name, OTA_Name_Gen=@OTA_Name_Gen, OTA_Nomarxia=@OTA_Nomarxia, OTA_Perifereia=@OTA_Perifereia, OTA_DD_ID=@OTA_DD_ID, OTA_ID=@OTA_ID"

        Dim prmOTA_IsDimos As New SqlParameter("@OTA_IsDimos", SqlDbType.Bit)
        ' IIf gives 1 for True and 0 for False, the values a Bit column stores.
        prmOTA_IsDimos.Value = IIf(e.Ota_IsDImos, 1, 0)
        cmd.Parameters.Add(prmOTA_IsDimos)

        Dim prmOTA_Text As New SqlParameter("@OTA_Text", SqlDbType.NVarChar, 50)
        ' As elsewhere, "" & value maps Nothing to an empty string, so the five text columns are
        ' never written as NULL.
        prmOTA_Text.Value = "" & e.Ota_Text
        cmd.Parameters.Add(prmOTA_Text)

        Dim prmOTA_Name As New SqlParameter("@OTA_Name", SqlDbType.NVarChar, 50)
        prmOTA_Name.Value = "" & e.Ota_Name
        cmd.Parameters.Add(prmOTA_Name)

        Dim prmOTA_Name_Gen As New SqlParameter("@OTA_Name_Gen", SqlDbType.NVarChar, 50)
        prmOTA_Name_Gen.Value = "" & e.Ota_Name_Gen
        cmd.Parameters.Add(prmOTA_Name_Gen)

        Dim prmOTA_Nomarxia As New SqlParameter("@OTA_Nomarxia", SqlDbType.NVarChar, 50)
        prmOTA_Nomarxia.Value = "" & e.Ota_Nomarxia
        cmd.Parameters.Add(prmOTA_Nomarxia)

        Dim prmOTA_Perifereia As New SqlParameter("@OTA_Perifereia", SqlDbType.NVarChar, 50)
        prmOTA_Perifereia.Value = "" & e.Ota_Perifereia
        cmd.Parameters.Add(prmOTA_Perifereia)

        Dim prmOta_DD_ID As New SqlParameter("@Ota_DD_ID", SqlDbType.Decimal)
        ' A SqlParameter whose Value is Nothing counts as not supplied, so DBNull.Value is used to
        ' write a real NULL when Ota_DD_ID is Nothing.
        If e.Ota_DD_ID Is Nothing Then
            prmOta_DD_ID.Value = System.DBNull.Value
        Else
            prmOta_DD_ID.Value = e.Ota_DD_ID
        End If

        cmd.Parameters.Add(prmOta_DD_ID)

        Dim prmOta_ID As New SqlParameter("@Ota_ID", SqlDbType.Decimal)
        ' Same NULL handling for OTA_ID, which the UPDATE writes into every row.
        If e.Ota_ID Is Nothing Then
            prmOta_ID.Value = System.DBNull.Value
        Else
            prmOta_ID.Value = e.Ota_ID
        End If

        cmd.Parameters.Add(prmOta_ID)

        Try
            ' ExecuteNonQuery returns the count of rows the UPDATE changed, and 0 means the table
            ' is empty. Example: the first call on an empty table updates 0 rows and inserts one.
            ' The next call finds that row and updates it, so no second row appears.
            If cmd.ExecuteNonQuery() = 0 Then
                ' Only the command text is swapped. The parameters already bound for the UPDATE
                ' are reused unchanged by the INSERT, so both statements write the same values.
                cmd.CommandText = "INSERT INTO Torlafen_Ota_Params (OTA_IsDimos, OTA_Text, OTA_Name, OTA_Name_Gen, OTA_Nomarxia, OTA_Perifereia, OTA_DD_ID, OTA_ID) VALUES (@OTA_IsDimos, @OTA_Text, @OTA_Name, @OTA_Name_Gen, @OTA_Nomarxia, @OTA_Perifereia, @OTA_DD_ID, @OTA_ID)"
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Sub


#End Region

#Region "Torlafen_Reports"

    'Add new record in the Torlafen_Reports table
    Public Shared Function AddSqlReport(ByVal e As Objects.Report) As Long
        ' Starts at -1. On success it is replaced by the new identity; on failure the exception
        ' propagates instead of a value being returned.
        Dim result As Long = -1
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' The new row always gets Changed = 1 and a Tag_Name from MaxReport_TagName, whatever the
        ' Report object holds for those.
        cmd.CommandText = "INSERT INTO Torlafen_Reports (ReportTitle, SQLQuery, ReportType, Sequence, ReportFileName, ReportCategory, Tag_Name, Changed) VALUES (@ReportTitle, @SQLQuery, @ReportType, @Sequence, @ReportFileName, @ReportCategory, @Tag_Name, @Changed)"

        Dim prmReportTitle As New SqlParameter("@ReportTitle", SqlDbType.NVarChar, 100)
        prmReportTitle.Value = "" & e.ReportTitle
        cmd.Parameters.Add(prmReportTitle)

        Dim prmSQLQuery As New SqlParameter("@SQLQuery", SqlDbType.NVarChar)
        ' NVarChar with no size: the size is taken from the value when the command runs, so long
        ' stored queries are not cut to a fixed length.
        prmSQLQuery.Value = "" & e.SQLQuery
        cmd.Parameters.Add(prmSQLQuery)

        Dim prmReportType As New SqlParameter("@ReportType", SqlDbType.NVarChar, 50)
        prmReportType.Value = "" & e.ReportType
        cmd.Parameters.Add(prmReportType)

        Dim prmSequence As New SqlParameter("@Sequence", SqlDbType.Decimal)
        ' Sequence is sent as given; nothing here checks it against the Sequence of other reports.
        prmSequence.Value = e.Sequence
        cmd.Parameters.Add(prmSequence)

        Dim prmReportFileName As New SqlParameter("@ReportFileName", SqlDbType.NVarChar, 50)
        prmReportFileName.Value = "" & e.ReportFileName
        cmd.Parameters.Add(prmReportFileName)

        Dim prmReportCategory As New SqlParameter("@ReportCategory", SqlDbType.NVarChar, 50)
        prmReportCategory.Value = "" & e.ReportCategory
        cmd.Parameters.Add(prmReportCategory)

        Dim prmTag_Name As New SqlParameter("@Tag_Name", SqlDbType.NVarChar, 50)
        ' Tag_Name does not come from e; MaxReport_TagName is evaluated once here, before the
        ' INSERT executes.
        prmTag_Name.Value = MaxReport_TagName()
        cmd.Parameters.Add(prmTag_Name)

        Dim prmChanged As New SqlParameter("@Changed", SqlDbType.Bit)
        prmChanged.Value = True
        cmd.Parameters.Add(prmChanged)

        Try
            cmd.ExecuteNonQuery()
            ' LastIdentity reads from the same connection right after the INSERT, so it must run
            ' before Finally closes CN; its value is the ID returned to the caller.
            result = LastIdentity(CN)
            Return result

        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Function

    'Update record in the Torlafen_Reports table

    Public Shared Sub UpdateSqlReport(ByVal e As Objects.Report)
        ' Same per-call connection pattern as AddSqlReport, but only the row identified by
        ' e.ReportID is changed and nothing is returned.
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' Tag_Name is not in the SET list, so the tag assigned at insert stays; Changed is set to
        ' 1 again on every update.
        cmd.CommandText = "UPDATE Torlafen_Reports " & _
                            "SET ReportTitle=@ReportTitle, SQLQuery=@SQLQuery, ReportType=@ReportType, " & _
                            "Sequence=@Sequence, ReportFileName=@ReportFileName, ReportCategory=@ReportCategory, Changed=@Changed " & _
                            "WHERE  ReportID=@ReportID"

        Dim prmReportTitle As New SqlParameter("@ReportTitle", SqlDbType.NVarChar, 100)
        prmReportTitle.Value = "" & e.ReportTitle
        cmd.Parameters.Add(prmReportTitle)

        Dim prmSQLQuery As New SqlParameter("@SQLQuery", SqlDbType.NVarChar)
        prmSQLQuery.Value = "" & e.SQLQuery
        cmd.Parameters.Add(prmSQLQuery)

        Dim prmReportType As New SqlParameter("@ReportType", SqlDbType.NVarChar, 100)
        prmReportType.Value = "" & e.ReportType
        cmd.Parameters.Add(prmReportType)

        Dim prmSequence As New SqlParameter("@Sequence", SqlDbType.Decimal)
        prmSequence.Value = e.Sequence
        cmd.Parameters.Add(prmSequence)

        Dim prmReportFileName As New SqlParameter("@ReportFileName", SqlDbType.NVarChar, 50)
        prmReportFileName.Value = "" & e.ReportFileName
        cmd.Parameters.Add(prmReportFileName)

        Dim prmReportCategory As New SqlParameter("@ReportCategory", SqlDbType.NVarChar, 50)
        prmReportCategory.Value = "" & e.ReportCategory
        cmd.Parameters.Add(prmReportCategory)

        Dim prmChanged As New SqlParameter("@Changed", SqlDbType.Bit)
        prmChanged.Value = True
        cmd.Parameters.Add(prmChanged)

        Dim prmReportID As New SqlParameter("@ReportID", SqlDbType.Decimal)
        ' ReportID picks the row; an ID that matches nothing leaves the table unchanged without
        ' error.
        prmReportID.Value = e.ReportID
        cmd.Parameters.Add(prmReportID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Sub

    'Delete record from the Torlafen_Reports table
    Public Shared Sub DeleteSqlReport(ByVal ReportID As Long, Optional ByVal pCN As SqlConnection = Nothing, Optional ByVal pTrans As SqlTransaction = Nothing)
        ' With a connection from the caller, the method works on it and leaves it open; otherwise
        ' it opens its own and closes it in Finally.
        Dim CN As SqlConnection
        If pCN Is Nothing Then
            CN = GetNewConnection()
        Else
            CN = pCN
        End If
        Dim cmd As New SqlCommand
        cmd.Connection = CN
        ' When a transaction is passed, both DELETEs run inside it, so the caller can commit or
        ' roll back the report and its parameters together. A SqlTransaction is only usable on the
        ' connection it was started on, so pTrans belongs with pCN.
        If Not pTrans Is Nothing Then
            cmd.Transaction = pTrans
        End If

        Try
            ' The command is new, so this first Clear has nothing to remove.
            cmd.Parameters.Clear()
            ' Parameter rows go first so that no Torlafen_Report_Parameters row is left pointing
            ' at a ReportID that no longer exists.
            cmd.CommandText = " DELETE FROM Torlafen_Report_Parameters WHERE ReportID=@ReportID"

            Dim prmReportID As New SqlParameter("@ReportID", SqlDbType.Decimal)
            prmReportID.Value = ReportID
            cmd.Parameters.Add(prmReportID)

            cmd.ExecuteNonQuery()

            ' Clear drops the first statement's parameter, so the second DELETE is bound to a
            ' single fresh @ReportID.
            cmd.Parameters.Clear()
            cmd.CommandText = " DELETE FROM Torlafen_Reports WHERE ReportID=@ReportID"

            Dim prmReportID_2 As New SqlParameter("@ReportID", SqlDbType.Decimal)
            prmReportID_2.Value = ReportID
            cmd.Parameters.Add(prmReportID_2)

            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            ' Only a connection opened here is closed; a caller's connection and transaction stay
            ' the caller's to finish.
            If pCN Is Nothing Then
                CN.Close()
                CN.Dispose()
            End If
        End Try
    End Sub

#End Region

#Region "Torlafen_Report_Parameters"

    'Add new record in the Torlafen_Report_Parameters table

    Public Shared Sub AddSqlReportParameter(ByVal e As ReportParameter)
        ' Adds one parameter row for e.ReportID. Unlike AddSqlReport, no new ID is returned.
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        cmd.CommandText = "INSERT INTO Torlafen_Report_Parameters (ReportID, Caption, Name, ParameterType, SQLQuery, Sequence) VALUES (@ReportID, @Caption, @Name, @ParameterType, @SQLQuery, @Sequence)"

        Dim prmReportID As New SqlParameter("@ReportID", SqlDbType.Decimal)
        ' ReportID links the row to its report; DeleteSqlReport and
        ' DeleteSqlReportParametersForReport remove rows by this column.
        prmReportID.Value = e.ReportID
        cmd.Parameters.Add(prmReportID)

        Dim prmCaption As New SqlParameter("@Caption", SqlDbType.NVarChar, 100)
        prmCaption.Value = "" & e.Caption
        cmd.Parameters.Add(prmCaption)


        Dim prmName As New SqlParameter("@Name", SqlDbType.NVarChar, 100)
        prmName.Value = "" & e.Name
        cmd.Parameters.Add(prmName)

        Dim prmParameterType As New SqlParameter("@ParameterType", SqlDbType.NVarChar, 100)
        prmParameterType.Value = "" & e.ParameterType
        cmd.Parameters.Add(prmParameterType)

        Dim prmSQLQuery As New SqlParameter("@SQLQuery", SqlDbType.NVarChar)
        ' Unsized NVarChar again, so the size follows the query text actually sent.
        prmSQLQuery.Value = "" & e.SQLQuery
        cmd.Parameters.Add(prmSQLQuery)

        Dim prmSequence As New SqlParameter("@Sequence", SqlDbType.Decimal)
        prmSequence.Value = e.Sequence
        cmd.Parameters.Add(prmSequence)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Sub

    'Update record in the Torlafen_Report_Parameters table

    Public Shared Sub UpdateSqlReportParameter(ByVal e As ReportParameter)
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' ReportID is in the SET list, so an update can move a parameter to a different report;
        ' ParameterID alone selects the row.
        cmd.CommandText = "UPDATE Torlafen_Report_Parameters " & _
                            "SET ReportID=@ReportID, " & _
                            "Caption=@Caption, Name=@Name, " & _
                            "ParameterType=@ParameterType, " & _
                            "SQLQuery=@SQLQuery, " & _
                            "Sequence=@Sequence " & _
                            "WHERE ParameterID=@ParameterID"

        Dim prmReportID As New SqlParameter("@ReportID", SqlDbType.Decimal)
        prmReportID.Value = e.ReportID
        cmd.Parameters.Add(prmReportID)

        Dim prmCaption As New SqlParameter("@Caption", SqlDbType.NVarChar, 100)
        prmCaption.Value = "" & e.Caption
        cmd.Parameters.Add(prmCaption)

        Dim prmName As New SqlParameter("@Name", SqlDbType.NVarChar, 100)
        prmName.Value = "" & e.Name
        cmd.Parameters.Add(prmName)


        Dim prmParameterType As New SqlParameter("@ParameterType", SqlDbType.NVarChar, 100)
        prmParameterType.Value = "" & e.ParameterType
        cmd.Parameters.Add(prmParameterType)

        Dim prmSQLQuery As New SqlParameter("@SQLQuery", SqlDbType.NVarChar)
        prmSQLQuery.Value = "" & e.SQLQuery
        cmd.Parameters.Add(prmSQLQuery)

        Dim prmSequence As New SqlParameter("@Sequence", SqlDbType.Decimal)
        prmSequence.Value = e.Sequence
        cmd.Parameters.Add(prmSequence)


        Dim prmParameterID As New SqlParameter("@ParameterID", SqlDbType.Decimal)
        prmParameterID.Value = e.ParameterID
        cmd.Parameters.Add(prmParameterID)


        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Sub

    'Delete record from the Torlafen_Report_Parameters table

    Public Shared Sub DeleteSqlReportParameter(ByVal ParameterID As Long)
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' Removes one parameter by its own ID, leaving the report and its other parameters in
        ' place.
        cmd.CommandText = " DELETE FROM Torlafen_Report_Parameters WHERE ParameterID=@ParameterID"

        Dim prmParameterID As New SqlParameter("@ParameterID", SqlDbType.Decimal)
        prmParameterID.Value = ParameterID
        cmd.Parameters.Add(prmParameterID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Sub

    'Delete record from the Torlafen_Report_Parameters table
    Public Shared Sub DeleteSqlReportParametersForReport(ByVal ReportID As Long)
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' Same statement as the first step of DeleteSqlReport, but it runs on its own connection
        ' with no transaction. It therefore takes effect at once and leaves the report row in
        ' place.
        cmd.CommandText = " DELETE FROM Torlafen_Report_Parameters WHERE ReportID=@ReportID"

        Dim prmReportID As New SqlParameter("@ReportID", SqlDbType.Decimal)
        prmReportID.Value = ReportID
        cmd.Parameters.Add(prmReportID)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Sub

#End Region

#Region "Torlafen_DefaultValues"

    'Insert new record in the Torlafen_DefaultValues table
    Public Shared Function AddSqlDefaultValue(ByVal e As Objects.DefaultValue) As Long
        ' Same -1 start and identity return as AddSqlReport.
        Dim result As Long = -1
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        cmd.CommandText = "INSERT INTO Torlafen_DefaultValues (AppID, DefValueName, DefValue) VALUES (@AppID, @DefValueName, @DefValue)"

        Dim prmAppID As New SqlParameter("@AppID", SqlDbType.Decimal)
        ' AppID may be Nothing; it is then stored as NULL through DBNull.Value rather than left
        ' unsupplied.
        If e.AppID Is Nothing Then
            prmAppID.Value = System.DBNull.Value
        Else
            prmAppID.Value = e.AppID
        End If
        cmd.Parameters.Add(prmAppID)

        Dim prmDefValueName As New SqlParameter("@DefValueName", SqlDbType.NVarChar, 255)
        ' DefValueName and DefValue become empty strings when Nothing; nothing here stops two rows
        ' from sharing a name.
        prmDefValueName.Value = "" & e.DefValueName
        cmd.Parameters.Add(prmDefValueName)

        Dim prmDefValue As New SqlParameter("@DefValue", SqlDbType.NVarChar, 255)
        prmDefValue.Value = "" & e.DefValue
        cmd.Parameters.Add(prmDefValue)

        Try
            cmd.ExecuteNonQuery()
            ' The identity is read on CN before Finally closes it.
            result = LastIdentity(CN)
            Return result

        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Function

    'Update record in the Torlafen_DefaultValues table

    Public Shared Sub UpdateSqlDefaultValue(ByVal e As Objects.DefaultValue)
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' All three data columns are rewritten from e, AppID included, for the row chosen by
        ' DefValID.
        cmd.CommandText = "UPDATE Torlafen_DefaultValues " & _
                            "SET AppID=@AppID, " & _
                            "DefValueName=@DefValueName, " & _
                            "DefValue=@DefValue " & _
                            "WHERE DefValID=@DefValID"

        Dim prmAppID As New SqlParameter("@AppID", SqlDbType.Decimal)
        ' Same NULL rule as on insert: a Nothing AppID clears the stored AppID.
        If e.AppID Is Nothing Then
            prmAppID.Value = System.DBNull.Value
        Else
            prmAppID.Value = e.AppID
        End If
        cmd.Parameters.Add(prmAppID)

        Dim prmDefValueName As New SqlParameter("@DefValueName", SqlDbType.NVarChar, 255)
        prmDefValueName.Value = "" & e.DefValueName
        cmd.Parameters.Add(prmDefValueName)


        Dim prmDefValue As New SqlParameter("@DefValue", SqlDbType.NVarChar, 255)
        prmDefValue.Value = "" & e.DefValue
        cmd.Parameters.Add(prmDefValue)


        Dim prmDefValID As New SqlParameter("@DefValID", SqlDbType.Decimal)
        prmDefValID.Value = e.DefValID
        cmd.Parameters.Add(prmDefValID)


        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Sub

    'Update record in the Torlafen_DefaultValues table BY NAME!
    Public Shared Sub UpdateSqlDefaultValue_ByValName(ByVal e As Objects.DefaultValue)
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' Matches by name rather than by ID, so every row with this DefValueName gets the new
        ' value, whatever its AppID. Example: two rows with the same name under different AppIDs
        ' both change. If no row has the name, nothing is inserted, unlike UpdateSqlOta_Params.
        cmd.CommandText = "UPDATE Torlafen_DefaultValues " & _
                            "SET DefValue=@DefValue " & _
                            "WHERE DefValueName=@DefValueName"

        ' Parameters are bound by name, so adding @DefValueName before @DefValue does not have to
        ' follow their order in the SQL.
        Dim prmDefValueName As New SqlParameter("@DefValueName", SqlDbType.NVarChar, 255)
        prmDefValueName.Value = "" & e.DefValueName
        cmd.Parameters.Add(prmDefValueName)

        Dim prmDefValue As New SqlParameter("@DefValue", SqlDbType.NVarChar, 255)
        prmDefValue.Value = "" & e.DefValue
        cmd.Parameters.Add(prmDefValue)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A failure here is written to the console and then passed on to the caller, as in the
            ' other methods.
            Console.WriteLine(ex.Message)
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Sub

    'Delete record from the Torlafen_DefaultValues table
    Public Shared Sub DeleteSqlDefaultValue(ByVal DefValID As Long)
        Dim CN As SqlConnection = GetNewConnection()

        Dim cmd As New SqlCommand
        cmd.Connection = CN

        ' Deletes the row with this DefValID; an unknown ID deletes nothing.
        cmd.CommandText = "DELETE FROM Torlafen_DefaultValues " & _
                            "WHERE DefValID=@DefValID"

        Dim prmDefValID As New SqlParameter("@DefValID", SqlDbType.Decimal)
        prmDefValID.Value = DefValID
        cmd.Parameters.Add(prmDefValID)


        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            CN.Close()
            CN.Dispose()
        End Try
    End Sub

#End Region

End Class
