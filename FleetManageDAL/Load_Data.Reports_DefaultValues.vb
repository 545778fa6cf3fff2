' Loads report definitions, report parameters, default values and a single settings row from SQL
' Server and maps each row onto objects from Fleet_Manage.Objects. Every loader follows the same
' path: take a connection from GetNewConnection, build a SELECT from the target type's shared
' SelectStatement, bind parameters, read rows while copying columns with fixed substitutes for
' DBNull, and release the command and connection in a Finally block. Single-record loaders read
' only the first matching row. The collection loaders share an iCount convention where -1 means no
' row limit. Their filter overloads take strings in which an empty value skips that filter.
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Load_Data


#Region " Report "

    ''' <summary>
    ''' Looks up one report by ID. When no row matches, it returns a freshly constructed Report
    ''' rather than Nothing, so callers must detect a miss from its properties.
    ''' </summary>
    Public Shared Function LoadReportsFromDb(ByVal ReportID As Long) As Report
        ' First create a Connection object
        Dim objConnection As SqlConnection = GetNewConnection()
        ' Next create a command object and the SQL statement
        Dim objCommand As SqlCommand = New SqlCommand("SELECT " & Report.SelectStatement & " WHERE  ReportID=@ReportID", objConnection)
        ' Add the parameter
        Dim parReportID As New SqlParameter("@ReportID", SqlDbType.Decimal)
        ' The Long argument is widened to Decimal on assignment; every Long fits, so no value is
        ' lost.
        parReportID.Value = ReportID
        objCommand.Parameters.Add(parReportID)

        Dim myReader As SqlDataReader
        ' Execute the command
        Dim objReport As New Report()
        Try
        myReader = objCommand.ExecuteReader()
        ' Only the first row is read, so if more than one row matched the ID, the others are
        ' ignored.
        If myReader.Read() Then
            ' Convert.ToInt32 throws OverflowException for values above Int32.MaxValue, so an ID
            ' that fits the Long parameter but not Int32 is found but cannot be loaded.
            objReport.ReportID = Convert.ToInt32(myReader("ReportID"))
            ' Concatenating with "" turns a DBNull column into an empty string instead of
            ' throwing, so these string properties are never Nothing after a successful read.
            objReport.ReportTitle = "" & myReader("ReportTitle")
            objReport.SQLQuery = "" & myReader("SQLQuery")
            objReport.ReportType = "" & myReader("ReportType")
            objReport.ReportFileName = "" & myReader("ReportFileName")
            objReport.ReportCategory = "" & myReader("ReportCategory")
            ' A NULL Sequence becomes 1. SQL Server sorts NULL first in ascending order, so in the
            ' list loaders such rows lead the results and read as 1 here.
            If Not System.DBNull.Value Is myReader("Sequence") Then
                objReport.Sequence = Convert.ToInt32(myReader("Sequence"))
            Else
                objReport.Sequence = 1
            End If
        End If

        ' Close the reader and the database connection
        myReader.Close()
        Finally
        ' Finally runs both after a normal finish and after an exception from ExecuteReader or a
        ' conversion, so the command and connection are released on both paths.
        objCommand.Dispose()
        objConnection.Close()
        objConnection.Dispose()
        End Try
        Return objReport
    End Function

    ''' <summary>
    ''' Returns every report, or the first iCount by Sequence. Passing -1 means no limit; any other
    ''' value, including 0 or a negative number, is written into a TOP clause.
    ''' </summary>
    Public Shared Function LoadAllReportsFromDb(ByVal iCount As Int32) As ReportCollection

        Dim objConnection As SqlConnection = GetNewConnection()
        Dim StrSelTop As String = ""
        If iCount <> -1 Then
            ' For example, iCount = 10 yields "SELECT  TOP 10   <columns> ORDER BY Sequence", and
            ' iCount = 0 yields TOP 0, which returns no rows.
            StrSelTop = " TOP " & iCount & " "
        End If
        Dim objCommand As SqlCommand = New SqlCommand("SELECT " & StrSelTop & " " & Report.SelectStatement & _
                                                      " ORDER BY Sequence", objConnection)
        Dim myReader As SqlDataReader

        Dim objReportCollection As New ReportCollection()

        Try
        myReader = objCommand.ExecuteReader()

        ' A new Report is created for each row because the collection stores the object itself;
        ' reusing one instance would leave every entry showing the last row.
        While myReader.Read()
            Dim objReport As New Report()
            objReport.ReportID = Convert.ToInt32(myReader("ReportID"))
            objReport.ReportTitle = "" & myReader("ReportTitle")
            objReport.SQLQuery = "" & myReader("SQLQuery")
            objReport.ReportType = "" & myReader("ReportType")
            objReport.ReportFileName = "" & myReader("ReportFileName")
            objReport.ReportCategory = "" & myReader("ReportCategory")
            If Not System.DBNull.Value Is myReader("Sequence") Then
                objReport.Sequence = Convert.ToInt32(myReader("Sequence"))
            Else
                objReport.Sequence = 1
            End If

            objReportCollection.Add(objReport)
        End While

        ' Close the reader and the database connection
        myReader.Close()
        Finally
        objCommand.Dispose()
        objConnection.Close()
        objConnection.Dispose()
        End Try
        Return objReportCollection
    End Function

    ''' <summary>
    ''' Filtered search over reports. Each string argument that is empty adds no condition, so
    ''' passing all empty strings with iCount = -1 returns every report.
    ''' </summary>
    Public Shared Function LoadAllReportsFromDb(ByVal pReportID As String, _
                                                ByVal pReportTitle As String, _
                                                ByVal pReportType As String, _
                                                ByVal pSequence As String, _
                                                ByVal iCount As Int32 _
                                                ) As ReportCollection

        Dim objConnection As SqlConnection = GetNewConnection()
        Dim StrSelTop As String = ""
        If iCount <> -1 Then
            StrSelTop = " TOP " & iCount & " "
        End If

        ' Starting with "1=1" lets every optional condition be appended as " AND ..." regardless
        ' of which ones are present.
        Dim StrWhere As String = "WHERE 1=1"
        If pReportID <> "" Then StrWhere += " AND ReportID=@ReportID"
        If pReportTitle <> "" Then StrWhere += " AND ReportTitle LIKE @ReportTitle"
        If pReportType <> "" Then StrWhere += " AND ReportType LIKE @ReportType"
        If pSequence <> "" Then StrWhere += " AND Sequence=@Sequence"

        Dim str As String


        ' The sort column is qualified as T1.Sequence, so this query relies on the FROM clause
        ' from Report.SelectStatement naming a table or alias T1.
        str = "SELECT " & StrSelTop & " " & Report.SelectStatement & " " & StrWhere & " ORDER BY T1.Sequence"
        Dim objCommand As SqlCommand = New SqlCommand(str, objConnection)
        ' The ID is bound as a string and converted by the server when compared with the ReportID
        ' column, so pReportID must be numeric text or execution fails.
        If pReportID <> "" Then objCommand.Parameters.AddWithValue("@ReportID", pReportID)
        ' A * becomes the SQL % wildcard and a trailing % is appended, making this a prefix match.
        ' For example, "bus*2" becomes "bus%2%", which matches titles starting with "bus" that
        ' contain a "2" later.
        If pReportTitle <> "" Then objCommand.Parameters.AddWithValue("@ReportTitle", pReportTitle.Replace("*", "%") & "%")
        ' No trailing % is added here, so the pattern must match the whole value. For example,
        ' "Month*" becomes "Month%", while "Monthly" without * only matches that exact type.
        If pReportType <> "" Then objCommand.Parameters.AddWithValue("@ReportType", pReportType.Replace("*", "%"))
        If pSequence <> "" Then objCommand.Parameters.AddWithValue("@Sequence", pSequence)

        Dim myReader As SqlDataReader

        Dim objReportCollection As New ReportCollection()

        Try
        myReader = objCommand.ExecuteReader()

        While myReader.Read()
            Dim objReport As New Report()
            objReport.ReportID = Convert.ToInt32(myReader("ReportID"))
            objReport.ReportTitle = "" & myReader("ReportTitle")
            objReport.SQLQuery = "" & myReader("SQLQuery")
            objReport.ReportType = "" & myReader("ReportType")
            objReport.ReportFileName = "" & myReader("ReportFileName")
            objReport.ReportCategory = "" & myReader("ReportCategory")
            If Not System.DBNull.Value Is myReader("Sequence") Then
                objReport.Sequence = Convert.ToInt32(myReader("Sequence"))
            Else
                objReport.Sequence = 1
            End If

            objReportCollection.Add(objReport)
        End While

        ' Close the reader and the database connection
        myReader.Close()
        Finally
        objCommand.Dispose()
        objConnection.Close()
        objConnection.Dispose()
        End Try
        Return objReportCollection
    End Function

#End Region


#Region " ReportParameters "

    ''' <summary>
    ''' Loads one report parameter by ID with the same contract as LoadReportsFromDb: an unmatched
    ''' ID yields a fresh, unfilled ReportParameter.
    ''' </summary>
    Public Shared Function LoadReportParametersFromDb(ByVal ParameterID As Long) As ReportParameter
        ' First create a Connection object
        Dim objConnection As SqlConnection = GetNewConnection()
        ' Next create a command object and the SQL statement
        Dim objCommand As SqlCommand = New SqlCommand("SELECT " & ReportParameter.SelectStatement & " WHERE  ParameterID=@ParameterID", objConnection)
        ' Add the parameter
        Dim parParameterID As New SqlParameter("@ParameterID", SqlDbType.Decimal)
        parParameterID.Value = ParameterID
        objCommand.Parameters.Add(parParameterID)

        Dim myReader As SqlDataReader
        ' Execute the command
        Dim objReportParameter As New ReportParameter()
        Try
        myReader = objCommand.ExecuteReader()
        If myReader.Read() Then
            ' Both IDs go through Convert.ToInt32 with no DBNull check, so a NULL ParameterID or
            ' ReportID in the row makes the conversion throw.
            objReportParameter.ParameterID = Convert.ToInt32(myReader("ParameterID"))
            objReportParameter.ReportID = Convert.ToInt32(myReader("ReportID"))
            objReportParameter.Caption = "" & myReader("Caption")
            objReportParameter.Name = "" & myReader("Name")
            objReportParameter.ParameterType = "" & myReader("ParameterType")
            objReportParameter.SQLQuery = "" & myReader("SQLQuery")
            If Not System.DBNull.Value Is myReader("Sequence") Then
                objReportParameter.Sequence = Convert.ToInt32(myReader("Sequence"))
            Else
                objReportParameter.Sequence = 1
            End If
        End If

        ' Close the reader and the database connection
        myReader.Close()
        Finally
        objCommand.Dispose()
        objConnection.Close()
        objConnection.Dispose()
        End Try
        Return objReportParameter
    End Function

    ''' <summary>
    ''' Sorting only by Sequence across all reports means parameters belonging to different reports
    ''' are interleaved. Callers wanting one report's parameters should use the filtered overload
    ''' with pReportID.
    ''' </summary>
    Public Shared Function LoadAllReportParametersFromDb(ByVal iCount As Int32) As ReportParameterCollection

        Dim objConnection As SqlConnection = GetNewConnection()
        Dim StrSelTop As String = ""
        If iCount <> -1 Then
            StrSelTop = " TOP " & iCount & " "
        End If
        Dim objCommand As SqlCommand = New SqlCommand("SELECT " & StrSelTop & " " & ReportParameter.SelectStatement & _
                                                      " ORDER BY Sequence", objConnection)
        Dim myReader As SqlDataReader

        Dim objReportParameterCollection As New ReportParameterCollection()

        Try
        myReader = objCommand.ExecuteReader()

        While myReader.Read()
            Dim objReportParameter As New ReportParameter()
            objReportParameter.ParameterID = Convert.ToInt32(myReader("ParameterID"))
            objReportParameter.ReportID = Convert.ToInt32(myReader("ReportID"))
            objReportParameter.Caption = "" & myReader("Caption")
            objReportParameter.Name = "" & myReader("Name")
            objReportParameter.ParameterType = "" & myReader("ParameterType")
            objReportParameter.SQLQuery = "" & myReader("SQLQuery")
            If Not System.DBNull.Value Is myReader("Sequence") Then
                objReportParameter.Sequence = Convert.ToInt32(myReader("Sequence"))
            Else
                objReportParameter.Sequence = 1
            End If

            objReportParameterCollection.Add(objReportParameter)
        End While

        ' Close the reader and the database connection
        myReader.Close()
        Finally
        objCommand.Dispose()
        objConnection.Close()
        objConnection.Dispose()
        End Try
        Return objReportParameterCollection
    End Function

    ''' <summary>
    ''' Filtered search over report parameters. Arguments that are empty strings are skipped, and
    ''' pReportID is the usual way to fetch the parameters of a single report.
    ''' </summary>
    Public Shared Function LoadAllReportParametersFromDb(ByVal pParameterID As String, _
                                                        ByVal pReportID As String, _
                                                        ByVal pCaption As String, _
                                                        ByVal pName As String, _
                                                        ByVal pParameterType As String, _
                                                        ByVal pSequence As String, _
                                                        ByVal iCount As Int32 _
                                                        ) As ReportParameterCollection

        Dim objConnection As SqlConnection = GetNewConnection()
        Dim StrSelTop As String = ""
        If iCount <> -1 Then
            StrSelTop = " TOP " & iCount & " "
        End If

        Dim StrWhere As String = "WHERE 1=1"
        ' The conditions are appended in a different order from the arguments, which has no effect
        ' because each is joined with AND.
        If pReportID <> "" Then StrWhere += " AND ReportID=@ReportID"
        If pParameterID <> "" Then StrWhere += " AND ParameterID=@ParameterID"
        If pCaption <> "" Then StrWhere += " AND Caption LIKE @Caption"
        If pName <> "" Then StrWhere += " AND Name LIKE @Name"
        If pParameterType <> "" Then StrWhere += " AND ParameterType LIKE @ParameterType"
        If pSequence <> "" Then StrWhere += " AND Sequence=@Sequence"


        Dim objCommand As SqlCommand = New SqlCommand("SELECT " & StrSelTop & " " & ReportParameter.SelectStatement & _
                                       " " & StrWhere & " ORDER BY Sequence", objConnection)
        ' SqlClient binds parameters by name, so the order of these calls does not matter. Each
        ' one must use the same test as its WHERE fragment, so every placeholder in the SQL has a
        ' value.
        If pReportID <> "" Then objCommand.Parameters.AddWithValue("@ReportID", pReportID)
        If pParameterID <> "" Then objCommand.Parameters.AddWithValue("@ParameterID", pParameterID)
        ' Caption gets a trailing % after * is translated. For example, "Start*" becomes
        ' "Start%%", which still behaves as a prefix match.
        If pCaption <> "" Then objCommand.Parameters.AddWithValue("@Caption", pCaption.Replace("*", "%") & "%")
        ' Name and ParameterType get no trailing %, so without a * they only match the whole
        ' value.
        If pName <> "" Then objCommand.Parameters.AddWithValue("@Name", pName.Replace("*", "%"))
        If pParameterType <> "" Then objCommand.Parameters.AddWithValue("@ParameterType", pParameterType.Replace("*", "%"))
        If pSequence <> "" Then objCommand.Parameters.AddWithValue("@Sequence", pSequence)
        Dim myReader As SqlDataReader

        Dim objReportParameterCollection As New ReportParameterCollection()

        Try
        myReader = objCommand.ExecuteReader()

        While myReader.Read()
            Dim objReportParameter As New ReportParameter()
            objReportParameter.ParameterID = Convert.ToInt32(myReader("ParameterID"))
            objReportParameter.ReportID = Convert.ToInt32(myReader("ReportID"))
            objReportParameter.Caption = "" & myReader("Caption")
            objReportParameter.Name = "" & myReader("Name")
            objReportParameter.ParameterType = "" & myReader("ParameterType")
            objReportParameter.SQLQuery = "" & myReader("SQLQuery")
            If Not System.DBNull.Value Is myReader("Sequence") Then
                objReportParameter.Sequence = Convert.ToInt32(myReader("Sequence"))
            Else
                objReportParameter.Sequence = 1
            End If

            objReportParameterCollection.Add(objReportParameter)
        End While

        ' Close the reader and the database connection
        myReader.Close()
        Finally
        objCommand.Dispose()
        objConnection.Close()
        objConnection.Dispose()
        End Try
        Return objReportParameterCollection
    End Function

#End Region


#Region " DefaultValue "

    ''' <summary>
    ''' Loads one default value by ID. As with the other single loaders, a miss returns an unfilled
    ''' DefaultValue rather than Nothing.
    ''' </summary>
    Public Shared Function LoadDefaultValueFromDb(ByVal DefValID As Long) As DefaultValue
        ' First create a Connection object
        Dim objConnection As SqlConnection = GetNewConnection()
        ' Next create a command object and the SQL statement
        Dim objCommand As SqlCommand = New SqlCommand("SELECT " & DefaultValue.SelectStatement & " WHERE  DefValID=@DefValID", objConnection)
        ' Add the parameter
        Dim parDefValID As New SqlParameter("@DefValID", SqlDbType.Decimal)
        parDefValID.Value = DefValID
        objCommand.Parameters.Add(parDefValID)

        Dim myReader As SqlDataReader
        ' Execute the command
        Dim objDefaultValue As New DefaultValue()
        Try
        myReader = objCommand.ExecuteReader()
        If myReader.Read() Then
            objDefaultValue.DefValID = Convert.ToInt32(myReader("DefValID"))
            ' A NULL AppID is stored as Nothing, which gives the property the default value of its
            ' declared type.
            If Not System.DBNull.Value Is myReader("AppID") Then
                objDefaultValue.AppID = Convert.ToInt32(myReader("AppID"))
            Else
                objDefaultValue.AppID = Nothing
            End If
            objDefaultValue.DefValueName = "" & myReader("DefValueName")
            objDefaultValue.DefValue = "" & myReader("DefValue")
            objDefaultValue.AppName = "" & myReader("AppName")
        End If

        ' Close the reader and the database connection
        myReader.Close()
        Finally
        objCommand.Dispose()
        objConnection.Close()
        objConnection.Dispose()
        End Try
        Return objDefaultValue
    End Function

    ''' <summary>
    ''' Returns all default values ordered by DefValID, or the first iCount of them, using the same
    ''' -1 rule as the report loaders.
    ''' </summary>
    Public Shared Function LoadAllDefaultValueFromDb(ByVal iCount As Int32) As DefaultValueCollection

        Dim objConnection As SqlConnection = GetNewConnection()
        Dim StrSelTop As String = ""
        If iCount <> -1 Then
            StrSelTop = " TOP " & iCount & " "
        End If
        Dim objCommand As SqlCommand = New SqlCommand("SELECT " & StrSelTop & " " & DefaultValue.SelectStatement & _
                                                      " ORDER BY DefValID", objConnection)
        Dim myReader As SqlDataReader

        Dim objDefaultValueCollection As New DefaultValueCollection()

        Try
        myReader = objCommand.ExecuteReader()

        While myReader.Read()
            Dim objDefaultValue As New DefaultValue()
            objDefaultValue.DefValID = Convert.ToInt32(myReader("DefValID"))
            If Not System.DBNull.Value Is myReader("AppID") Then
                objDefaultValue.AppID = Convert.ToInt32(myReader("AppID"))
            Else
                objDefaultValue.AppID = Nothing
            End If
            objDefaultValue.DefValueName = "" & myReader("DefValueName")
            objDefaultValue.DefValue = "" & myReader("DefValue")
            objDefaultValue.AppName = "" & myReader("AppName")

            objDefaultValueCollection.Add(objDefaultValue)
        End While

        ' Close the reader and the database connection
        myReader.Close()
        Finally
        objCommand.Dispose()
        objConnection.Close()
        objConnection.Dispose()
        End Try
        Return objDefaultValueCollection
    End Function

    ''' <summary>
    ''' Filtered search over default values. These conditions qualify their columns with T1, so they
    ''' depend on SelectStatement defining that alias.
    ''' </summary>
    Public Shared Function LoadAllDefaultValueFromDb(ByVal pDefValID As String, _
                                                        ByVal pAppID As String, _
                                                        ByVal pDefValueName As String, _
                                                        ByVal pDefValue As String, _
                                                        ByVal iCount As Int32 _
                                                        ) As DefaultValueCollection

        Dim objConnection As SqlConnection = GetNewConnection()
        Dim StrSelTop As String = ""
        If iCount <> -1 Then
            StrSelTop = " TOP " & iCount & " "
        End If

        Dim StrWhere As String = "WHERE 1=1"
        If pDefValID <> "" Then StrWhere += " AND T1.DefValID=@DefValID"
        If pAppID <> "" Then StrWhere += " AND T1.AppID=@AppID"
        If pDefValueName <> "" Then StrWhere += " AND T1.DefValueName LIKE @DefValueName"
        If pDefValue <> "" Then StrWhere += " AND T1.DefValue LIKE @DefValue"

        ' This query has no ORDER BY, so the row order, and which rows a TOP clause keeps, are
        ' left to the server.
        Dim objCommand As SqlCommand = New SqlCommand("SELECT " & StrSelTop & " " & DefaultValue.SelectStatement & _
                                       " " & StrWhere, objConnection)
        If pDefValID <> "" Then objCommand.Parameters.AddWithValue("@DefValID", pDefValID)
        If pAppID <> "" Then objCommand.Parameters.AddWithValue("@AppID", pAppID)
        ' The name is passed unchanged: * is not translated and no % is added, so LIKE matches the
        ' whole value unless the caller includes SQL wildcards such as % or _ directly.
        If pDefValueName <> "" Then objCommand.Parameters.AddWithValue("@DefValueName", pDefValueName)
        ' The value becomes a prefix match. For example, "10*" becomes "10%%", which matches any
        ' DefValue starting with "10".
        If pDefValue <> "" Then objCommand.Parameters.AddWithValue("@DefValue", pDefValue.Replace("*", "%") & "%")
        Dim myReader As SqlDataReader

        Dim objDefaultValueCollection As New DefaultValueCollection()

        Try
        myReader = objCommand.ExecuteReader()

        While myReader.Read()
            Dim objDefaultValue As New DefaultValue()
            objDefaultValue.DefValID = Convert.ToInt32(myReader("DefValID"))
            If Not System.DBNull.Value Is myReader("AppID") Then
                objDefaultValue.AppID = Convert.ToInt32(myReader("AppID"))
            Else
                objDefaultValue.AppID = Nothing
            End If
            objDefaultValue.DefValueName = "" & myReader("DefValueName")
            objDefaultValue.DefValue = "" & myReader("DefValue")
            objDefaultValue.AppName = "" & myReader("AppName")

            objDefaultValueCollection.Add(objDefaultValue)
        End While

        ' Close the reader and the database connection
        myReader.Close()
        Finally
        objCommand.Dispose()
        objConnection.Close()
        objConnection.Dispose()
        End Try
        Return objDefaultValueCollection
    End Function

#End Region

    ''' <summary>
    ''' Reads the single settings row. Unlike the other single loaders, it returns Nothing when the
    ''' query yields no row, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function LoadAll_OTA_Params() As Ota_Params

        ' First create a Connection object
        Dim oSQLConnection As SqlConnection = GetNewConnection()
        Dim oSQLCommand As SqlCommand = New SqlCommand("SELECT " & Ota_Params.SelectStatement, oSQLConnection)
        Dim oSQLDataReader As SqlDataReader
        Dim p_Ota_Params As New Ota_Params()
        Try
        oSQLDataReader = oSQLCommand.ExecuteReader()
        ' Only the first row is read, so any further rows in the result are ignored.
        If oSQLDataReader.Read() Then
            ' A NULL flag is treated as False. Otherwise Convert.ToBoolean accepts bit and numeric
            ' values, where nonzero means True.
            If System.DBNull.Value Is oSQLDataReader("Ota_IsDimos") Then
                p_Ota_Params.Ota_IsDImos = False
            Else
                p_Ota_Params.Ota_IsDImos = Convert.ToBoolean(oSQLDataReader("Ota_IsDimos"))
            End If
            p_Ota_Params.Ota_Text = "" & oSQLDataReader("OTA_Text")
            p_Ota_Params.Ota_Name = "" & oSQLDataReader("OTA_Name")
            p_Ota_Params.Ota_Name_Gen = "" & oSQLDataReader("OTA_Name_Gen")
            p_Ota_Params.Ota_Nomarxia = "" & oSQLDataReader("OTA_Nomarxia")
            p_Ota_Params.Ota_Perifereia = "" & oSQLDataReader("OTA_Perifereia")
            ' These nullable IDs are set to Nothing on DBNull, which gives the property the
            ' default value of its declared type.
            If System.DBNull.Value Is oSQLDataReader("OTA_DD_ID") Then
                p_Ota_Params.Ota_DD_ID = Nothing
            Else
                p_Ota_Params.Ota_DD_ID = Convert.ToInt32(oSQLDataReader("OTA_DD_ID"))
            End If
            If System.DBNull.Value Is oSQLDataReader("OTA_ID") Then
                p_Ota_Params.Ota_ID = Nothing
            Else
                p_Ota_Params.Ota_ID = Convert.ToInt32(oSQLDataReader("OTA_ID"))
            End If
            p_Ota_Params.OtaDescr = "" & oSQLDataReader("otadescr")
            p_Ota_Params.OtaDDDescr = "" & oSQLDataReader("DDDescr")
            p_Ota_Params.Place = "" & oSQLDataReader("Place")
            ' Whatever this column holds is stored in its string form, and DBNull becomes an empty
            ' string, so callers must parse it before using it as a number.
            p_Ota_Params.Days_B_Expiration = "" & oSQLDataReader("Days_B_Expiration")
            If System.DBNull.Value Is oSQLDataReader("Def_GazSt_ID") Then
                p_Ota_Params.Def_GazSt_ID = Nothing
            Else
                p_Ota_Params.Def_GazSt_ID = Convert.ToInt32(oSQLDataReader("Def_GazSt_ID"))
            End If
            p_Ota_Params.Def_GazSt_Descr = "" & oSQLDataReader("Def_GazSt_Descr")

            ' The reader is closed here because this branch returns early. The Finally below
            ' releases the command and connection on every path.
            oSQLDataReader.Close()
            ' Returning inside Try still runs the Finally block, so the command and connection are
            ' released on this path too.
            Return p_Ota_Params
        End If
        oSQLDataReader.Close()
        Finally
        oSQLCommand.Dispose()
        oSQLConnection.Close()
        oSQLConnection.Dispose()
        End Try
        ' Reached only when Read found no row, which is why an empty result gives Nothing.
        Return Nothing
    End Function

End Class
