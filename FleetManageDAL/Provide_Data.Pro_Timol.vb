' Inserts, updates and deletes rows of Pro_OikTimol, and inserts and updates rows of
' Pro_OikTimolDetail. Each call builds its own connection from Globals.Oik_ConString and closes it
' before returning, so no state is shared between calls. Every method maps the properties of one
' object onto named SqlClient parameters. A nullable property left as Nothing is sent as DBNull,
' while text properties are joined to "" so that a Nothing string is stored as an empty string.
' The two insert functions hand the still-open connection to Globals.LastIdentity after the insert
' and return its result. A header and its detail rows, which carry a TimolID column, are written
' by separate calls, each on its own connection.
Imports Fleet_Manage.Objects

Partial Public Class Provide_Data

#Region "Timolologio"

#Region "Timolologio"

    ''' <summary>
    ''' Builds a parameterised INSERT from the fields of e and returns the value that
    ''' Globals.LastIdentity gives for the connection just used. A connection that fails to open
    ''' makes it return 0 instead of throwing, unlike the update and delete methods, so callers must
    ''' treat 0 as a failed insert. A failure of the insert itself, or of LastIdentity, is thrown to
    ''' the caller after the connection is closed. TimolID is not in the column list, so the INSERT
    ''' leaves that column to the database.
    ''' </summary>
    Public Shared Function AddSqlPro_Timol(ByVal e As Fleet_Manage.Objects.Pro_Timol) As Long
        Dim thisConnection As New SqlClient.SqlConnection(Globals.Oik_ConString)
        Dim thisCommand As New SqlClient.SqlCommand
        Dim myParameter As SqlClient.SqlParameter
        Dim bRetValue As Long = -1
        Try
            thisConnection.Open()
        Catch ex As Exception
            ' 0 is all the caller learns about a connection failure; the open error itself is
            ' discarded here.
            Return 0
        End Try
        thisCommand.Connection = thisConnection
        ' Parameters are matched to these placeholders by name, so the order of the Add calls
        ' below need not follow this column list. For example, Extra_Descr is added before
        ' Extra_ID although the list names them the other way round. A new column needs both a
        ' column/placeholder pair here and a parameter with the same name.
        thisCommand.CommandText = "INSERT INTO Pro_OikTimol (Xrisi, TimolNum, TimolSeira, TimolDateEkdos, TimoldateParal, TimolTmimaID, TimolYpirID, TimolTypeID, TimolPromithID, TimolKatigID, TimolPerigr, OikExodaID, OmadKratisID, TimolSxolia, OikTimolAnathID, TimolApofasi, P_ID, Extra_ID, Extra_Descr) VALUES (@Xrisi, @TimolNum, @TimolSeira, @TimolDateEkdos, @TimoldateParal, @TimolTmimaID, @TimolYpirID, @TimolTypeID, @TimolPromithID, @TimolKatigID, @TimolPerigr, @OikExodaID, @OmadKratisID, @TimolSxolia, @OikTimolAnathID, @TimolApofasi, @P_ID, @Extra_ID, @Extra_Descr)"
        ' Each nullable value follows the same pattern: Nothing becomes DBNull.Value so that the
        ' column receives SQL NULL. A parameter whose Value is Nothing counts as not supplied, and
        ' SqlClient rejects the command.
        myParameter = New SqlClient.SqlParameter("@Xrisi", SqlDbType.Decimal)
        If e.Xrisi Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.Xrisi
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolNum", SqlDbType.VarChar)
        ' Joining to "" turns a Nothing TimolNum into an empty string, so text columns receive ''
        ' rather than NULL. For example, an object with TimolNum unset is stored with an empty
        ' TimolNum.
        myParameter.Value = "" & e.TimolNum
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolSeira", SqlDbType.VarChar)
        myParameter.Value = "" & e.TimolSeira
        thisCommand.Parameters.Add(myParameter)
        ' Both dates are sent as DateTime parameters, and a Nothing date is stored as NULL rather
        ' than as any default date.
        myParameter = New SqlClient.SqlParameter("@TimolDateEkdos", SqlDbType.DateTime)
        If e.TimolDateEkdos Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolDateEkdos
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimoldateParal", SqlDbType.DateTime)
        If e.TimoldateParal Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimoldateParal
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolTmimaID", SqlDbType.Decimal)
        If e.TimolTmimaID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolTmimaID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolYpirID", SqlDbType.Decimal)
        If e.TimolYpirID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolYpirID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolTypeID", SqlDbType.Decimal)
        If e.TimolTypeID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolTypeID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolPromithID", SqlDbType.Decimal)
        If e.TimolPromithID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolPromithID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolKatigID", SqlDbType.Decimal)
        If e.TimolKatigID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolKatigID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolPerigr", SqlDbType.VarChar)
        myParameter.Value = "" & e.TimolPerigr
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@OikExodaID", SqlDbType.Decimal)
        If e.OikExodaID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.OikExodaID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@OmadKratisID", SqlDbType.Decimal)
        If e.OmadKratisID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.OmadKratisID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolSxolia", SqlDbType.VarChar)
        myParameter.Value = "" & e.TimolSxolia
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@OikTimolAnathID", SqlDbType.Decimal)
        If e.OikTimolAnathID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.OikTimolAnathID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolApofasi", SqlDbType.VarChar)
        myParameter.Value = "" & e.TimolApofasi
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@P_ID", SqlDbType.Decimal)
        If e.P_ID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.P_ID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@Extra_Descr", SqlDbType.VarChar)
        myParameter.Value = "" & e.Extra_Descr
        thisCommand.Parameters.Add(myParameter)
        ' Extra_ID is the one parameter typed Int rather than Decimal, so its value must convert
        ' to a 32-bit integer when the command runs.
        myParameter = New SqlClient.SqlParameter("@Extra_ID", SqlDbType.Int)
        If e.Extra_ID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.Extra_ID
        End If
        thisCommand.Parameters.Add(myParameter)

        Try
            ' The insert runs first, and LastIdentity is then called on the same open connection,
            ' before Finally closes it, so it is asked only after the new row has been written.
            thisCommand.ExecuteNonQuery()
            bRetValue = Globals.LastIdentity(thisConnection)
        Catch ex As Exception

            ' Finally still closes and disposes the connection before the exception reaches the
            ' caller, so a failed insert leaves no open connection behind.
            Throw ex
        Finally
            thisConnection.Close()
            thisConnection.Dispose()
        End Try
        Return bRetValue
    End Function


    ''' <summary>
    ''' Overwrites every listed column of the Pro_OikTimol row whose TimolID equals e.TimolID with
    ''' the values held in e. Because all columns are set, a property left as Nothing clears that
    ''' column to NULL, or to an empty string for text columns. Callers must therefore pass a fully
    ''' loaded object, not just the changed fields. The affected row count is ignored, so an
    ''' e.TimolID that matches no row changes nothing and raises no error.
    ''' </summary>
    Public Shared Sub UpdateSqlPro_Timol(ByVal e As Fleet_Manage.Objects.Pro_Timol)
        Dim thisConnection As New SqlClient.SqlConnection(Globals.Oik_ConString)
        Dim thisCommand As New SqlClient.SqlCommand
        Dim myParameter As SqlClient.SqlParameter
        ' If the connection cannot be opened, the error is passed on to the caller, so a failed
        ' update is never reported as done.
        Try
            thisConnection.Open()
        Catch ex As Exception
            Throw
        End Try
        thisCommand.Connection = thisConnection
        ' TimolID appears only in the WHERE clause, so this statement never changes a row's key.
        thisCommand.CommandText = "UPDATE Pro_OikTimol SET Xrisi=@Xrisi, TimolNum=@TimolNum, TimolSeira=@TimolSeira, TimolDateEkdos=@TimolDateEkdos, TimoldateParal=@TimoldateParal, TimolTmimaID=@TimolTmimaID, TimolYpirID=@TimolYpirID, TimolTypeID=@TimolTypeID, TimolPromithID=@TimolPromithID, TimolKatigID=@TimolKatigID, TimolPerigr=@TimolPerigr, OikExodaID=@OikExodaID, OmadKratisID=@OmadKratisID, TimolSxolia=@TimolSxolia, OikTimolAnathID=@OikTimolAnathID, TimolApofasi=@TimolApofasi, P_ID=@P_ID, Extra_ID=@Extra_ID, Extra_Descr=@Extra_Descr WHERE TimolID=@TimolID"
        myParameter = New SqlClient.SqlParameter("@Xrisi", SqlDbType.Decimal)
        If e.Xrisi Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.Xrisi
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolNum", SqlDbType.VarChar)
        myParameter.Value = "" & e.TimolNum
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolSeira", SqlDbType.VarChar)
        myParameter.Value = "" & e.TimolSeira
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolDateEkdos", SqlDbType.DateTime)
        If e.TimolDateEkdos Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolDateEkdos
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimoldateParal", SqlDbType.DateTime)
        If e.TimoldateParal Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimoldateParal
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolTmimaID", SqlDbType.Decimal)
        If e.TimolTmimaID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolTmimaID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolYpirID", SqlDbType.Decimal)
        If e.TimolYpirID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolYpirID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolTypeID", SqlDbType.Decimal)
        If e.TimolTypeID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolTypeID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolPromithID", SqlDbType.Decimal)
        If e.TimolPromithID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolPromithID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolKatigID", SqlDbType.Decimal)
        If e.TimolKatigID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolKatigID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolPerigr", SqlDbType.VarChar)
        myParameter.Value = "" & e.TimolPerigr
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@OikExodaID", SqlDbType.Decimal)
        If e.OikExodaID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.OikExodaID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@OmadKratisID", SqlDbType.Decimal)
        If e.OmadKratisID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.OmadKratisID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolSxolia", SqlDbType.VarChar)
        myParameter.Value = "" & e.TimolSxolia
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@OikTimolAnathID", SqlDbType.Decimal)
        If e.OikTimolAnathID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.OikTimolAnathID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolApofasi", SqlDbType.VarChar)
        myParameter.Value = "" & e.TimolApofasi
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@P_ID", SqlDbType.Decimal)
        If e.P_ID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.P_ID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@Extra_Descr", SqlDbType.VarChar)
        myParameter.Value = "" & e.Extra_Descr
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@Extra_ID", SqlDbType.Int)
        If e.Extra_ID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.Extra_ID
        End If
        thisCommand.Parameters.Add(myParameter)
        ' Added last, with no Nothing check, because it only selects the row. Name binding makes
        ' its position after the SET parameters irrelevant.
        myParameter = New SqlClient.SqlParameter("@TimolID", SqlDbType.Decimal)
        myParameter.Value = e.TimolID
        thisCommand.Parameters.Add(myParameter)
        Try
            thisCommand.ExecuteNonQuery()
        Catch ex As Exception

            ' The connection is closed and disposed in Finally on both paths, before any error
            ' reaches the caller.
            Throw ex
        Finally
            thisConnection.Close()
            thisConnection.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the invoice header with the given TimolID. A connection that fails to open raises
    ''' its error to the caller. A missing row is not an error, because the row count is ignored.
    ''' </summary>
    Public Shared Sub DeleteSqlPro_Timol(ByVal TimolID As Long)
        Dim thisConnection As New SqlClient.SqlConnection(Globals.Oik_ConString)
        Dim thisCommand As New SqlClient.SqlCommand
        Dim myParameter As SqlClient.SqlParameter
        Try
            thisConnection.Open()
        Catch ex As Exception
            Throw
        End Try
        thisCommand.Connection = thisConnection
        ' This statement removes only the header row. It touches no Pro_OikTimolDetail rows that
        ' carry the same TimolID.
        thisCommand.CommandText = "DELETE FROM Pro_OikTimol WHERE TimolID=@TimolID"
        myParameter = New SqlClient.SqlParameter("@TimolID", SqlDbType.Decimal)
        ' TimolID arrives as a Long and is sent as a Decimal parameter, the same type the insert
        ' and update use for this column.
        myParameter.Value = TimolID
        thisCommand.Parameters.Add(myParameter)
        Try
            thisCommand.ExecuteNonQuery()
        Catch ex As Exception

            ' Finally releases the connection before the error reaches the caller.
            Throw ex
        Finally
            thisConnection.Close()
            thisConnection.Dispose()
        End Try
    End Sub

#End Region

#Region "Timolologio Detail"

    ''' <summary>
    ''' Inserts one row into Pro_OikTimolDetail from e and returns the Globals.LastIdentity result,
    ''' with the same return rules as AddSqlPro_Timol: 0 when the connection does not open, and an
    ''' exception when the insert fails. TimolID ties the row to a Pro_OikTimol row. It may be
    ''' Nothing and is then stored as NULL, so a detail row can be written with no header.
    ''' TimolDetailID is not in the column list.
    ''' </summary>
    Public Shared Function AddSqlPro_Timol_Detail(ByVal e As Fleet_Manage.Objects.Pro_Timol_Detail) As Long
        Dim thisConnection As New SqlClient.SqlConnection(Globals.Oik_ConString)
        Dim thisCommand As New SqlClient.SqlCommand
        Dim myParameter As SqlClient.SqlParameter
        Dim bRetValue As Long = -1
        Try
            thisConnection.Open()
        Catch ex As Exception
            Return 0
        End Try
        thisCommand.Connection = thisConnection
        ' Amounts are stored exactly as held in e, and nothing here derives KatharoPoso,
        ' EkptosiPoso or FPAPoso from Posotita, TimiMonados and the percentages. For example,
        ' Posotita 2 and TimiMonados 5 are saved beside whatever KatharoPoso the object carries,
        ' and keeping these values consistent is left to the caller.
        thisCommand.CommandText = "INSERT INTO Pro_OikTimolDetail (TimolID, OikEidosID, TimolDetailPerigr, MonadaMetris, Posotita, TimiMonados, EkptosiPerc, EkptosiPoso, KatharoPoso, FPAPoso, TimolDKatigID, FPAPerc) VALUES (@TimolID, @OikEidosID, @TimolDetailPerigr, @MonadaMetris, @Posotita, @TimiMonados, @EkptosiPerc, @EkptosiPoso, @KatharoPoso, @FPAPoso, @TimolDKatigID, @FPAPerc)"
        myParameter = New SqlClient.SqlParameter("@TimolID", SqlDbType.Decimal)
        If e.TimolID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@OikEidosID", SqlDbType.Decimal)
        If e.OikEidosID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.OikEidosID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolDetailPerigr", SqlDbType.VarChar)
        ' TimolDetailPerigr and MonadaMetris are the only text fields of a detail row. Both are
        ' joined to "", so a Nothing value is stored as an empty string.
        myParameter.Value = "" & e.TimolDetailPerigr
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@MonadaMetris", SqlDbType.VarChar)
        myParameter.Value = "" & e.MonadaMetris
        thisCommand.Parameters.Add(myParameter)
        ' Quantities, prices, discounts and tax values are all Decimal parameters with no
        ' precision or scale set, and each is NULL when its property is Nothing.
        myParameter = New SqlClient.SqlParameter("@Posotita", SqlDbType.Decimal)
        If e.Posotita Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.Posotita
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimiMonados", SqlDbType.Decimal)
        If e.TimiMonados Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimiMonados
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@EkptosiPerc", SqlDbType.Decimal)
        If e.EkptosiPerc Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.EkptosiPerc
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@EkptosiPoso", SqlDbType.Decimal)
        If e.EkptosiPoso Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.EkptosiPoso
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@KatharoPoso", SqlDbType.Decimal)
        If e.KatharoPoso Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.KatharoPoso
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@FPAPoso", SqlDbType.Decimal)
        If e.FPAPoso Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.FPAPoso
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolDKatigID", SqlDbType.Decimal)
        If e.TimolDKatigID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolDKatigID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@FPAPerc", SqlDbType.Decimal)
        If e.FPAPerc Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.FPAPerc
        End If
        thisCommand.Parameters.Add(myParameter)

        Try
            thisCommand.ExecuteNonQuery()
            ' As in the header insert, LastIdentity receives the connection while it is still
            ' open, directly after this row is written.
            bRetValue = Globals.LastIdentity(thisConnection)
        Catch ex As Exception

            Throw ex
        Finally
            thisConnection.Close()
            thisConnection.Dispose()
        End Try
        Return bRetValue
    End Function


    ''' <summary>
    ''' Rewrites every column of the Pro_OikTimolDetail row whose TimolDetailID equals
    ''' e.TimolDetailID. TimolID is among the updated columns, so saving a detail object with a
    ''' different TimolID moves the line under another header, and a Nothing TimolID sets that
    ''' column to NULL. As with the header update, Nothing values clear columns, an open failure is
    ''' rethrown, and a missing row is ignored without error.
    ''' </summary>
    Public Shared Sub UpdateSqlPro_Timol_Detail(ByVal e As Fleet_Manage.Objects.Pro_Timol_Detail)
        Dim thisConnection As New SqlClient.SqlConnection(Globals.Oik_ConString)
        Dim thisCommand As New SqlClient.SqlCommand
        Dim myParameter As SqlClient.SqlParameter
        ' Unlike the insert functions, which return 0, this method rethrows a failed open; a Sub
        ' has no result that could carry the failure.
        Try
            thisConnection.Open()
        Catch ex As Exception
            Throw
        End Try
        thisCommand.Connection = thisConnection
        ' The WHERE key is TimolDetailID, while TimolID is just one more column being set.
        thisCommand.CommandText = "UPDATE Pro_OikTimolDetail SET TimolID=@TimolID, OikEidosID=@OikEidosID, TimolDetailPerigr=@TimolDetailPerigr, MonadaMetris=@MonadaMetris, Posotita=@Posotita, TimiMonados=@TimiMonados, EkptosiPerc=@EkptosiPerc, EkptosiPoso=@EkptosiPoso, KatharoPoso=@KatharoPoso, FPAPoso=@FPAPoso, TimolDKatigID=@TimolDKatigID, FPAPerc=@FPAPerc WHERE TimolDetailID=@TimolDetailID"
        myParameter = New SqlClient.SqlParameter("@TimolID", SqlDbType.Decimal)
        If e.TimolID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@OikEidosID", SqlDbType.Decimal)
        If e.OikEidosID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.OikEidosID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolDetailPerigr", SqlDbType.VarChar)
        myParameter.Value = "" & e.TimolDetailPerigr
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@MonadaMetris", SqlDbType.VarChar)
        myParameter.Value = "" & e.MonadaMetris
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@Posotita", SqlDbType.Decimal)
        If e.Posotita Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.Posotita
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimiMonados", SqlDbType.Decimal)
        If e.TimiMonados Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimiMonados
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@EkptosiPerc", SqlDbType.Decimal)
        If e.EkptosiPerc Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.EkptosiPerc
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@EkptosiPoso", SqlDbType.Decimal)
        If e.EkptosiPoso Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.EkptosiPoso
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@KatharoPoso", SqlDbType.Decimal)
        If e.KatharoPoso Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.KatharoPoso
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@FPAPoso", SqlDbType.Decimal)
        If e.FPAPoso Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.FPAPoso
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@TimolDKatigID", SqlDbType.Decimal)
        If e.TimolDKatigID Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.TimolDKatigID
        End If
        thisCommand.Parameters.Add(myParameter)
        myParameter = New SqlClient.SqlParameter("@FPAPerc", SqlDbType.Decimal)
        If e.FPAPerc Is Nothing Then
            myParameter.Value = DBNull.Value
        Else
            myParameter.Value = e.FPAPerc
        End If
        thisCommand.Parameters.Add(myParameter)
        ' TimolDetailID is the only key in the WHERE clause, and it is sent without a Nothing
        ' check.
        myParameter = New SqlClient.SqlParameter("@TimolDetailID", SqlDbType.Decimal)
        myParameter.Value = e.TimolDetailID
        thisCommand.Parameters.Add(myParameter)
        Try
            thisCommand.ExecuteNonQuery()
        Catch ex As Exception

            ' Finally closes and disposes the connection before the error propagates, as in the
            ' other methods.
            Throw ex
        Finally
            thisConnection.Close()
            thisConnection.Dispose()
        End Try
    End Sub
#End Region

#End Region

End Class
