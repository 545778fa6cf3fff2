' Runs a filtered search for exhaust gas card records joined with vehicle data and returns them as
' a collection. Each non-empty argument adds one condition to the WHERE clause. Id and plate
' filters are bound as SQL parameters, while date bounds are written into the text as yyyy-MM-dd.
' Rows are mapped field by field: null ids and dates become Nothing, and null text becomes an
' empty string. The connection is disposed after reading, or when a date fails to parse.
Imports System.Data.SqlClient

Partial Public Class Load_Data


#Region " ExhaustGas_Card "
    'Load ExhaustGas_Card from DB
    Public Shared Function LoadAllExhaustGas_CardFromDb(ByVal pE_ID As String, ByVal pVehicle_PlateNo As String, ByVal pVehicle_ID As String, ByVal pFrom_CDate As String, ByVal pTo_CDate As String, ByVal pFrom_EDate As String, ByVal pTo_EDate As String, ByVal iCount As Integer) As Objects.ExhaustGas_CardCollection
        Dim conn As SqlConnection = GetNewConnection()

        Dim TopClause As String = ""
        ' Starting with "1=1" lets each optional filter be appended with a leading AND, whatever
        ' earlier filters were added.
        Dim WhereClause As String = "WHERE 1=1"

        ' Any value other than -1 limits the row count; for example, 50 produces "SELECT  TOP 50
        ' ...", and -1 returns all matches.
        If iCount <> -1 Then TopClause = " TOP " & CStr(iCount) & " "
        If pE_ID <> "" Then WhereClause &= " AND T1.E_ID=@E_ID"
        If pVehicle_ID <> "" Then WhereClause &= " AND T1.E_Vehicle_ID=@E_Vehicle_ID"
        ' The plate filter is a prefix match; see the parameter value built below.
        If pVehicle_PlateNo <> "" Then WhereClause &= " AND T2.Vehicle_PlateNo LIKE @Vehicle_PlateNo"
        If pFrom_CDate <> "" Then
            Try
                ' Only the date part is compared. A value that cannot be parsed raises an error
                ' instead of leaving that bound out of the filter.
                WhereClause &= " AND T1.E_CheckDate>='" & Convert.ToDateTime(pFrom_CDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                ' The Finally block below is not reached yet, so the connection is released here
                ' before the parse error is rethrown unchanged.
                conn.Dispose()
                Throw
            End Try
        End If
        If pTo_CDate <> "" Then
            Try
                WhereClause &= " AND T1.E_CheckDate<='" & Convert.ToDateTime(pTo_CDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                conn.Dispose()
                Throw
            End Try
        End If
        If pFrom_EDate <> "" Then
            Try
                WhereClause &= " AND T1.E_ExpireDate>='" & Convert.ToDateTime(pFrom_EDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                conn.Dispose()
                Throw
            End Try
        End If
        If pTo_EDate <> "" Then
            Try
                WhereClause &= " AND T1.E_ExpireDate<='" & Convert.ToDateTime(pTo_EDate).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                conn.Dispose()
                Throw
            End Try
        End If

        Dim cmd As New SqlCommand("SELECT " & TopClause & " " & Objects.ExhaustGas_Card.Select_Statement & " " & WhereClause & " ORDER BY T1.E_ID", conn)
        ' Parameters are added under the same conditions that placed their placeholders in the
        ' WHERE clause, so every placeholder has a value.
        If pE_ID <> "" Then cmd.Parameters.AddWithValue("@E_ID", pE_ID)
        If pVehicle_ID <> "" Then cmd.Parameters.AddWithValue("@E_Vehicle_ID", pVehicle_ID)
        ' "*" acts as a user wildcard and a "%" is appended, so "AB*12" becomes "AB%12%".
        If pVehicle_PlateNo <> "" Then cmd.Parameters.AddWithValue("@Vehicle_PlateNo", pVehicle_PlateNo.Replace("*", "%") & "%")
        Dim reader As SqlDataReader = Nothing
        Try
        reader = cmd.ExecuteReader()
        Dim coll As New Objects.ExhaustGas_CardCollection()
        Dim aExhaustGas_Card As Objects.ExhaustGas_Card

        While reader.Read()
            aExhaustGas_Card = New Objects.ExhaustGas_Card()

            aExhaustGas_Card.E_ID = Convert.ToInt32(reader("E_ID"))
            If reader("E_Vehicle_ID") Is DBNull.Value Then
                aExhaustGas_Card.E_Vehicle_ID = Nothing
            Else
                aExhaustGas_Card.E_Vehicle_ID = Convert.ToInt32(reader("E_Vehicle_ID"))
            End If
            ' Concatenating with "" turns a DBNull into an empty string.
            aExhaustGas_Card.Vehicle_Descr = "" & reader("Vehicle_Descr")

            aExhaustGas_Card.Vehicle_PlateNo = "" & reader("Vehicle_PlateNo")
            If reader("E_CheckDate") Is DBNull.Value Then
                aExhaustGas_Card.E_CheckDate = Nothing
            Else
                aExhaustGas_Card.E_CheckDate = Convert.ToDateTime(reader("E_CheckDate"))
            End If
            If reader("E_ExpireDate") Is DBNull.Value Then
                aExhaustGas_Card.E_ExpireDate = Nothing
            Else
                aExhaustGas_Card.E_ExpireDate = Convert.ToDateTime(reader("E_ExpireDate"))
            End If
            aExhaustGas_Card.E_Comment = "" & reader("E_Comment")

            coll.Add(aExhaustGas_Card)
        End While

        Return coll
        Finally
            ' The reader is Nothing if ExecuteReader threw, and it is closed before the connection
            ' it uses.
            If reader IsNot Nothing Then reader.Close()
            cmd.Dispose()
            conn.Close()
            conn.Dispose()
        End Try
    End Function
#End Region

End Class
