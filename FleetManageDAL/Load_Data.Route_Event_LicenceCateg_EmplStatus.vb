' Loads routes, event types, driver licence categories, employment statuses and events from SQL
' Server into objects from Fleet_Manage.Objects. Each of the five entities has three shared
' loaders: one reads a single row by numeric ID, one reads every row with an optional TOP limit,
' and one adds optional filters to a WHERE clause. Each entity's SQL_Script supplies the text that
' follows SELECT, and the loaders append WHERE and ORDER BY text after it. Every loader takes a
' fresh connection from Globals.GetNewConnection and releases the reader, command and connection
' in a Finally block, so nothing stays open between calls.
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Partial Public Class Load_Data

    ' Route
    Public Shared Function LoadRouteFromDb(ByVal Route_ID As Long) As Route
        ' Nothing here calls Open, and ExecuteReader needs an open connection, so GetNewConnection
        ' must hand the connection back already opened.
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        ' The object is created before the query runs, so when no row matches, the caller still
        ' gets a Route rather than Nothing, with its fields left at a new Route's defaults.
        Dim objRoute As New Route()

        Dim mySelectRoute As SqlCommand
        Dim parameterRoute_ID As SqlParameter

        ' SQL_Script must end at its FROM part and carry no WHERE of its own, because the text
        ' becomes "SELECT <script> WHERE Route_ID=@Route_ID".
        mySelectRoute = New SqlCommand("SELECT " & Route.SQL_Script & " WHERE Route_ID=@Route_ID", myConnection)

        ' Add Parameters to SELECT and assign supplied value.
        parameterRoute_ID = New SqlParameter("@Route_ID", SqlDbType.Decimal)
        ' The Long argument goes out as a Decimal parameter, so the server compares it numerically
        ' with Route_ID.
        parameterRoute_ID.Value = Route_ID
        mySelectRoute.Parameters.Add(parameterRoute_ID)

        ' Execute the command and copy the value of the Row.
        Dim RouteReader As SqlDataReader = Nothing
        Try
            RouteReader = mySelectRoute.ExecuteReader()

            ' Only the first row is copied; if more than one row shares the ID, the others are
            ' ignored.
            If RouteReader.Read() Then
                ' Convert.ToInt32 throws on a NULL ID or on a value outside the Int32 range; the
                ' exception leaves the method after the Finally cleanup has run.
                objRoute.Route_ID = Convert.ToInt32(RouteReader("Route_ID"))
                ' Concatenating with "" turns a DBNull description into an empty string instead of
                ' throwing.
                objRoute.Route_Descr = "" & RouteReader("Route_Descr")
            End If
        Finally
            ' The Nothing check covers ExecuteReader failing before a reader was assigned, and the
            ' reader is closed before the connection it reads from.
            If RouteReader IsNot Nothing Then RouteReader.Close()
            mySelectRoute.Dispose()
            ' These run on every exit path, including a failed query, and the exception still
            ' reaches the caller.
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return objRoute
    End Function

    ' All Routes
    Public Shared Function LoadAllRouteFromDb(ByVal iCount As Integer) As RouteCollection
        ' If ExecuteReader throws, the Return is skipped, so callers receive either a filled
        ' collection or an exception, never Nothing.
        Dim col As RouteCollection
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim TopCount As String = ""
        ' An iCount of -1 means no limit, and any other value becomes a TOP clause. For example,
        ' 25 gives " TOP 25 " and 0 returns an empty collection, while a negative value other than
        ' -1 makes the server reject the text.
        If Not iCount = -1 Then
            TopCount = " TOP " & iCount & " "
        End If
        ' With iCount = 25 the text reads "SELECT  TOP 25   <script> ORDER BY Route_Descr", and
        ' the extra spaces do no harm. The ORDER BY also decides which rows TOP keeps: the first
        ' ones by description.
        Dim mySelectRoute As New SqlCommand("SELECT " & TopCount & " " & Route.SQL_Script & " ORDER BY Route_Descr", myConnection)

        ' Execute the command and copy the value of the Row.
        Dim RouteReader As SqlDataReader = Nothing
        Try
            RouteReader = mySelectRoute.ExecuteReader()
            ' The collection is created only after the query has run, and a new Route is built for
            ' each row, so no two entries share an object.
            col = New RouteCollection()
            Dim obj As Route
            While RouteReader.Read()
                obj = New Route()
                obj.Route_ID = Convert.ToInt32(RouteReader("Route_ID"))
                obj.Route_Descr = "" & RouteReader("Route_Descr")
                col.Add(obj)
            End While
        Finally
            If RouteReader IsNot Nothing Then RouteReader.Close()
            mySelectRoute.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return col
    End Function

    ' All Routes
    Public Shared Function LoadAllRouteFromDb(ByVal pRoute_ID As String, ByVal pRoute_Descr As String, ByVal iCount As Integer) As RouteCollection
        ' An empty string means "no filter" for both pRoute_ID and pRoute_Descr. With both empty
        ' and iCount = -1, this returns the same rows as the one-argument overload.
        Dim col As RouteCollection
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim TopCount As String = ""
        If Not iCount = -1 Then
            TopCount = " TOP " & iCount & " "
        End If
        ' Starting from the always-true 1=1 lets each optional filter be appended as " AND ..."
        ' without checking whether it is the first condition.
        Dim strWhere As String = "WHERE 1=1"
        ' In Visual Basic, a Nothing string compares equal to "", so passing Nothing skips the
        ' filter just as an empty string does.
        If Not pRoute_ID = "" Then
            strWhere &= " AND Route_ID=@Route_ID"
        End If
        If Not pRoute_Descr = "" Then
            strWhere &= " AND Route_Descr LIKE @Route_Descr"
        End If
        ' The command text and the parameter list are built under the same two conditions. A
        ' placeholder added to strWhere without its parameter would make the server report an
        ' undeclared variable, so keep both checks in step.
        Dim mySelectRoute As New SqlCommand("SELECT " & _
                                TopCount & " " & _
                                Route.SQL_Script & " " & _
                                strWhere & _
                                " ORDER BY Route_Descr", myConnection)
        If Not pRoute_ID = "" Then
            ' AddWithValue sends the ID as text, so the server converts it to the column's type
            ' before comparing; text it cannot convert makes the query fail.
            mySelectRoute.Parameters.AddWithValue("@Route_ID", pRoute_ID)
        End If
        If Not pRoute_Descr = "" Then
            ' A * typed by the user becomes SQL %, and the trailing % turns the match into a
            ' prefix match. For example, "North*Yard" becomes "North%Yard%", which matches
            ' descriptions that start with North and contain Yard later. A % or _ typed directly
            ' also acts as a LIKE wildcard.
            mySelectRoute.Parameters.AddWithValue("@Route_Descr", pRoute_Descr.Replace("*", "%") & "%")
        End If

        ' Execute the command and copy the value of the Row.
        Dim RouteReader As SqlDataReader = Nothing
        Try
            RouteReader = mySelectRoute.ExecuteReader()
            col = New RouteCollection()
            Dim obj As Route
            While RouteReader.Read()
                obj = New Route()
                ' Rows are mapped exactly as in the other two Route loaders, so a change to
                ' Route's columns has to be made in all three.
                obj.Route_ID = Convert.ToInt32(RouteReader("Route_ID"))
                obj.Route_Descr = "" & RouteReader("Route_Descr")
                col.Add(obj)
            End While
        Finally
            If RouteReader IsNot Nothing Then RouteReader.Close()
            mySelectRoute.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return col
    End Function

    ' Event_Type
    Public Shared Function LoadEvent_TypeFromDb(ByVal Event_Type_ID As Long) As Event_Type
        ' This follows the same single-row pattern keyed on Event_Type_ID: a missing row yields a
        ' new Event_Type with its defaults rather than Nothing.
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim objEvent_Type As New Event_Type()

        Dim mySelectEvent_Type As SqlCommand
        Dim parameterEvent_Type_ID As SqlParameter

        ' Event_Type.SQL_Script must end at its FROM part for the appended WHERE to be valid.
        mySelectEvent_Type = New SqlCommand("SELECT " & Event_Type.SQL_Script & " WHERE Event_Type_ID=@Event_Type_ID", myConnection)

        ' Add Parameters to SELECT and assign supplied value.
        parameterEvent_Type_ID = New SqlParameter("@Event_Type_ID", SqlDbType.Decimal)
        parameterEvent_Type_ID.Value = Event_Type_ID
        mySelectEvent_Type.Parameters.Add(parameterEvent_Type_ID)

        ' Execute the command and copy the value of the Row.
        Dim Event_TypeReader As SqlDataReader = Nothing
        Try
            Event_TypeReader = mySelectEvent_Type.ExecuteReader()

            ' Only the first matching row is read.
            If Event_TypeReader.Read() Then
                objEvent_Type.Event_Type_ID = Convert.ToInt32(Event_TypeReader("Event_Type_ID"))
                ' A NULL description becomes "" through the concatenation.
                objEvent_Type.Event_Type_Descr = "" & Event_TypeReader("Event_Type_Descr")
            End If
        Finally
            ' Cleanup runs whether or not the read succeeded.
            If Event_TypeReader IsNot Nothing Then Event_TypeReader.Close()
            mySelectEvent_Type.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return objEvent_Type
    End Function

    ' All Event_Types
    Public Shared Function LoadAllEvent_TypeFromDb(ByVal iCount As Integer) As Event_TypeCollection
        ' Returns all event types sorted by Event_Type_Descr, or only the first iCount of them in
        ' that order when iCount is not -1.
        Dim col As Event_TypeCollection
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim TopCount As String = ""
        If Not iCount = -1 Then
            TopCount = " TOP " & iCount & " "
        End If
        ' For example, iCount = 5 yields "SELECT  TOP 5   <script> ORDER BY Event_Type_Descr".
        Dim mySelectEvent_Type As New SqlCommand("SELECT " & TopCount & " " & Event_Type.SQL_Script & " ORDER BY Event_Type_Descr", myConnection)

        ' Execute the command and copy the value of the Row.
        Dim Event_TypeReader As SqlDataReader = Nothing
        Try
            Event_TypeReader = mySelectEvent_Type.ExecuteReader()
            col = New Event_TypeCollection()
            Dim obj As Event_Type
            While Event_TypeReader.Read()
                obj = New Event_Type()
                obj.Event_Type_ID = Convert.ToInt32(Event_TypeReader("Event_Type_ID"))
                obj.Event_Type_Descr = "" & Event_TypeReader("Event_Type_Descr")
                col.Add(obj)
            End While
        Finally
            If Event_TypeReader IsNot Nothing Then Event_TypeReader.Close()
            mySelectEvent_Type.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return col
    End Function

    ' All Event_Types
    Public Shared Function LoadAllEvent_TypeFromDb(ByVal pEvent_Type_ID As String, ByVal pEvent_Type_Descr As String, ByVal iCount As Integer) As Event_TypeCollection
        ' The filters combine with AND, so passing both an ID and a description pattern returns
        ' only rows that meet both.
        Dim col As Event_TypeCollection
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim TopCount As String = ""
        If Not iCount = -1 Then
            TopCount = " TOP " & iCount & " "
        End If
        Dim strWhere As String = "WHERE 1=1"
        If Not pEvent_Type_ID = "" Then
            strWhere &= " AND Event_Type_ID=@Event_Type_ID"
        End If
        If Not pEvent_Type_Descr = "" Then
            strWhere &= " AND Event_Type_Descr LIKE @Event_Type_Descr"
        End If
        Dim mySelectEvent_Type As New SqlCommand("SELECT " & _
                                TopCount & " " & _
                                Event_Type.SQL_Script & " " & _
                                strWhere & _
                                " ORDER BY Event_Type_Descr", myConnection)
        If Not pEvent_Type_ID = "" Then
            ' The ID is sent as text and converted by the server, so non-numeric input fails the
            ' query instead of matching nothing.
            mySelectEvent_Type.Parameters.AddWithValue("@Event_Type_ID", pEvent_Type_ID)
        End If
        If Not pEvent_Type_Descr = "" Then
            ' For example, "Serv*" becomes "Serv%%", which matches the same rows as "Serv%", and
            ' "Serv" alone becomes "Serv%".
            mySelectEvent_Type.Parameters.AddWithValue("@Event_Type_Descr", pEvent_Type_Descr.Replace("*", "%") & "%")
        End If

        ' Execute the command and copy the value of the Row.
        Dim Event_TypeReader As SqlDataReader = Nothing
        Try
            ' The collection is filled in ORDER BY order.
            Event_TypeReader = mySelectEvent_Type.ExecuteReader()
            col = New Event_TypeCollection()
            Dim obj As Event_Type
            While Event_TypeReader.Read()
                obj = New Event_Type()
                obj.Event_Type_ID = Convert.ToInt32(Event_TypeReader("Event_Type_ID"))
                obj.Event_Type_Descr = "" & Event_TypeReader("Event_Type_Descr")
                col.Add(obj)
            End While
        Finally
            If Event_TypeReader IsNot Nothing Then Event_TypeReader.Close()
            mySelectEvent_Type.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return col
    End Function

    ' F_Event
    Public Shared Function LoadEventFromDb(ByVal Event_ID As Long) As F_Event
        ' Unlike the other single-row loaders, this one reads nullable columns and the event
        ' type's description. F_Event.SQL_Script must therefore return Event_Type_Descr alongside
        ' the event columns and name the event table e.
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim objEvent As New F_Event()

        Dim mySelectEvent As SqlCommand
        Dim parameterEvent_ID As SqlParameter

        ' The "e." prefix only resolves if SQL_Script aliases the event table as e.
        mySelectEvent = New SqlCommand("SELECT " & F_Event.SQL_Script & " WHERE e.Event_ID=@Event_ID", myConnection)

        ' Add Parameters to SELECT and assign supplied value.
        parameterEvent_ID = New SqlParameter("@Event_ID", SqlDbType.Decimal)
        parameterEvent_ID.Value = Event_ID
        mySelectEvent.Parameters.Add(parameterEvent_ID)

        ' Execute the command and copy the value of the Row.
        Dim EventReader As SqlDataReader = Nothing
        Try
            EventReader = mySelectEvent.ExecuteReader()

            If EventReader.Read() Then
                objEvent.Event_ID = Convert.ToInt32(EventReader("Event_ID"))
                ' DBNull is tested first because Convert.ToInt32 throws on it. Assigning Nothing
                ' gives the property its type's default: 0 for a plain Integer, or no value for a
                ' nullable one.
                If DBNull.Value Is EventReader("Event_Type_ID") Then
                    objEvent.Event_Type_ID = Nothing
                Else
                    objEvent.Event_Type_ID = Convert.ToInt32(EventReader("Event_Type_ID"))
                End If
                ' Event_Type_Descr goes through the same "" concatenation, so an event without a
                ' type gets an empty description.
                objEvent.Event_Type_Descr = "" & EventReader("Event_Type_Descr")
                ' The date gets the same NULL guard; for a plain Date property, Nothing becomes
                ' the default Date value.
                If DBNull.Value Is EventReader("Event_Date") Then
                    objEvent.Event_Date = Nothing
                Else
                    objEvent.Event_Date = Convert.ToDateTime(EventReader("Event_Date"))
                End If
                ' Event_Time is converted on its own, independently of Event_Date, with the same
                ' NULL guard.
                If DBNull.Value Is EventReader("Event_Time") Then
                    objEvent.Event_Time = Nothing
                Else
                    objEvent.Event_Time = Convert.ToDateTime(EventReader("Event_Time"))
                End If
                ' NULL event text becomes an empty string.
                objEvent.Event_Text = "" & EventReader("Event_Text")
            End If
        Finally
            If EventReader IsNot Nothing Then EventReader.Close()
            mySelectEvent.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return objEvent
    End Function

    ' All Events
    Public Shared Function LoadAllEventFromDb(ByVal iCount As Integer) As F_EventCollection
        ' Events are ordered by e.Event_ID rather than by a description, so TOP keeps the lowest
        ' IDs; iCount = 10 returns the ten lowest Event_IDs.
        Dim col As F_EventCollection
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim TopCount As String = ""
        If Not iCount = -1 Then
            TopCount = " TOP " & iCount & " "
        End If
        Dim mySelectEvent As New SqlCommand("SELECT " & TopCount & " " & F_Event.SQL_Script & " ORDER BY e.Event_ID", myConnection)

        ' Execute the command and copy the value of the Row.
        Dim EventReader As SqlDataReader = Nothing
        Try
            EventReader = mySelectEvent.ExecuteReader()
            col = New F_EventCollection()
            Dim obj As F_Event
            While EventReader.Read()
                obj = New F_Event()
                obj.Event_ID = Convert.ToInt32(EventReader("Event_ID"))
                ' Each row repeats the NULL handling of the single-event loader; keep the mapping
                ' identical across all three event loaders when columns change.
                If DBNull.Value Is EventReader("Event_Type_ID") Then
                    obj.Event_Type_ID = Nothing
                Else
                    obj.Event_Type_ID = Convert.ToInt32(EventReader("Event_Type_ID"))
                End If
                obj.Event_Type_Descr = "" & EventReader("Event_Type_Descr")
                If DBNull.Value Is EventReader("Event_Date") Then
                    obj.Event_Date = Nothing
                Else
                    obj.Event_Date = Convert.ToDateTime(EventReader("Event_Date"))
                End If
                If DBNull.Value Is EventReader("Event_Time") Then
                    obj.Event_Time = Nothing
                Else
                    obj.Event_Time = Convert.ToDateTime(EventReader("Event_Time"))
                End If
                obj.Event_Text = "" & EventReader("Event_Text")
                col.Add(obj)
            End While
        Finally
            If EventReader IsNot Nothing Then EventReader.Close()
            mySelectEvent.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return col
    End Function

    ' All Events
    Public Shared Function LoadAllEventFromDb(ByVal pEvent_ID As String, ByVal pAction_ID As String, ByVal iCount As Integer) As F_EventCollection
        ' pAction_ID filters on e.Action_ID, a column this method never copies into F_Event. An
        ' empty string for either argument drops that filter, and both together narrow the rows
        ' with AND.
        Dim col As F_EventCollection
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim TopCount As String = ""
        If Not iCount = -1 Then
            TopCount = " TOP " & iCount & " "
        End If
        Dim strWhere As String = "WHERE 1=1"
        If Not pEvent_ID = "" Then
            strWhere &= " AND e.Event_ID=@Event_ID"
        End If
        If Not pAction_ID = "" Then
            strWhere &= " AND e.Action_ID=@Action_ID"
        End If
        Dim mySelectEvent As New SqlCommand("SELECT " & _
                                TopCount & " " & _
                                F_Event.SQL_Script & " " & _
                                strWhere & _
                                " ORDER BY e.Event_ID", myConnection)
        If Not pEvent_ID = "" Then
            ' The Event_ID text is converted by the server, so "12" matches event 12 while "x"
            ' makes the query fail.
            mySelectEvent.Parameters.AddWithValue("@Event_ID", pEvent_ID)
        End If
        If Not pAction_ID = "" Then
            ' Action_ID is also sent as text, with an exact match rather than LIKE, so no wildcard
            ' handling applies here.
            mySelectEvent.Parameters.AddWithValue("@Action_ID", pAction_ID)
        End If

        ' Execute the command and copy the value of the Row.
        Dim EventReader As SqlDataReader = Nothing
        Try
            EventReader = mySelectEvent.ExecuteReader()
            col = New F_EventCollection()
            Dim obj As F_Event
            ' Rows arrive in Event_ID order, and each becomes a new F_Event.
            While EventReader.Read()
                obj = New F_Event()
                obj.Event_ID = Convert.ToInt32(EventReader("Event_ID"))
                If DBNull.Value Is EventReader("Event_Type_ID") Then
                    obj.Event_Type_ID = Nothing
                Else
                    obj.Event_Type_ID = Convert.ToInt32(EventReader("Event_Type_ID"))
                End If
                obj.Event_Type_Descr = "" & EventReader("Event_Type_Descr")
                If DBNull.Value Is EventReader("Event_Date") Then
                    obj.Event_Date = Nothing
                Else
                    obj.Event_Date = Convert.ToDateTime(EventReader("Event_Date"))
                End If
                If DBNull.Value Is EventReader("Event_Time") Then
                    obj.Event_Time = Nothing
                Else
                    obj.Event_Time = Convert.ToDateTime(EventReader("Event_Time"))
                End If
                obj.Event_Text = "" & EventReader("Event_Text")
                col.Add(obj)
            End While
        Finally
            If EventReader IsNot Nothing Then EventReader.Close()
            mySelectEvent.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return col
    End Function

    ' Dr_LicenceCateg
    Public Shared Function LoadDr_LicenceCategFromDb(ByVal Dr_LCateg_ID As Long) As Dr_LicenceCateg
        ' This is the single-row loader for licence categories; an ID with no row yields a default
        ' Dr_LicenceCateg, not Nothing.
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim objDr_LicenceCateg As New Dr_LicenceCateg()

        Dim mySelectDr_LicenceCateg As SqlCommand
        Dim parameterDr_LCateg_ID As SqlParameter

        ' The appended WHERE requires Dr_LicenceCateg.SQL_Script to end at its FROM part.
        mySelectDr_LicenceCateg = New SqlCommand("SELECT " & Dr_LicenceCateg.SQL_Script & " WHERE Dr_LCateg_ID=@Dr_LCateg_ID", myConnection)

        ' Add Parameters to SELECT and assign supplied value.
        parameterDr_LCateg_ID = New SqlParameter("@Dr_LCateg_ID", SqlDbType.Decimal)
        parameterDr_LCateg_ID.Value = Dr_LCateg_ID
        mySelectDr_LicenceCateg.Parameters.Add(parameterDr_LCateg_ID)

        ' Execute the command and copy the value of the Row.
        Dim Dr_LicenceCategReader As SqlDataReader = Nothing
        Try
            Dr_LicenceCategReader = mySelectDr_LicenceCateg.ExecuteReader()

            If Dr_LicenceCategReader.Read() Then
                ' A NULL or out-of-range ID makes Convert.ToInt32 throw, and the exception
                ' propagates after cleanup.
                objDr_LicenceCateg.Dr_LCateg_ID = Convert.ToInt32(Dr_LicenceCategReader("Dr_LCateg_ID"))
                objDr_LicenceCateg.Dr_LCateg_Descr = "" & Dr_LicenceCategReader("Dr_LCateg_Descr")
            End If
        Finally
            If Dr_LicenceCategReader IsNot Nothing Then Dr_LicenceCategReader.Close()
            mySelectDr_LicenceCateg.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return objDr_LicenceCateg
    End Function

    ' All Dr_LicenceCategs
    Public Shared Function LoadAllDr_LicenceCategFromDb(ByVal iCount As Integer) As Dr_LicenceCategCollection
        ' Returns every category sorted by Dr_LCateg_Descr, or the first iCount of them when
        ' iCount is not -1.
        Dim col As Dr_LicenceCategCollection
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim TopCount As String = ""
        If Not iCount = -1 Then
            TopCount = " TOP " & iCount & " "
        End If
        ' TOP is applied after the ORDER BY, so a limit keeps the alphabetically first
        ' descriptions.
        Dim mySelectDr_LicenceCateg As New SqlCommand("SELECT " & TopCount & " " & Dr_LicenceCateg.SQL_Script & " ORDER BY Dr_LCateg_Descr", myConnection)

        ' Execute the command and copy the value of the Row.
        Dim Dr_LicenceCategReader As SqlDataReader = Nothing
        Try
            Dr_LicenceCategReader = mySelectDr_LicenceCateg.ExecuteReader()
            col = New Dr_LicenceCategCollection()
            Dim obj As Dr_LicenceCateg
            While Dr_LicenceCategReader.Read()
                obj = New Dr_LicenceCateg()
                obj.Dr_LCateg_ID = Convert.ToInt32(Dr_LicenceCategReader("Dr_LCateg_ID"))
                obj.Dr_LCateg_Descr = "" & Dr_LicenceCategReader("Dr_LCateg_Descr")
                col.Add(obj)
            End While
        Finally
            If Dr_LicenceCategReader IsNot Nothing Then Dr_LicenceCategReader.Close()
            mySelectDr_LicenceCateg.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return col
    End Function

    ' All Dr_LicenceCategs
    Public Shared Function LoadAllDr_LicenceCategFromDb(ByVal pDr_LCateg_ID As String, ByVal pDr_LCateg_Descr As String, ByVal iCount As Integer) As Dr_LicenceCategCollection
        Dim col As Dr_LicenceCategCollection
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim TopCount As String = ""
        If Not iCount = -1 Then
            TopCount = " TOP " & iCount & " "
        End If
        ' With both filters empty, only 1=1 remains, and every row passes.
        Dim strWhere As String = "WHERE 1=1"
        If Not pDr_LCateg_ID = "" Then
            strWhere &= " AND Dr_LCateg_ID=@Dr_LCateg_ID"
        End If
        If Not pDr_LCateg_Descr = "" Then
            strWhere &= " AND Dr_LCateg_Descr LIKE @Dr_LCateg_Descr"
        End If
        Dim mySelectDr_LicenceCateg As New SqlCommand("SELECT " & _
                                TopCount & " " & _
                                Dr_LicenceCateg.SQL_Script & " " & _
                                strWhere & _
                                " ORDER BY Dr_LCateg_Descr", myConnection)
        If Not pDr_LCateg_ID = "" Then
            mySelectDr_LicenceCateg.Parameters.AddWithValue("@Dr_LCateg_ID", pDr_LCateg_ID)
        End If
        If Not pDr_LCateg_Descr = "" Then
            ' For example, "C*E" becomes "C%E%", which matches descriptions that begin with C and
            ' contain E anywhere after it.
            mySelectDr_LicenceCateg.Parameters.AddWithValue("@Dr_LCateg_Descr", pDr_LCateg_Descr.Replace("*", "%") & "%")
        End If

        ' Execute the command and copy the value of the Row.
        Dim Dr_LicenceCategReader As SqlDataReader = Nothing
        Try
            Dr_LicenceCategReader = mySelectDr_LicenceCateg.ExecuteReader()
            col = New Dr_LicenceCategCollection()
            Dim obj As Dr_LicenceCateg
            While Dr_LicenceCategReader.Read()
                obj = New Dr_LicenceCateg()
                ' The mapping matches the other two category loaders.
                obj.Dr_LCateg_ID = Convert.ToInt32(Dr_LicenceCategReader("Dr_LCateg_ID"))
                obj.Dr_LCateg_Descr = "" & Dr_LicenceCategReader("Dr_LCateg_Descr")
                col.Add(obj)
            End While
        Finally
            If Dr_LicenceCategReader IsNot Nothing Then Dr_LicenceCategReader.Close()
            mySelectDr_LicenceCateg.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return col
    End Function

    ' Empl_Status
    Public Shared Function LoadEmpl_StatusFromDb(ByVal Empl_Status_ID As Long) As Empl_Status
        ' This is the single-row loader for employment statuses, and it follows the same pattern:
        ' one row at most, with defaults when none matches.
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim objEmpl_Status As New Empl_Status()

        Dim mySelectEmpl_Status As SqlCommand
        Dim parameterEmpl_Status_ID As SqlParameter

        ' Empl_Status.SQL_Script must end at its FROM part so that the WHERE clause can follow.
        mySelectEmpl_Status = New SqlCommand("SELECT " & Empl_Status.SQL_Script & " WHERE Empl_Status_ID=@Empl_Status_ID", myConnection)

        ' Add Parameters to SELECT and assign supplied value.
        parameterEmpl_Status_ID = New SqlParameter("@Empl_Status_ID", SqlDbType.Decimal)
        parameterEmpl_Status_ID.Value = Empl_Status_ID
        mySelectEmpl_Status.Parameters.Add(parameterEmpl_Status_ID)

        ' Execute the command and copy the value of the Row.
        Dim Empl_StatusReader As SqlDataReader = Nothing
        Try
            Empl_StatusReader = mySelectEmpl_Status.ExecuteReader()

            If Empl_StatusReader.Read() Then
                ' The ID must be non-NULL and within the Int32 range, or Convert.ToInt32 throws.
                objEmpl_Status.Empl_Status_ID = Convert.ToInt32(Empl_StatusReader("Empl_Status_ID"))
                objEmpl_Status.Empl_Status_Descr = "" & Empl_StatusReader("Empl_Status_Descr")
            End If
        Finally
            If Empl_StatusReader IsNot Nothing Then Empl_StatusReader.Close()
            mySelectEmpl_Status.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return objEmpl_Status
    End Function

    ' All Empl_Statuss
    Public Shared Function LoadAllEmpl_StatusFromDb(ByVal iCount As Integer) As Empl_StatusCollection
        ' Returns all statuses sorted by Empl_Status_Descr, capped with TOP unless iCount is -1.
        Dim col As Empl_StatusCollection
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim TopCount As String = ""
        If Not iCount = -1 Then
            TopCount = " TOP " & iCount & " "
        End If
        ' For example, iCount = -1 leaves TopCount empty, giving "SELECT    <script> ORDER BY
        ' Empl_Status_Descr".
        Dim mySelectEmpl_Status As New SqlCommand("SELECT " & TopCount & " " & Empl_Status.SQL_Script & " ORDER BY Empl_Status_Descr", myConnection)

        ' Execute the command and copy the value of the Row.
        Dim Empl_StatusReader As SqlDataReader = Nothing
        Try
            Empl_StatusReader = mySelectEmpl_Status.ExecuteReader()
            col = New Empl_StatusCollection()
            Dim obj As Empl_Status
            While Empl_StatusReader.Read()
                obj = New Empl_Status()
                obj.Empl_Status_ID = Convert.ToInt32(Empl_StatusReader("Empl_Status_ID"))
                obj.Empl_Status_Descr = "" & Empl_StatusReader("Empl_Status_Descr")
                col.Add(obj)
            End While
        Finally
            If Empl_StatusReader IsNot Nothing Then Empl_StatusReader.Close()
            mySelectEmpl_Status.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End Try
        Return col
    End Function

    ' All Empl_Statuss
    Public Shared Function LoadAllEmpl_StatusFromDb(ByVal pEmpl_Status_ID As String, ByVal pEmpl_Status_Descr As String, ByVal iCount As Integer) As Empl_StatusCollection
        Dim col As Empl_StatusCollection
        Dim myConnection As SqlConnection = Globals.GetNewConnection()
        Dim TopCount As String = ""
        If Not iCount = -1 Then
            TopCount = " TOP " & iCount & " "
        End If
        ' Each non-empty argument adds one AND condition, so two non-empty arguments produce
        ' "WHERE 1=1 AND Empl_Status_ID=@Empl_Status_ID AND Empl_Status_Descr LIKE
        ' @Empl_Status_Descr".
        Dim strWhere As String = "WHERE 1=1"
        If Not pEmpl_Status_ID = "" Then
            strWhere &= " AND Empl_Status_ID=@Empl_Status_ID"
        End If
        If Not pEmpl_Status_Descr = "" Then
            strWhere &= " AND Empl_Status_Descr LIKE @Empl_Status_Descr"
        End If
        Dim mySelectEmpl_Status As New SqlCommand("SELECT " & _
                                TopCount & " " & _
                                Empl_Status.SQL_Script & " " & _
                                strWhere & _
                                " ORDER BY Empl_Status_Descr", myConnection)
        If Not pEmpl_Status_ID = "" Then
            mySelectEmpl_Status.Parameters.AddWithValue("@Empl_Status_ID", pEmpl_Status_ID)
        End If
        If Not pEmpl_Status_Descr = "" Then
            ' For example, "Act*" becomes "Act%%", a prefix match on Act.
            mySelectEmpl_Status.Parameters.AddWithValue("@Empl_Status_Descr", pEmpl_Status_Descr.Replace("*", "%") & "%")
        End If

        ' Execute the command and copy the value of the Row.
        Dim Empl_StatusReader As SqlDataReader = Nothing
        Try
            Empl_StatusReader = mySelectEmpl_Status.ExecuteReader()
            col = New Empl_StatusCollection()
            Dim obj As Empl_Status
            While Empl_StatusReader.Read()
                obj = New Empl_Status()
                ' Descriptions that are NULL in the database become empty strings here.
                obj.Empl_Status_ID = Convert.ToInt32(Empl_StatusReader("Empl_Status_ID"))
                obj.Empl_Status_Descr = "" & Empl_StatusReader("Empl_Status_Descr")
                col.Add(obj)
            End While
        Finally
            If Empl_StatusReader IsNot Nothing Then Empl_StatusReader.Close()
            mySelectEmpl_Status.Dispose()
            myConnection.Close()
            ' The connection is disposed after the reader and command, on both normal and failing
            ' exits.
            myConnection.Dispose()
        End Try
        Return col
    End Function

End Class
