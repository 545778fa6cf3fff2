' Loads three kinds of records from SQL Server into typed objects and collections, as one part of
' the shared Load_Data class. Each loader builds a SELECT from a column list held on the object
' type (sSQL or Select_Statement). It can add a TOP clause and a WHERE clause built from non-empty
' filter arguments, binds the parameters, then reads the SqlDataReader row by row and copies
' columns into properties. The Detail and Cat_KA loaders connect with Oik_ConString and return
' Nothing when the connection cannot be opened, while the ExhaustGas_Card loaders take their
' connection from GetNewConnection. Every method disposes its command and closes its connection in
' a Finally block, so no connection is held between calls.
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Load_Data

#Region "Pro_Timol_Detail"

    ''' <summary>
    ''' Loads detail rows with no filter. An iCount of -1 means no limit, and any other value
    ''' becomes a TOP clause. Returns Nothing when the connection fails to open and an empty
    ''' collection when the query finds no rows; query or conversion exceptions propagate after the
    ''' Finally block cleans up.
    ''' </summary>
    Public Shared Function LoadAllPro_Timol_DetailFromDb(ByVal iCount As Integer) As Pro_Timol_DetailCollection

        Dim Oik_Con As New SqlConnection(Oik_ConString)
        Dim Oik_Cmd As SqlCommand

        Dim tmpTopStrOik As String = ""

        ' An open failure is swallowed and shows up only as a Nothing result, so callers must
        ' check for Nothing before they enumerate the collection.
        Try
            Oik_Con.Open()
        Catch ex As Exception
            Return Nothing
        End Try
        If Not iCount = -1 Then
            ' For example, iCount = 25 gives " TOP 25 ", so the text starts "SELECT  TOP 25 "
            ' followed by the column list. There is no ORDER BY here, so which 25 rows come back
            ' is up to the server.
            tmpTopStrOik = " TOP " & iCount & " "
        End If
        Oik_Cmd = New SqlCommand("SELECT " & tmpTopStrOik & " " & Pro_Timol_Detail.sSQL, Oik_Con)
        Dim rdr As SqlDataReader
        Dim oTimol_Detail As Pro_Timol_Detail
        Dim oTimol_DetailColl As New Pro_Timol_DetailCollection
        Try
        ' If ExecuteReader or any row mapping throws, control skips rdr.Close and goes straight to
        ' the Finally block, which still disposes the command and closes the connection.
        rdr = Oik_Cmd.ExecuteReader()

        While rdr.Read


            oTimol_Detail = New Pro_Timol_Detail
            ' Reader column names come from the select-list fragments, with the comma and the "
            ' T1." alias prefix stripped, so a fragment such as " T1.TimolID," is looked up as
            ' "TimolID". The two ID columns are read without a DBNull check, so a null in either
            ' makes Convert throw and aborts the whole load.
            oTimol_Detail.TimolDetailID = Convert.ToInt32(rdr(Pro_Timol_Properties.Detail.TimolDetailID.Replace(",", "").Replace(" T1.", "")))
            oTimol_Detail.TimolID = Convert.ToInt32(rdr(Pro_Timol_Properties.Detail.TimolID.Replace(",", "").Replace(" T1.", "")))
            ' Each nullable column is tested for DBNull first, because Convert.ToInt32 and
            ' Convert.ToDecimal throw on DBNull. A null leaves the property as Nothing, which is
            ' the default value of its type.
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.OikEidosID.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.OikEidosID = Nothing
            Else
                oTimol_Detail.OikEidosID = Convert.ToInt32(rdr(Pro_Timol_Properties.Detail.OikEidosID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.Posotita.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.Posotita = Nothing
            Else
                oTimol_Detail.Posotita = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.Posotita.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.TimiMonados.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.TimiMonados = Nothing
            Else
                oTimol_Detail.TimiMonados = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.TimiMonados.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.EkptosiPerc.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.EkptosiPerc = Nothing
            Else
                oTimol_Detail.EkptosiPerc = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.EkptosiPerc.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.EkptosiPoso.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.EkptosiPoso = Nothing
            Else
                oTimol_Detail.EkptosiPoso = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.EkptosiPoso.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.KatharoPoso.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.KatharoPoso = Nothing
            Else
                oTimol_Detail.KatharoPoso = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.KatharoPoso.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.FPAPerc.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.FPAPerc = Nothing
            Else
                oTimol_Detail.FPAPerc = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.FPAPerc.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.FPAPoso.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.FPAPoso = Nothing
            Else
                oTimol_Detail.FPAPoso = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.FPAPoso.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.TimolDKatigID.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.TimolDKatigID = Nothing
            Else
                oTimol_Detail.TimolDKatigID = Convert.ToInt32(rdr(Pro_Timol_Properties.Detail.TimolDKatigID.Replace(",", "").Replace(" T1.", "")))
            End If
            ' Concatenating with "" turns a DBNull column into an empty string, so the text
            ' properties always receive a string.
            oTimol_Detail.TimolDetailPerigr = "" & rdr(Pro_Timol_Properties.Detail.TimolDetailPerigr.Replace(",", "").Replace(" T1.", ""))
            oTimol_Detail.MonadaMetris = "" & rdr(Pro_Timol_Properties.Detail.MonadaMetris.Replace(",", "").Replace(" T1.", ""))
            ' Fragments under Oikonomiki_D are cleaned by removing every space, not just the "
            ' T1." prefix. After the comma and spaces are gone, each one must still name a column
            ' in the result set.
            oTimol_Detail.OikEidosDescr = "" & rdr(Pro_Timol_Properties.Detail.Oikonomiki_D.OikEidosDescr.Replace(",", "").Replace(" ", ""))
            oTimol_Detail.OikEidosShort = "" & rdr(Pro_Timol_Properties.Detail.Oikonomiki_D.OikEidosShort.Replace(",", "").Replace(" ", ""))
            oTimol_Detail.OikKatParastatikoy = "" & rdr(Pro_Timol_Properties.Detail.Oikonomiki_D.OikKatParastatikoy.Replace(",", "").Replace(" ", ""))

            ' Objects are added in the order the reader returns the rows.
            oTimol_DetailColl.Add(oTimol_Detail)
        End While
        rdr.Close()
        Finally
        Oik_Cmd.Dispose()
        Oik_Con.Close()
        Oik_Con.Dispose()
        End Try
        Return oTimol_DetailColl

    End Function

    ''' <summary>
    ''' Filtered variant. Each non-empty string argument adds one AND condition and one matching
    ''' parameter, and an empty string means that field is not filtered. Passing all three empty
    ''' with iCount -1 returns every row, sorted by detail ID.
    ''' </summary>
    Public Shared Function LoadAllPro_Timol_DetailFromDb(ByVal pTimol_DetailID As String, ByVal pTimolID As String, ByVal pOikPromAFM As String, ByVal iCount As Integer) As Pro_Timol_DetailCollection

        Dim Oik_Con As New SqlConnection(Oik_ConString)
        Dim Oik_Cmd As SqlCommand

        Dim tmpTopStr As String = ""
        ' Starting from the always-true "1=1" lets each optional condition be appended the same
        ' way with " AND ", whichever ones end up present.
        Dim tmpWhereStr As String = "WHERE 1=1"

        Try
            Oik_Con.Open()
        Catch ex As Exception
            Return Nothing
        End Try
        If Not iCount = -1 Then
            tmpTopStr = " TOP " & iCount & " "
        End If
        If Not pTimol_DetailID = "" Then
            ' Only the comma is removed here, so the condition keeps the T1 alias and refers to
            ' the aliased column inside the query text.
            tmpWhereStr += " AND " & Pro_Timol_Properties.Detail.TimolDetailID.Replace(",", "") & "=@TimolDetailID"
        End If
        If Not pTimolID = "" Then
            tmpWhereStr += " AND " & Pro_Timol_Properties.Detail.TimolID.Replace(",", "") & "=@TimolID"
        End If
        If Not pOikPromAFM = "" Then
            ' The lines of the pre-invoices whose supplier has that tax number.
            tmpWhereStr += " AND T1.TimolID IN (SELECT H.TimolID FROM Pro_OikTimol AS H INNER JOIN OikProm AS P ON H.TimolPromithID = P.OikPromID WHERE P.OikPromAFM = @OikPromAFM)"
        End If

        ' The ORDER BY strips the " T1." prefix from the detail ID fragment. Sorting by detail ID
        ' makes a TOP limit return the lowest IDs first.
        Oik_Cmd = New SqlCommand("SELECT " & tmpTopStr & " " & Pro_Timol_Detail.sSQL & " " & tmpWhereStr & " order by " & Pro_Timol_Properties.Detail.TimolDetailID.Replace(" T1.", ""), Oik_Con)
        ' Each parameter is added under exactly the same test as its WHERE clause, so every
        ' placeholder in the text gets a value. If one test is changed without the other, the
        ' command fails or sends an unused parameter. AddWithValue sends the strings as text and
        ' leaves the conversion to the server.
        If Not pTimol_DetailID = "" Then
            Oik_Cmd.Parameters.AddWithValue("@TimolDetailID", pTimol_DetailID)
        End If
        If Not pTimolID = "" Then
            Oik_Cmd.Parameters.AddWithValue("@TimolID", pTimolID)
        End If
        If Not pOikPromAFM = "" Then
            Oik_Cmd.Parameters.AddWithValue("@OikPromAFM", pOikPromAFM)
        End If
        Dim rdr As SqlDataReader
        Dim oTimol_Detail As Pro_Timol_Detail
        Dim oTimol_DetailColl As New Pro_Timol_DetailCollection
        Try
        rdr = Oik_Cmd.ExecuteReader()

        While rdr.Read


            ' Row mapping matches the unfiltered loader line for line, so any change to columns or
            ' null handling has to be made in both places.
            oTimol_Detail = New Pro_Timol_Detail
            oTimol_Detail.TimolDetailID = Convert.ToInt32(rdr(Pro_Timol_Properties.Detail.TimolDetailID.Replace(",", "").Replace(" T1.", "")))
            oTimol_Detail.TimolID = Convert.ToInt32(rdr(Pro_Timol_Properties.Detail.TimolID.Replace(",", "").Replace(" T1.", "")))
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.OikEidosID.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.OikEidosID = Nothing
            Else
                oTimol_Detail.OikEidosID = Convert.ToInt32(rdr(Pro_Timol_Properties.Detail.OikEidosID.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.Posotita.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.Posotita = Nothing
            Else
                oTimol_Detail.Posotita = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.Posotita.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.TimiMonados.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.TimiMonados = Nothing
            Else
                oTimol_Detail.TimiMonados = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.TimiMonados.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.EkptosiPerc.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.EkptosiPerc = Nothing
            Else
                oTimol_Detail.EkptosiPerc = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.EkptosiPerc.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.EkptosiPoso.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.EkptosiPoso = Nothing
            Else
                oTimol_Detail.EkptosiPoso = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.EkptosiPoso.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.KatharoPoso.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.KatharoPoso = Nothing
            Else
                oTimol_Detail.KatharoPoso = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.KatharoPoso.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.FPAPerc.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.FPAPerc = Nothing
            Else
                oTimol_Detail.FPAPerc = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.FPAPerc.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.FPAPoso.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.FPAPoso = Nothing
            Else
                oTimol_Detail.FPAPoso = Convert.ToDecimal(rdr(Pro_Timol_Properties.Detail.FPAPoso.Replace(",", "").Replace(" T1.", "")))
            End If
            If DBNull.Value Is rdr(Pro_Timol_Properties.Detail.TimolDKatigID.Replace(",", "").Replace(" T1.", "")) Then
                oTimol_Detail.TimolDKatigID = Nothing
            Else
                oTimol_Detail.TimolDKatigID = Convert.ToInt32(rdr(Pro_Timol_Properties.Detail.TimolDKatigID.Replace(",", "").Replace(" T1.", "")))
            End If
            oTimol_Detail.TimolDetailPerigr = "" & rdr(Pro_Timol_Properties.Detail.TimolDetailPerigr.Replace(",", "").Replace(" T1.", ""))
            oTimol_Detail.MonadaMetris = "" & rdr(Pro_Timol_Properties.Detail.MonadaMetris.Replace(",", "").Replace(" T1.", ""))
            oTimol_Detail.OikEidosDescr = "" & rdr(Pro_Timol_Properties.Detail.Oikonomiki_D.OikEidosDescr.Replace(",", "").Replace(" ", ""))
            oTimol_Detail.OikEidosShort = "" & rdr(Pro_Timol_Properties.Detail.Oikonomiki_D.OikEidosShort.Replace(",", "").Replace(" ", ""))
            oTimol_Detail.OikKatParastatikoy = "" & rdr(Pro_Timol_Properties.Detail.Oikonomiki_D.OikKatParastatikoy.Replace(",", "").Replace(" ", ""))

            oTimol_DetailColl.Add(oTimol_Detail)
        End While
        rdr.Close()
        Finally
        Oik_Cmd.Dispose()
        Oik_Con.Close()
        Oik_Con.Dispose()
        End Try
        Return oTimol_DetailColl

    End Function

#End Region


#Region "Pro_Timol_Cat_KA"

    ''' <summary>
    ''' Loads one category row by ID. If no row matches, the result is a newly constructed
    ''' Pro_Timol_Cat_KA left at default values rather than Nothing; Nothing means only that the
    ''' connection failed to open.
    ''' </summary>
    Public Shared Function LoadPro_Timol_Cat_KAFromDb(ByVal P_ID As Long) As Pro_Timol_Cat_KA

        Dim Oik_Con As New SqlConnection(Oik_ConString)
        Dim Oik_Cmd As SqlCommand
        Try
            Oik_Con.Open()
        Catch ex As Exception
            Return Nothing
        End Try
        Dim oPro_Timol_Cat_KA As New Pro_Timol_Cat_KA
        ' Every Cat_KA query in this region also requires P_App_ID = 71, so rows with any other
        ' application ID never reach these loaders, even when looked up by ID.
        Oik_Cmd = New SqlCommand("SELECT " & Pro_Timol_Cat_KA.sSQL & " WHERE P_ID=@P_ID AND P_App_ID = 71", Oik_Con)
        ' The Long argument is bound as an explicitly typed Decimal parameter rather than through
        ' AddWithValue.
        Dim pparamP_ID As New SqlParameter("@P_ID", SqlDbType.Decimal)
        pparamP_ID.Value = P_ID
        Oik_Cmd.Parameters.Add(pparamP_ID)
        Dim rdr As SqlDataReader
        Try
        rdr = Oik_Cmd.ExecuteReader()
        ' Only the first row is read, and any further matching rows are ignored.
        If rdr.Read Then
            oPro_Timol_Cat_KA.P_ID = Convert.ToInt32(rdr("P_ID"))
            oPro_Timol_Cat_KA.P_App_ID = Convert.ToInt32(rdr("P_App_ID"))
            oPro_Timol_Cat_KA.P_Cat_Descr = "" & rdr("P_Cat_Descr")
            oPro_Timol_Cat_KA.P_KA = "" & rdr("P_KA")
        End If
        rdr.Close()
        Finally
        Oik_Cmd.Dispose()
        Oik_Con.Close()
        Oik_Con.Dispose()
        End Try
        Return oPro_Timol_Cat_KA

    End Function

    ''' <summary>
    ''' Unfiltered category list with the same iCount -1 convention. There is no ORDER BY, so rows
    ''' come back in whatever order the server returns them.
    ''' </summary>
    Public Shared Function LoadAllPro_Timol_Cat_KAFromDb(ByVal iCount As Integer) As Pro_Timol_Cat_KACollection

        Dim Oik_Con As New SqlConnection(Oik_ConString)
        Dim Oik_Cmd As SqlCommand

        Dim tmpTopStrOik As String = ""

        Try
            Oik_Con.Open()
        Catch ex As Exception
            Return Nothing
        End Try
        If Not iCount = -1 Then
            tmpTopStrOik = " TOP " & iCount & " "
        End If
        Oik_Cmd = New SqlCommand("SELECT " & tmpTopStrOik & " " & Pro_Timol_Cat_KA.sSQL & " Where P_App_ID = 71", Oik_Con)
        Dim rdr As SqlDataReader
        Dim oPro_Timol_Cat_KA As Pro_Timol_Cat_KA
        Dim oPro_Timol_Cat_KAColl As New Pro_Timol_Cat_KACollection
        Try
        rdr = Oik_Cmd.ExecuteReader()

        While rdr.Read


            oPro_Timol_Cat_KA = New Pro_Timol_Cat_KA
            oPro_Timol_Cat_KA.P_ID = Convert.ToInt32(rdr("P_ID"))
            oPro_Timol_Cat_KA.P_App_ID = Convert.ToInt32(rdr("P_App_ID"))
            oPro_Timol_Cat_KA.P_Cat_Descr = "" & rdr("P_Cat_Descr")
            oPro_Timol_Cat_KA.P_KA = "" & rdr("P_KA")

            oPro_Timol_Cat_KAColl.Add(oPro_Timol_Cat_KA)
        End While
        rdr.Close()
        Finally
        Oik_Cmd.Dispose()
        Oik_Con.Close()
        Oik_Con.Dispose()
        End Try
        Return oPro_Timol_Cat_KAColl

    End Function

    ''' <summary>
    ''' Filtered category list. The ID must match exactly, while the account code and description
    ''' are prefix matches. Empty arguments are skipped, as in the detail loader.
    ''' </summary>
    Public Shared Function LoadAllPro_Timol_Cat_KAFromDb(ByVal pP_ID As String, ByVal pTimol_KA As String, ByVal pTimol_Cat_Descr As String, ByVal iCount As Integer) As Pro_Timol_Cat_KACollection

        Dim Oik_Con As New SqlConnection(Oik_ConString)
        Dim Oik_Cmd As SqlCommand

        Dim tmpTopStr As String = ""
        Dim tmpWhereStr As String = "WHERE 1=1"

        Try
            Oik_Con.Open()
        Catch ex As Exception
            Return Nothing
        End Try
        If Not iCount = -1 Then
            tmpTopStr = " TOP " & iCount & " "
        End If
        If Not pP_ID = "" Then
            tmpWhereStr += " AND P_ID = @P_ID"
        End If
        If Not pTimol_KA = "" Then
            ' Appending '%' on the SQL side makes this a starts-with search: "60" matches "60" and
            ' "6012" but not "160". LIKE still interprets any wildcard characters inside the
            ' argument itself.
            tmpWhereStr += " AND P_KA LIKE @P_KA + '%'"
        End If
        If Not pTimol_Cat_Descr = "" Then
            tmpWhereStr += " AND P_Cat_Descr LIKE @P_Cat_Descr + '%'"
        End If

        ' Appended last and always, so the application filter applies even when no other argument
        ' is given.
        tmpWhereStr += " AND P_App_ID = 71"

        ' No ORDER BY is added, so with a TOP limit the set of rows returned is not fixed.
        Oik_Cmd = New SqlCommand("SELECT " & tmpTopStr & " " & Pro_Timol_Cat_KA.sSQL & " " & tmpWhereStr, Oik_Con)
        If Not pP_ID = "" Then
            Oik_Cmd.Parameters.AddWithValue("@P_ID", pP_ID)
        End If
        If Not pTimol_KA = "" Then
            Oik_Cmd.Parameters.AddWithValue("@P_KA", pTimol_KA)
        End If
        If Not pTimol_Cat_Descr = "" Then
            Oik_Cmd.Parameters.AddWithValue("@P_Cat_Descr", pTimol_Cat_Descr)
        End If
        Dim rdr As SqlDataReader
        Dim oPro_Timol_Cat_KA As Pro_Timol_Cat_KA
        Dim oPro_Timol_Cat_KAColl As New Pro_Timol_Cat_KACollection
        Try
        rdr = Oik_Cmd.ExecuteReader()

        While rdr.Read


            oPro_Timol_Cat_KA = New Pro_Timol_Cat_KA
            oPro_Timol_Cat_KA.P_ID = Convert.ToInt32(rdr("P_ID"))
            oPro_Timol_Cat_KA.P_App_ID = Convert.ToInt32(rdr("P_App_ID"))
            oPro_Timol_Cat_KA.P_Cat_Descr = "" & rdr("P_Cat_Descr")
            oPro_Timol_Cat_KA.P_KA = "" & rdr("P_KA")

            oPro_Timol_Cat_KAColl.Add(oPro_Timol_Cat_KA)
        End While
        rdr.Close()
        Finally
        Oik_Cmd.Dispose()
        Oik_Con.Close()
        Oik_Con.Dispose()
        End Try
        Return oPro_Timol_Cat_KAColl

    End Function

#End Region

#Region "ExhaustGas_Card"

    ''' <summary>
    ''' Loads one exhaust gas card by ID and returns a default, empty card when no row matches. The
    ''' connection comes from GetNewConnection and is used as returned, and this method does not
    ''' call Open itself.
    ''' </summary>
    Public Shared Function LoadExhaustGas_CardFromDb(ByVal E_ID As Long) As ExhaustGas_Card
        Dim Fleet_Con As SqlConnection = GetNewConnection()
        Dim Fleet_Cmd As SqlCommand

        Dim pExhaustGas_Card As New ExhaustGas_Card

        ' The filter names the T1 alias, but the reader below looks columns up by bare name (E_ID,
        ' Vehicle_Descr, Vehicle_PlateNo), so Select_Statement must expose them under those names.
        Fleet_Cmd = New SqlCommand("SELECT " & ExhaustGas_Card.Select_Statement & _
         " WHERE T1.E_ID=@E_ID", Fleet_Con)
        Dim pparamE_ID As New SqlParameter("@E_ID", SqlDbType.Decimal)
        pparamE_ID.Value = E_ID
        Fleet_Cmd.Parameters.Add(pparamE_ID)

        Dim rdr As SqlDataReader
        Try
        ' Errors from the query or from the conversions propagate to the caller; the Finally block
        ' still disposes the command and closes the connection.
        rdr = Fleet_Cmd.ExecuteReader()

        If rdr.Read Then
            pExhaustGas_Card.E_ID = Convert.ToInt32(rdr("E_ID"))
            ' Uses the same DBNull pattern as the detail loaders: a missing vehicle ID, check date
            ' or expiry date leaves the property as its type's default instead of making Convert
            ' throw.
            If DBNull.Value Is rdr("E_Vehicle_ID") Then
                pExhaustGas_Card.E_Vehicle_ID = Nothing
            Else
                pExhaustGas_Card.E_Vehicle_ID = Convert.ToInt32(rdr("E_Vehicle_ID"))
            End If
            ' Vehicle description and plate number are read from the same result row as the card
            ' fields. "" & turns a null into an empty string.
            pExhaustGas_Card.Vehicle_Descr = "" & rdr("Vehicle_Descr")
            pExhaustGas_Card.Vehicle_PlateNo = "" & rdr("Vehicle_PlateNo")
            If DBNull.Value Is rdr("E_CheckDate") Then
                pExhaustGas_Card.E_CheckDate = Nothing
            Else
                pExhaustGas_Card.E_CheckDate = Convert.ToDateTime(rdr("E_CheckDate"))
            End If
            If DBNull.Value Is rdr("E_ExpireDate") Then
                pExhaustGas_Card.E_ExpireDate = Nothing
            Else
                pExhaustGas_Card.E_ExpireDate = Convert.ToDateTime(rdr("E_ExpireDate"))
            End If
            pExhaustGas_Card.E_Comment = "" & rdr("E_Comment")

        End If
        rdr.Close()
        Finally
        Fleet_Cmd.Dispose()
        Fleet_Con.Close()
        Fleet_Con.Dispose()
        End Try
        Return pExhaustGas_Card
    End Function

    ''' <summary>
    ''' Lists exhaust gas cards ordered by E_ID, so a TOP limit of n returns the n lowest IDs, and
    ''' iCount -1 returns every card.
    ''' </summary>
    Public Shared Function LoadAllExhaustGas_CardFromDb(ByVal iCount As Integer) As ExhaustGas_CardCollection
        Dim fleet_Con As SqlConnection = GetNewConnection()
        Dim fleet_Cmd As SqlCommand
        Dim tmpTopStr As String = ""
        If Not iCount = -1 Then
            tmpTopStr = " TOP " & iCount & " "
        End If
        fleet_Cmd = New SqlCommand("SELECT " & tmpTopStr & " " & ExhaustGas_Card.Select_Statement & " ORDER BY T1.E_ID", fleet_Con)
        Dim rdr As SqlDataReader

        Dim pExhaustGas_Card As ExhaustGas_Card
        Dim pExhaustGas_CardColl As New ExhaustGas_CardCollection
        Try
        rdr = fleet_Cmd.ExecuteReader()

        ' Each row creates a new card object before any field is set, so no values carry over from
        ' the previous row.
        While rdr.Read
            pExhaustGas_Card = New ExhaustGas_Card
            pExhaustGas_Card.E_ID = Convert.ToInt32(rdr("E_ID"))
            If DBNull.Value Is rdr("E_Vehicle_ID") Then
                pExhaustGas_Card.E_Vehicle_ID = Nothing
            Else
                pExhaustGas_Card.E_Vehicle_ID = Convert.ToInt32(rdr("E_Vehicle_ID"))
            End If
            pExhaustGas_Card.Vehicle_Descr = "" & rdr("Vehicle_Descr")
            pExhaustGas_Card.Vehicle_PlateNo = "" & rdr("Vehicle_PlateNo")
            If DBNull.Value Is rdr("E_CheckDate") Then
                pExhaustGas_Card.E_CheckDate = Nothing
            Else
                pExhaustGas_Card.E_CheckDate = Convert.ToDateTime(rdr("E_CheckDate"))
            End If
            If DBNull.Value Is rdr("E_ExpireDate") Then
                pExhaustGas_Card.E_ExpireDate = Nothing
            Else
                pExhaustGas_Card.E_ExpireDate = Convert.ToDateTime(rdr("E_ExpireDate"))
            End If
            pExhaustGas_Card.E_Comment = "" & rdr("E_Comment")

            ' Cards are added in E_ID order, as set by the ORDER BY.
            pExhaustGas_CardColl.Add(pExhaustGas_Card)
        End While
        rdr.Close()
        Finally
        fleet_Cmd.Dispose()
        fleet_Con.Close()
        fleet_Con.Dispose()
        End Try
        Return pExhaustGas_CardColl
    End Function

#End Region


End Class
