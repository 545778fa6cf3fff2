Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Load_Data
#Region "Fleet_Manage.Load_Data Partial Class"
    ''' <summary>
    ''' Builds a filtered header search where every empty filter argument is skipped, so passing all
    ''' empty strings returns every row sSQL yields. In VB a Nothing string compares equal to "", so
    ''' Nothing skips a filter too. Returns Nothing when the connection fails and an empty
    ''' collection when no row matches.
    ''' </summary>
    Public Shared Function LoadAllPro_TimolFromDb(ByVal pTimol_ID As String, ByVal pXrisi As String, ByVal pFrom_Paral As String, ByVal pTo_Paral As String, ByVal pFrom_Ekdosi As String, ByVal pTo_Ekdosi As String, ByVal pSeira As String, ByVal pTimol_Num As String, ByVal pKat_KA As String, ByVal pPromID As String, ByVal iCount As Integer) As Pro_TimolCollection
        ' The Using block disposes the connection on every exit path, including exceptions thrown
        ' later by a date conversion or the reader.
        Using Oik_Connection As New SqlConnection(Oik_ConString)
        Try
            Oik_Connection.Open()
        Catch ex As Exception
            Return Nothing
        End Try

        ' iCount = -1 means no row limit; any other value is inlined as TOP n, so iCount = 50
        ' gives "SELECT  TOP 50  ..." and iCount = 0 returns no rows.
        Dim [sTop] As String = ""
        ' Starting with the always-true "1=1" lets each filter below append " AND ..." without
        ' tracking whether it is the first condition.
        Dim sWHERE As String = "WHERE 1=1"
        Dim sParams As New List(Of SqlParameter)
        If iCount <> -1 Then
            [sTop] = " TOP " & iCount & " "
        End If

        ' The ID, supplier, year, series, number and P_ID filters are bound as string
        ' SqlParameters, so SQL Server converts them to the column type; a value that does not
        ' convert fails when the command runs.
        If pTimol_ID <> "" Then
            ' Only commas are removed here, so any table alias in the constant stays and the
            ' column is qualified inside the joined sSQL query. For a constant such as ",
            ' T1.TimolID" the clause becomes " AND  T1.TimolID=@pTimol_ID".
            sWHERE &= " AND " & Pro_Timol_Properties.Header.TimolID.Replace(",", "") & "=@pTimol_ID"
            sParams.Add(New SqlParameter("@pTimol_ID", pTimol_ID))
        End If
        If pPromID <> "" Then
            sWHERE &= " AND " & Pro_Timol_Properties.Header.TimolPromithID.Replace(",", "") & "=@pPromID"
            sParams.Add(New SqlParameter("@pPromID", pPromID))
        End If
        If pXrisi <> "" Then
            sWHERE &= " AND " & Pro_Timol_Properties.Header.Xrisi.Replace(",", "") & "=@pXrisi"
            sParams.Add(New SqlParameter("@pXrisi", pXrisi))
        End If
        If pFrom_Paral <> "" Then
            Try
                ' The whole append sits inside the Try, so a value Convert.ToDateTime cannot parse
                ' under the current culture leaves sWHERE unchanged and the error is passed on to
                ' the caller. The date is inlined as a yyyy-MM-dd literal with no time part,
                ' so the bound is midnight of that day.
                sWHERE &= " AND " & Pro_Timol_Properties.Header.TimoldateParal.Replace(",", "") & ">='" & Convert.ToDateTime(pFrom_Paral).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                Throw
            End Try
        End If
        ' Upper bound on the same column as pFrom_Paral, with the same inline date literal, so
        ' together they form an inclusive range on TimoldateParal.
        If pTo_Paral <> "" Then
            Try
                sWHERE &= " AND " & Pro_Timol_Properties.Header.TimoldateParal.Replace(",", "") & "<='" & Convert.ToDateTime(pTo_Paral).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                Throw
            End Try
        End If
        ' The issue-date range pair works like the TimoldateParal pair above, but on
        ' TimolDateEkdos; either bound may be given alone.
        If pFrom_Ekdosi <> "" Then
            Try
                sWHERE &= " AND " & Pro_Timol_Properties.Header.TimolDateEkdos.Replace(",", "") & ">='" & Convert.ToDateTime(pFrom_Ekdosi).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                Throw
            End Try
        End If
        If pTo_Ekdosi <> "" Then
            Try
                sWHERE &= " AND " & Pro_Timol_Properties.Header.TimolDateEkdos.Replace(",", "") & "<='" & Convert.ToDateTime(pTo_Ekdosi).ToString("yyyy-MM-dd") & "'"
            Catch ex As Exception
                Throw
            End Try
        End If
        If pSeira <> "" Then
            sWHERE &= " AND " & Pro_Timol_Properties.Header.TimolSeira.Replace(",", "") & "=@pSeira"
            sParams.Add(New SqlParameter("@pSeira", pSeira))
        End If
        If pTimol_Num <> "" Then
            sWHERE &= " AND " & Pro_Timol_Properties.Header.TimolNum.Replace(",", "") & "=@pTimol_Num"
            sParams.Add(New SqlParameter("@pTimol_Num", pTimol_Num))
        End If
        ' pKat_KA is compared against the P_ID column, not a column named after the argument.
        If pKat_KA <> "" Then
            sWHERE &= "  AND " & Pro_Timol_Properties.Header.P_ID.Replace(",", "") & "=@pKat_KA"
            sParams.Add(New SqlParameter("@pKat_KA", pKat_KA))
        End If

        ' Pro_Timol.sSQL must supply the select list and FROM clause, ending where a WHERE can
        ' follow. It must also output every column read below, including the literal Extra_ID and
        ' Extra_Descr.
        Dim Oik_Command As New SqlCommand("SELECT " & [sTop] & " " & Pro_Timol.sSQL & " " & sWHERE, Oik_Connection)
        ' Only the filters that were set added parameters, so the parameter list always matches
        ' the @names present in sWHERE.
        Oik_Command.Parameters.AddRange(sParams.ToArray())
        Dim Oik_Reader As SqlDataReader = Oik_Command.ExecuteReader()

        Dim Oik_Pro_TimolCollection As New Pro_TimolCollection()
        Dim Oik_Pro_Timol As Pro_Timol
        ' Each row becomes a new Pro_Timol added to the collection in the order the query returns
        ' them; no ORDER BY is added here.
        While (Oik_Reader.Read())
            Oik_Pro_Timol = New Pro_Timol()

            With Oik_Pro_Timol
                ' TimolID is read without a DBNull check, so the query is expected to return it
                ' for every row. Reader keys drop the " T1." prefix, so a constant such as ",
                ' T1.TimolID" becomes the column name "TimolID".
                .TimolID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.TimolID.Replace(",", "").Replace(" T1.", "")))
                ' Nullable numeric columns are tested for DBNull first because Convert.ToInt32
                ' throws on DBNull.
                If Oik_Reader(Pro_Timol_Properties.Header.Xrisi.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    ' Assigning Nothing stores the property type's default, for example 0 for a
                    ' plain Integer or null for a nullable one.
                    .Xrisi = Nothing
                Else
                    .Xrisi = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.Xrisi.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Header.TimolYpirID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .TimolYpirID = Nothing
                Else
                    .TimolYpirID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.TimolYpirID.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Header.TimolTypeID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .TimolTypeID = Nothing
                Else
                    .TimolTypeID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.TimolTypeID.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Header.TimolTmimaID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .TimolTmimaID = Nothing
                Else
                    .TimolTmimaID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.TimolTmimaID.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Header.TimolPromithID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .TimolPromithID = Nothing
                Else
                    .TimolPromithID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.TimolPromithID.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Header.TimolKatigID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .TimolKatigID = Nothing
                Else
                    .TimolKatigID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.TimolKatigID.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Header.OmadKratisID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .OmadKratisID = Nothing
                Else
                    .OmadKratisID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.OmadKratisID.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Header.OikTimolAnathID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .OikTimolAnathID = Nothing
                Else
                    .OikTimolAnathID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.OikTimolAnathID.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Header.OikExodaID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .OikExodaID = Nothing
                Else
                    .OikExodaID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.OikExodaID.Replace(",", "").Replace(" T1.", "")))
                End If
                ' Concatenating with "" turns a DBNull text column into an empty string, so string
                ' properties are never left Nothing by this mapping.
                .TimolApofasi = "" & Oik_Reader(Pro_Timol_Properties.Header.TimolApofasi.Replace(",", "").Replace(" T1.", ""))
                If Oik_Reader(Pro_Timol_Properties.Header.TimolDateEkdos.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .TimolDateEkdos = Nothing
                Else
                    .TimolDateEkdos = Convert.ToDateTime(Oik_Reader(Pro_Timol_Properties.Header.TimolDateEkdos.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Header.TimoldateParal.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .TimoldateParal = Nothing
                Else
                    .TimoldateParal = Convert.ToDateTime(Oik_Reader(Pro_Timol_Properties.Header.TimoldateParal.Replace(",", "").Replace(" T1.", "")))
                End If
                .TimolNum = "" & Oik_Reader(Pro_Timol_Properties.Header.TimolNum.Replace(",", "").Replace(" T1.", ""))
                .TimolPerigr = "" & Oik_Reader(Pro_Timol_Properties.Header.TimolPerigr.Replace(",", "").Replace(" T1.", ""))
                .TimolSeira = "" & Oik_Reader(Pro_Timol_Properties.Header.TimolSeira.Replace(",", "").Replace(" T1.", ""))
                .TimolSxolia = "" & Oik_Reader(Pro_Timol_Properties.Header.TimolSxolia.Replace(",", "").Replace(" T1.", ""))
                If Oik_Reader(Pro_Timol_Properties.Header.P_ID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .P_ID = Nothing
                Else
                    .P_ID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.P_ID.Replace(",", "").Replace(" T1.", "")))
                End If
                ' Extra_ID and Extra_Descr are looked up by literal name rather than through
                ' Pro_Timol_Properties, so sSQL must expose columns or aliases with exactly these
                ' names.
                If Oik_Reader("Extra_ID") Is DBNull.Value Then
                    .Extra_ID = Nothing
                Else
                    .Extra_ID = Convert.ToInt32(Oik_Reader("Extra_ID"))
                End If
                .Extra_Descr = "" & Oik_Reader("Extra_Descr")

                ' Oikonomiki constants have every space removed instead of " T1.", so their reader
                ' key is the bare column or alias name with no table prefix.
                .OikExoCode = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.OikExoCode.Replace(",", "").Replace(" ", ""))
                .OikExoSort = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.OikExoSort.Replace(",", "").Replace(" ", ""))
                .OmadKratisDescr = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.OmadKratisDescr.Replace(",", "").Replace(" ", ""))
                .OikKatParastatikoy = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.OikKatParastatikoy.Replace(",", "").Replace(" ", ""))
                .OikPromEponymia = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.OikPromEponymia.Replace(",", "").Replace(" ", ""))
                .OikTimolAnathDescr = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.OikTimolAnathDescr.Replace(",", "").Replace(" ", ""))
                .OikTmimaDescr = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.OikTmimaDescr.Replace(",", "").Replace(" ", ""))
                .OikTypeParastatikoyDescr = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.OikTypeParastatikoyDescr.Replace(",", "").Replace(" ", ""))
                .OikYpirDescr = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.OikYpirDescr.Replace(",", "").Replace(" ", ""))
                ' P_App_ID is the only Oikonomiki value read as a number, and it gets the same
                ' DBNull check as the header IDs.
                If Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.P_App_ID.Replace(",", "").Replace(" ", "")) Is DBNull.Value Then
                    .P_App_ID = Nothing
                Else
                    .P_App_ID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.P_App_ID.Replace(",", "").Replace(" ", "")))
                End If
                .P_Cat_Descr = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.P_Cat_Descr.Replace(",", "").Replace(" ", ""))
                .P_KA = "" & Oik_Reader(Pro_Timol_Properties.Header.Oikonomiki.P_KA.Replace(",", "").Replace(" ", ""))


            End With
            Oik_Pro_TimolCollection.Add(Oik_Pro_Timol)
        End While
        ' Reader, command and connection are closed explicitly only on the normal path; on an
        ' exception the Using block still disposes the connection.
        Oik_Reader.Close()
        Oik_Command.Dispose()
        Oik_Connection.Close()
        Oik_Connection.Dispose()

        ' Returned from inside the Using block, so the connection is disposed again on exit; a
        ' second Dispose on SqlConnection has no effect.
        Return Oik_Pro_TimolCollection
        End Using
    End Function

    ''' <summary>
    ''' Loads one invoice line by its ID. Returns Nothing if the connection cannot be opened, or a
    ''' new, unfilled Pro_Timol_Detail if no row matches, so callers can tell a failed connection
    ''' apart from a missing line.
    ''' </summary>
    Public Shared Function LoadPro_Timol_DetailFromDb(ByVal Timol_DetailID As Int64) As Pro_Timol_Detail
        Using Oik_Connection As New SqlConnection(Oik_ConString)
        ' A failed Open is swallowed and reported only as a Nothing result; the exception details
        ' are discarded.
        Try
            Oik_Connection.Open()
        Catch ex As Exception
            Return Nothing
        End Try


        Dim Oik_Pro_Timol_Detail As New Pro_Timol_Detail
        ' Unlike the header search, the TimolDetailID constant is placed in the WHERE clause
        ' without stripping commas or the alias prefix.
        Dim Oik_Command As New SqlCommand("SELECT " & Pro_Timol_Detail.sSQL & " WHERE " & Pro_Timol_Properties.Detail.TimolDetailID & "=@Timol_DetailID", Oik_Connection)

        ' The Int64 ID is bound as a Decimal parameter, so its full 64-bit range reaches the query
        ' unchanged.
        Dim Oik_Parameter_Timol_DetailID As New SqlParameter("@Timol_DetailID", SqlDbType.Decimal)
        Oik_Parameter_Timol_DetailID.Value = Timol_DetailID
        Oik_Command.Parameters.Add(Oik_Parameter_Timol_DetailID)

        Dim Oik_Reader As SqlDataReader = Oik_Command.ExecuteReader()

        ' Only the first row is read. The object is filled only when a row exists; otherwise its
        ' properties keep their defaults.
        If (Oik_Reader.Read()) Then
            With Oik_Pro_Timol_Detail
                ' Both IDs pass through Convert.ToInt32, so a stored value above Int32.MaxValue
                ' (2,147,483,647) throws OverflowException even though the argument is Int64.
                .TimolDetailID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Detail.TimolDetailID.Replace(",", "").Replace(" T1.", "")))
                .TimolID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Detail.TimolID.Replace(",", "").Replace(" T1.", "")))
                If Oik_Reader(Pro_Timol_Properties.Detail.OikEidosID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .OikEidosID = Nothing
                Else
                    .OikEidosID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Detail.OikEidosID.Replace(",", "").Replace(" T1.", "")))
                End If
                ' Quantity, prices, discounts and tax amounts are read with Convert.ToDecimal, and
                ' each gets its own DBNull check, so a missing amount leaves that property at
                ' Nothing.
                If Oik_Reader(Pro_Timol_Properties.Detail.Posotita.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .Posotita = Nothing
                Else
                    .Posotita = Convert.ToDecimal(Oik_Reader(Pro_Timol_Properties.Detail.Posotita.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Detail.TimiMonados.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .TimiMonados = Nothing
                Else
                    .TimiMonados = Convert.ToDecimal(Oik_Reader(Pro_Timol_Properties.Detail.TimiMonados.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Detail.EkptosiPerc.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .EkptosiPerc = Nothing
                Else
                    .EkptosiPerc = Convert.ToDecimal(Oik_Reader(Pro_Timol_Properties.Detail.EkptosiPerc.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Detail.EkptosiPoso.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .EkptosiPoso = Nothing
                Else
                    .EkptosiPoso = Convert.ToDecimal(Oik_Reader(Pro_Timol_Properties.Detail.EkptosiPoso.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Detail.KatharoPoso.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .KatharoPoso = Nothing
                Else
                    .KatharoPoso = Convert.ToDecimal(Oik_Reader(Pro_Timol_Properties.Detail.KatharoPoso.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Detail.FPAPerc.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .FPAPerc = Nothing
                Else
                    .FPAPerc = Convert.ToDecimal(Oik_Reader(Pro_Timol_Properties.Detail.FPAPerc.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Detail.FPAPoso.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .FPAPoso = Nothing
                Else
                    .FPAPoso = Convert.ToDecimal(Oik_Reader(Pro_Timol_Properties.Detail.FPAPoso.Replace(",", "").Replace(" T1.", "")))
                End If
                If Oik_Reader(Pro_Timol_Properties.Detail.TimolDKatigID.Replace(",", "").Replace(" T1.", "")) Is DBNull.Value Then
                    .TimolDKatigID = Nothing
                Else
                    .TimolDKatigID = Convert.ToInt32(Oik_Reader(Pro_Timol_Properties.Detail.TimolDKatigID.Replace(",", "").Replace(" T1.", "")))
                End If
                .TimolDetailPerigr = "" & Oik_Reader(Pro_Timol_Properties.Detail.TimolDetailPerigr.Replace(",", "").Replace(" T1.", ""))
                .MonadaMetris = "" & Oik_Reader(Pro_Timol_Properties.Detail.MonadaMetris.Replace(",", "").Replace(" T1.", ""))

                ' These descriptive values use the Oikonomiki_D constants with spaces stripped,
                ' and, like the text fields above, a DBNull becomes an empty string.
                .OikEidosDescr = "" & Oik_Reader(Pro_Timol_Properties.Detail.Oikonomiki_D.OikEidosDescr.Replace(",", "").Replace(" ", ""))
                .OikEidosShort = "" & Oik_Reader(Pro_Timol_Properties.Detail.Oikonomiki_D.OikEidosShort.Replace(",", "").Replace(" ", ""))
                .OikKatParastatikoy = "" & Oik_Reader(Pro_Timol_Properties.Detail.Oikonomiki_D.OikKatParastatikoy.Replace(",", "").Replace(" ", ""))
            End With
        End If
        ' Cleanup runs whether or not a row was found, before the possibly empty object is
        ' returned.
        Oik_Reader.Close()
        Oik_Command.Dispose()
        Oik_Connection.Close()
        Oik_Connection.Dispose()

        ' The returned object is never Nothing once the connection has opened, so callers must
        ' detect a missing line from its property values, for example TimolDetailID still being
        ' its default.
        Return Oik_Pro_Timol_Detail
        End Using
    End Function
#End Region
End Class
