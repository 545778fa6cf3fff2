' Loads Pro_Timol rows from SQL Server through the Oik_ConString connection and copies each row,
' column by column, onto a Pro_Timol object. LoadPro_TimolFromDb fetches one row by TimolID.
' LoadAllPro_TimolFromDb fetches every row, or only the first iCount rows, into a
' Pro_TimolCollection. Both methods build their query as SELECT followed by Pro_Timol.sSQL, and
' both read each column by a name derived from the same Pro_Timol_Properties.Header strings, so
' sSQL and those strings must name the same result columns. Each call opens its own connection and
' releases the reader, command and connection in a Finally block; if the connection cannot be
' opened, the method returns Nothing.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Fleet_Manage.Objects

Partial Public Class Load_Data

    ''' <summary>
    ''' The result is Nothing when the connection fails to open. It is a default Pro_Timol when no
    ''' row matches, and the populated entity otherwise. Errors raised while executing or converting
    ''' are not caught here; they reach the caller after cleanup.
    ''' </summary>
    Public Shared Function LoadPro_TimolFromDb(TimolID As Long) As Pro_Timol
        ' The connection is local to this call and is never shared with the other loader, so each
        ' call pays for its own open and close.
        Dim oConnection As SqlConnection = New SqlConnection(Oik_ConString)
        Try
            oConnection.Open()
        Catch oException As Exception
            ' Any failure to open, for example an unreachable server or a bad connection string,
            ' is swallowed, and the caller sees only Nothing.
            Return Nothing
        End Try
        ' The entity is created before the query runs, so a TimolID with no matching row still
        ' returns this default object rather than Nothing.
        Dim oEntity As New Pro_Timol
        Dim oDataReader As SqlDataReader = Nothing
        ' Only the key value travels as a parameter. The column name is concatenated from the
        ' header string as it stands, so that string must be valid directly inside the WHERE
        ' clause after whatever FROM clause sSQL supplies.
        Dim oCommand As SqlCommand = New SqlCommand("SELECT " & Pro_Timol.sSQL & " WHERE " & Pro_Timol_Properties.Header.TimolID & "=@TimolID", oConnection)
        ' The Long argument is sent as a Decimal parameter, so the key column is compared against
        ' a decimal value.
        Dim ParamTimolID As SqlParameter = New SqlParameter("@TimolID", SqlDbType.Decimal)
        ParamTimolID.Value = TimolID
        oCommand.Parameters.Add(ParamTimolID)
        Try
        ' Exceptions from here down are not caught; the Finally block still closes the reader and
        ' connection before the exception propagates.
        oDataReader = oCommand.ExecuteReader()
        ' Only the first row is consumed; if the key matched several rows, the others are ignored.
        If oDataReader.Read Then
            ' The reader's column name comes from removing every comma and every " T1." from the
            ' header string; for instance a string such as ", T1.X" becomes "X". TimolID has no
            ' DBNull check, so a null in that column makes Convert.ToInt32 throw.
            oEntity.TimolID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolID.Replace(",", "").Replace(" T1.", "")))
            ' Nullable integer columns follow one pattern: DBNull becomes Nothing, and any other
            ' value goes through Convert.ToInt32. That conversion throws outside the Int32 range
            ' and rounds fractions to even, so 2.5 becomes 2.
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.Xrisi.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.Xrisi = Nothing
            Else
                oEntity.Xrisi = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.Xrisi.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolYpirID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolYpirID = Nothing
            Else
                oEntity.TimolYpirID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolYpirID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolTypeID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolTypeID = Nothing
            Else
                oEntity.TimolTypeID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolTypeID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolTmimaID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolTmimaID = Nothing
            Else
                oEntity.TimolTmimaID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolTmimaID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolPromithID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolPromithID = Nothing
            Else
                oEntity.TimolPromithID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolPromithID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolKatigID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolKatigID = Nothing
            Else
                oEntity.TimolKatigID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolKatigID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.OmadKratisID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.OmadKratisID = Nothing
            Else
                oEntity.OmadKratisID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.OmadKratisID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.OikTimolAnathID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.OikTimolAnathID = Nothing
            Else
                oEntity.OikTimolAnathID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.OikTimolAnathID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.OikExodaID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.OikExodaID = Nothing
            Else
                oEntity.OikExodaID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.OikExodaID.Replace(",", "").Replace(" T1.", "")))
            End If
            ' Concatenating with "" turns DBNull into an empty string, so text fields never end up
            ' Nothing and a null reads the same as an empty value.
            oEntity.TimolApofasi = "" & oDataReader(Pro_Timol_Properties.Header.TimolApofasi.Replace(",", "").Replace(" T1.", ""))
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolDateEkdos.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolDateEkdos = Nothing
            Else
                ' Convert.ToDateTime passes a datetime column through unchanged; a text column
                ' would be parsed with the current culture.
                oEntity.TimolDateEkdos = Convert.ToDateTime(oDataReader(Pro_Timol_Properties.Header.TimolDateEkdos.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimoldateParal.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimoldateParal = Nothing
            Else
                oEntity.TimoldateParal = Convert.ToDateTime(oDataReader(Pro_Timol_Properties.Header.TimoldateParal.Replace(",", "").Replace(" T1.", "")))
            End If
            oEntity.TimolNum = "" & oDataReader(Pro_Timol_Properties.Header.TimolNum.Replace(",", "").Replace(" T1.", ""))
            oEntity.TimolPerigr = "" & oDataReader(Pro_Timol_Properties.Header.TimolPerigr.Replace(",", "").Replace(" T1.", ""))
            oEntity.TimolSeira = "" & oDataReader(Pro_Timol_Properties.Header.TimolSeira.Replace(",", "").Replace(" T1.", ""))
            oEntity.TimolSxolia = "" & oDataReader(Pro_Timol_Properties.Header.TimolSxolia.Replace(",", "").Replace(" T1.", ""))
            ' P_ID is read with the same header-derived name and null handling as the other keys.
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.P_ID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.P_ID = Nothing
            Else
                oEntity.P_ID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.P_ID.Replace(",", "").Replace(" T1.", "")))
            End If

            ' Extra_ID and Extra_Descr are looked up by literal names rather than through the
            ' header, so sSQL must return columns named exactly this.
            If DBNull.Value Is oDataReader("Extra_ID") Then
                oEntity.Extra_ID = Nothing
            Else
                oEntity.Extra_ID = Convert.ToInt32(oDataReader("Extra_ID"))
            End If
            oEntity.Extra_Descr = "" & oDataReader("Extra_Descr")

            ' The Oikonomiki names are cleaned differently: every comma and every space is
            ' removed, but no " T1." prefix is stripped. Whatever text remains must therefore
            ' match the result column name exactly, or the reader throws.
            oEntity.OikExoCode = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikExoCode.Replace(",", "").Replace(" ", ""))
            oEntity.OikExoSort = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikExoSort.Replace(",", "").Replace(" ", ""))
            oEntity.OmadKratisDescr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OmadKratisDescr.Replace(",", "").Replace(" ", ""))
            oEntity.OikKatParastatikoy = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikKatParastatikoy.Replace(",", "").Replace(" ", ""))
            oEntity.OikPromEponymia = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikPromEponymia.Replace(",", "").Replace(" ", ""))
            oEntity.OikTimolAnathDescr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikTimolAnathDescr.Replace(",", "").Replace(" ", ""))
            oEntity.OikTmimaDescr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikTmimaDescr.Replace(",", "").Replace(" ", ""))
            oEntity.OikTypeParastatikoyDescr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikTypeParastatikoyDescr.Replace(",", "").Replace(" ", ""))
            oEntity.OikYpirDescr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikYpirDescr.Replace(",", "").Replace(" ", ""))
            ' P_App_ID uses the same DBNull-to-Nothing rule as the integer keys above.
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.Oikonomiki.P_App_ID.Replace(",", "").Replace(" ", "")) Then
                oEntity.P_App_ID = Nothing
            Else
                oEntity.P_App_ID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.Oikonomiki.P_App_ID.Replace(",", "").Replace(" ", "")))
            End If
            oEntity.P_Cat_Descr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.P_Cat_Descr.Replace(",", "").Replace(" ", ""))
            oEntity.P_KA = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.P_KA.Replace(",", "").Replace(" ", ""))
        End If
        Finally
        ' The reader is Nothing when ExecuteReader threw before assignment, hence the check; it is
        ' closed before the connection it depends on.
        If oDataReader IsNot Nothing Then oDataReader.Close()
        oCommand.Dispose()
        ' Close and then Dispose leave the connection released even though no Using block is used.
        oConnection.Close()
        oConnection.Dispose()
        End Try
        ' Reached only when no exception escaped the read.
        Return oEntity
    End Function

    ''' <summary>
    ''' An iCount of -1 means no limit. Any other value is written into a TOP clause: 10 yields
    ''' "SELECT  TOP 10   " followed by sSQL, and 0 yields an empty collection. A different negative
    ''' number produces a negative TOP, which SQL Server rejects with an exception.
    ''' </summary>
    Public Shared Function LoadAllPro_TimolFromDb(ByVal iCount As Integer) As Pro_TimolCollection
        Dim oConnection As SqlConnection = New SqlConnection(Oik_ConString)
        Try
            ' As in the single-row loader, an open failure is reported only as Nothing, which the
            ' caller can tell apart from an empty collection.
            oConnection.Open()
        Catch oException As Exception
            Return Nothing
        End Try
        Dim oTopItem As String = ""
        If iCount <> -1 Then
            ' iCount is an Integer, so only digits and a minus sign can reach the SQL text through
            ' this concatenation.
            oTopItem &= " TOP " & iCount & " "
        End If
        ' No ORDER BY is added here, so with TOP the rows kept, and their order, depend entirely
        ' on sSQL.
        Dim oCommand As SqlCommand = New SqlCommand("SELECT " & oTopItem & " " & Pro_Timol.sSQL, oConnection)
        Dim oDataReader As SqlDataReader = Nothing
        ' This first instance is replaced on the first row and is never added to the collection.
        Dim oEntity As New Pro_Timol
        Dim oCollection As New Pro_TimolCollection
        Try
        oDataReader = oCommand.ExecuteReader()
        ' Entities are added in the order the reader returns rows.
        While oDataReader.Read
            ' A fresh object is required per row; reusing one instance would make every collection
            ' entry the same object holding the last row's values.
            oEntity = New Pro_Timol
            ' The mapping below repeats LoadPro_TimolFromDb column for column, so a column added
            ' to or renamed in sSQL must be handled in both methods.
            oEntity.TimolID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolID.Replace(",", "").Replace(" T1.", "")))
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.Xrisi.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.Xrisi = Nothing
            Else
                oEntity.Xrisi = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.Xrisi.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolYpirID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolYpirID = Nothing
            Else
                oEntity.TimolYpirID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolYpirID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolTypeID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolTypeID = Nothing
            Else
                oEntity.TimolTypeID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolTypeID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolTmimaID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolTmimaID = Nothing
            Else
                oEntity.TimolTmimaID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolTmimaID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolPromithID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolPromithID = Nothing
            Else
                oEntity.TimolPromithID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolPromithID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolKatigID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolKatigID = Nothing
            Else
                oEntity.TimolKatigID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.TimolKatigID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.OmadKratisID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.OmadKratisID = Nothing
            Else
                oEntity.OmadKratisID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.OmadKratisID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.OikTimolAnathID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.OikTimolAnathID = Nothing
            Else
                oEntity.OikTimolAnathID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.OikTimolAnathID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.OikExodaID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.OikExodaID = Nothing
            Else
                oEntity.OikExodaID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.OikExodaID.Replace(",", "").Replace(" T1.", "")))
            End If
            oEntity.TimolApofasi = "" & oDataReader(Pro_Timol_Properties.Header.TimolApofasi.Replace(",", "").Replace(" T1.", ""))
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimolDateEkdos.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimolDateEkdos = Nothing
            Else
                oEntity.TimolDateEkdos = Convert.ToDateTime(oDataReader(Pro_Timol_Properties.Header.TimolDateEkdos.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.TimoldateParal.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.TimoldateParal = Nothing
            Else
                oEntity.TimoldateParal = Convert.ToDateTime(oDataReader(Pro_Timol_Properties.Header.TimoldateParal.Replace(",", "").Replace(" T1.", "")))
            End If
            oEntity.TimolNum = "" & oDataReader(Pro_Timol_Properties.Header.TimolNum.Replace(",", "").Replace(" T1.", ""))
            oEntity.TimolPerigr = "" & oDataReader(Pro_Timol_Properties.Header.TimolPerigr.Replace(",", "").Replace(" T1.", ""))
            oEntity.TimolSeira = "" & oDataReader(Pro_Timol_Properties.Header.TimolSeira.Replace(",", "").Replace(" T1.", ""))
            oEntity.TimolSxolia = "" & oDataReader(Pro_Timol_Properties.Header.TimolSxolia.Replace(",", "").Replace(" T1.", ""))

            ' P_ID keeps the same nullable handling as in the single-row loader.
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.P_ID.Replace(",", "").Replace(" T1.", "")) Then
                oEntity.P_ID = Nothing
            Else
                oEntity.P_ID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.P_ID.Replace(",", "").Replace(" T1.", "")))
            End If

            ' Literal column names again; a missing Extra_ID column makes the indexer throw on the
            ' first row.
            If DBNull.Value Is oDataReader("Extra_ID") Then
                oEntity.Extra_ID = Nothing
            Else
                oEntity.Extra_ID = Convert.ToInt32(oDataReader("Extra_ID"))
            End If

            oEntity.Extra_Descr = "" & oDataReader("Extra_Descr")

            ' Spaces, not " T1.", are stripped for these names, matching the single-row loader.
            oEntity.OikExoCode = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikExoCode.Replace(",", "").Replace(" ", ""))
            oEntity.OikExoSort = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikExoSort.Replace(",", "").Replace(" ", ""))
            oEntity.OmadKratisDescr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OmadKratisDescr.Replace(",", "").Replace(" ", ""))
            oEntity.OikKatParastatikoy = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikKatParastatikoy.Replace(",", "").Replace(" ", ""))
            oEntity.OikPromEponymia = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikPromEponymia.Replace(",", "").Replace(" ", ""))
            oEntity.OikTimolAnathDescr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikTimolAnathDescr.Replace(",", "").Replace(" ", ""))
            oEntity.OikTmimaDescr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikTmimaDescr.Replace(",", "").Replace(" ", ""))
            oEntity.OikTypeParastatikoyDescr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikTypeParastatikoyDescr.Replace(",", "").Replace(" ", ""))
            oEntity.OikYpirDescr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.OikYpirDescr.Replace(",", "").Replace(" ", ""))
            ' Null P_App_ID becomes Nothing; non-null values are converted to Int32.
            If DBNull.Value Is oDataReader(Pro_Timol_Properties.Header.Oikonomiki.P_App_ID.Replace(",", "").Replace(" ", "")) Then
                oEntity.P_App_ID = Nothing
            Else
                oEntity.P_App_ID = Convert.ToInt32(oDataReader(Pro_Timol_Properties.Header.Oikonomiki.P_App_ID.Replace(",", "").Replace(" ", "")))
            End If
            oEntity.P_Cat_Descr = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.P_Cat_Descr.Replace(",", "").Replace(" ", ""))
            oEntity.P_KA = "" & oDataReader(Pro_Timol_Properties.Header.Oikonomiki.P_KA.Replace(",", "").Replace(" ", ""))

            ' The entity is added only after every column has been read, so a conversion failure
            ' leaves that row out and aborts the whole load.
            oCollection.Add(oEntity)
        End While

        Finally
        ' Cleanup runs whether the loop finished or threw, so rows already read are discarded
        ' along with the connection on error.
        If oDataReader IsNot Nothing Then oDataReader.Close()
        oCommand.Dispose()
        oConnection.Close()
        oConnection.Dispose()
        End Try

        ' The result is an empty collection when the query returns no rows; Nothing is reserved
        ' for a failed open.
        Return oCollection
    End Function

End Class
