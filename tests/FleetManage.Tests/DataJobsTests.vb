Imports System.Collections
Imports System.Data.SqlClient
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

''' <summary>
''' Each entity's round trip as its forms make it: Provide_Data.AddSqlX, UpdateSqlX, the search
''' form's Load_Data.LoadAllXFromDb with its filters, then DeleteSqlX.
''' </summary>
Public Class DataJobsTests
    Inherits DbTest

    ''' <summary>
    ''' Passes the fixture on to the DbTest base class.
    ''' </summary>
    Public Sub New(ByVal fx As DbFixture)
        MyBase.New(fx)
    End Sub

    ''' <summary>A vehicle as frm_EditVehicles saves it, with a plate no other test uses.</summary>
    Friend Shared Function NewVehicle(Optional ByVal plate As String = Nothing) As Long
        Dim v As New Vehicle
        v.Vehicle_Descr = "Απορριμματοφόρο"
        ' A plate passed in is used as given; otherwise a unique one is made. This lets callers
        ' that later search by plate supply their own.
        v.Vehicle_PlateNo = If(plate, Uniq("ΚΗΙ-"))
        v.Vehicle_IsActive = True
        ' Only the description, plate and active flag are set. The result is the new vehicle's id
        ' from AddSqlVehicle.
        Return Provide_Data.AddSqlVehicle(v)
    End Function

    ''' <summary>
    ''' A driver with the given licence expiry. Last name and licence number come from Uniq so
    ''' drivers from different tests do not clash. The new driver's id is returned.
    ''' </summary>
    Friend Shared Function NewDriver(ByVal expires As Date) As Long
        Dim d As New Driver
        d.Dr_FName = "Γιώργος"
        d.Dr_LName = Uniq("Παπάς")
        d.Dr_LicenceNo = Uniq("ΑΔ")
        d.Dr_Lic_ExpDate = expires
        Return Provide_Data.AddSqlDriver(d)
    End Function

    ' A look-up list's round trip: add, rename, find by the new name's start, delete.
    Private Sub LookupJob(ByVal add As Func(Of String, Long), ByVal update As Action(Of Long, String), ByVal delete As Action(Of Long),
                          ByVal search As Func(Of String, String, IEnumerable), ByVal key As String, ByVal descr As String)
        ' Two unique names: the first is the one added, the second the one it is renamed to.
        Dim first As String = Uniq("Αρχικό ")
        Dim second As String = Uniq("Νέο ")
        ' The add delegate must return the new row's id; any value above 0 counts as success.
        Dim id As Long = add(first)
        Assert.True(id > 0)
        update(id, second)
        ' Five characters are less than the whole new name, so the row is found only if the
        ' description filter matches by the start of the text.
        Dim found As Object = Find(search("", second.Substring(0, 5)), key, id)
        ' CallByName reads the property named by descr on whatever object the search returned.
        ' This lets one helper serve every look-up list.
        Assert.Equal(second, CStr(CallByName(found, descr, CallType.Get)))
        ' Searching by the old full name must no longer find the row, which shows the update
        ' replaced the description.
        Assert.Null(Find(search("", first), key, id))
        ' The id filter with an empty description finds the row by id alone.
        Assert.NotNull(Find(search(CStr(id), ""), key, id))
        delete(id)
        ' The same id search after the delete returns nothing.
        Assert.Null(Find(search(CStr(id), ""), key, id))
    End Sub

    ''' <summary>
    ''' Vehicle_Categ also has a code, so both the add and the update set "Γ". Its search takes an
    ''' extra filter before the description, left empty here.
    ''' </summary>
    <Fact>
    Public Sub Vehicle_Categ_Job()
        LookupJob(Function(s) Provide_Data.AddSqlVehicle_Categ(New Vehicle_Categ With {.Vehicle_Categ_Code = "Γ", .Vehicle_Categ_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlVehicle_Categ(New Vehicle_Categ With {.Vehicle_Categ_ID = id, .Vehicle_Categ_Code = "Γ", .Vehicle_Categ_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlVehicle_Categ(id),
                  Function(id, s) Load_Data.LoadAllVehicle_CategFromDb(id, "", s, -1), "Vehicle_Categ_ID", "Vehicle_Categ_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for manufacturers, whose search takes only an id and a description.
    ''' </summary>
    <Fact>
    Public Sub Manuf_Co_Job()
        LookupJob(Function(s) Provide_Data.AddSqlManuf_Co(New Manuf_Co With {.Manuf_Co_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlManuf_Co(New Manuf_Co With {.Manuf_Co_ID = id, .Manuf_Co_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlManuf_Co(id),
                  Function(id, s) Load_Data.LoadAllManuf_CoFromDb(id, s, -1), "Manuf_Co_ID", "Manuf_Co_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for vehicle types.
    ''' </summary>
    <Fact>
    Public Sub Vehicle_Type_Job()
        LookupJob(Function(s) Provide_Data.AddSqlVehicle_Type(New Vehicle_Type With {.Vehicle_Type_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlVehicle_Type(New Vehicle_Type With {.Vehicle_Type_ID = id, .Vehicle_Type_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlVehicle_Type(id),
                  Function(id, s) Load_Data.LoadAllVehicle_TypeFromDb(id, s, -1), "Vehicle_Type_ID", "Vehicle_Type_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for fuel types.
    ''' </summary>
    <Fact>
    Public Sub Fuel_Type_Job()
        LookupJob(Function(s) Provide_Data.AddSqlFuel_Type(New Fuel_Type With {.Fuel_Type_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlFuel_Type(New Fuel_Type With {.Fuel_Type_ID = id, .Fuel_Type_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlFuel_Type(id),
                  Function(id, s) Load_Data.LoadAllFuel_TypeFromDb(id, s, -1), "Fuel_Type_ID", "Fuel_Type_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for departments, keyed by Dep_ID.
    ''' </summary>
    <Fact>
    Public Sub Department_Job()
        LookupJob(Function(s) Provide_Data.AddSqlDepartment(New Department With {.Dep_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlDepartment(New Department With {.Dep_ID = id, .Dep_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlDepartment(id),
                  Function(id, s) Load_Data.LoadAllDepartmentFromDb(id, s, -1), "Dep_ID", "Dep_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for licence categories.
    ''' </summary>
    <Fact>
    Public Sub Dr_LicenceCateg_Job()
        LookupJob(Function(s) Provide_Data.AddSqlDr_LicenceCateg(New Dr_LicenceCateg With {.Dr_LCateg_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlDr_LicenceCateg(New Dr_LicenceCateg With {.Dr_LCateg_ID = id, .Dr_LCateg_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlDr_LicenceCateg(id),
                  Function(id, s) Load_Data.LoadAllDr_LicenceCategFromDb(id, s, -1), "Dr_LCateg_ID", "Dr_LCateg_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for employee statuses.
    ''' </summary>
    <Fact>
    Public Sub Empl_Status_Job()
        LookupJob(Function(s) Provide_Data.AddSqlEmpl_Status(New Empl_Status With {.Empl_Status_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlEmpl_Status(New Empl_Status With {.Empl_Status_ID = id, .Empl_Status_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlEmpl_Status(id),
                  Function(id, s) Load_Data.LoadAllEmpl_StatusFromDb(id, s, -1), "Empl_Status_ID", "Empl_Status_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for action types.
    ''' </summary>
    <Fact>
    Public Sub Action_Type_Job()
        LookupJob(Function(s) Provide_Data.AddSqlAction_Type(New Action_Type With {.Action_Type_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlAction_Type(New Action_Type With {.Action_Type_ID = id, .Action_Type_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlAction_Type(id),
                  Function(id, s) Load_Data.LoadAllAction_TypeFromDb(id, s, -1), "Action_Type_ID", "Action_Type_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for routes.
    ''' </summary>
    <Fact>
    Public Sub Route_Job()
        LookupJob(Function(s) Provide_Data.AddSqlRoute(New Route With {.Route_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlRoute(New Route With {.Route_ID = id, .Route_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlRoute(id),
                  Function(id, s) Load_Data.LoadAllRouteFromDb(id, s, -1), "Route_ID", "Route_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for event types.
    ''' </summary>
    <Fact>
    Public Sub Event_Type_Job()
        LookupJob(Function(s) Provide_Data.AddSqlEvent_Type(New Event_Type With {.Event_Type_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlEvent_Type(New Event_Type With {.Event_Type_ID = id, .Event_Type_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlEvent_Type(id),
                  Function(id, s) Load_Data.LoadAllEvent_TypeFromDb(id, s, -1), "Event_Type_ID", "Event_Type_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for insurance companies.
    ''' </summary>
    <Fact>
    Public Sub Insur_Co_Job()
        LookupJob(Function(s) Provide_Data.AddSqlInsur_Co(New Insur_Co With {.Insur_Co_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlInsur_Co(New Insur_Co With {.Insur_Co_ID = id, .Insur_Co_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlInsur_Co(id),
                  Function(id, s) Load_Data.LoadAllInsur_CoFromDb(id, s, -1), "Insur_Co_ID", "Insur_Co_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for works, whose key and description names drop the plural.
    ''' </summary>
    <Fact>
    Public Sub Works_Job()
        LookupJob(Function(s) Provide_Data.AddSqlWorks(New Works With {.Work_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlWorks(New Works With {.Work_ID = id, .Work_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlWorks(id),
                  Function(id, s) Load_Data.LoadAllWorksFromDb(id, s, -1), "Work_ID", "Work_Descr")
    End Sub

    ''' <summary>
    ''' Same round trip for tax offices, the list that garages and gas stations join to in the next
    ''' test.
    ''' </summary>
    <Fact>
    Public Sub TORLAFEN_DOY_Job()
        LookupJob(Function(s) Provide_Data.AddSqlTORLAFEN_DOY(New TORLAFEN_DOY With {.DOY_Descr = s}),
                  Sub(id, s) Provide_Data.UpdateSqlTORLAFEN_DOY(New TORLAFEN_DOY With {.DOY_ID = id, .DOY_Descr = s}),
                  Sub(id) Provide_Data.DeleteSqlTORLAFEN_DOY(id),
                  Function(id, s) Load_Data.LoadAllTORLAFEN_DOYFromDb(id, s, -1), "DOY_ID", "DOY_Descr")
    End Sub

    <Fact>
    Public Sub Garage_And_Gaz_Station_Jobs_JoinTheirTaxOffice()
        ' This tax office is joined into both searches below, where it appears as Gar_DOY_Descr
        ' and GazSt_DOY_Descr.
        Dim doy As Long = Provide_Data.AddSqlTORLAFEN_DOY(New TORLAFEN_DOY With {.DOY_Descr = "Α΄ Λάρισας"})
        Dim g As New Garage With {.Gar_Descr = Uniq("Συνεργείο "), .Gar_AFM = "094012345", .Gar_DOY_ID = doy, .Gar_Tel = "2410"}
        g.Gar_ID = Provide_Data.AddSqlGarage(g)
        g.Gar_Tel = "2410999999"
        Provide_Data.UpdateSqlGarage(g)
        ' The phone filter "24109" is the start of the updated number "2410999999". With the
        ' original "2410" the row would not match.
        Dim gf As Garage = Find(Load_Data.LoadAllGarageFromDb("", g.Gar_Descr, "24109", "", -1), "Gar_ID", g.Gar_ID)
        Assert.Equal("Α΄ Λάρισας", gf.Gar_DOY_Descr)
        ' AFM_Exists takes a table name and a tax number, and it is true while the garage row
        ' exists.
        Assert.True(Globals.AFM_Exists("Garage", "094012345"))
        Provide_Data.DeleteSqlGarage(g.Gar_ID)
        ' Loading a deleted id gives back an object whose Gar_ID is Nothing, not Nothing itself.
        Assert.Null(Load_Data.LoadGarageFromDb(g.Gar_ID).Gar_ID)

        Dim s As New Gaz_Station With {.GazSt_Descr = Uniq("Πρατήριο "), .GazSt_AFM = "998877665", .GazSt_DOY_ID = doy}
        s.GazSt_ID = Provide_Data.AddSqlGaz_Station(s)
        s.GazSt_Tel = "2410111111"
        Provide_Data.UpdateSqlGaz_Station(s)
        ' The fourth filter is the tax number, with the others left empty.
        Dim sf As Gaz_Station = Find(Load_Data.LoadAllGaz_StationFromDb("", "", "", "998877665", -1), "GazSt_ID", s.GazSt_ID)
        Assert.Equal("2410111111", sf.GazSt_Tel)
        Assert.Equal("Α΄ Λάρισας", sf.GazSt_DOY_Descr)
        Provide_Data.DeleteSqlGaz_Station(s.GazSt_ID)
        ' False after the delete means no other Gaz_Station row uses that tax number.
        Assert.False(Globals.AFM_Exists("Gaz_Station", "998877665"))
    End Sub

    <Fact>
    Public Sub Vehicle_Job_JoinsItsListsAndFiltersByPlateAndActive()
        ' A category and a manufacturer made here are joined into the vehicle search, so their
        ' names can be used as filters.
        Dim cat As Long = Provide_Data.AddSqlVehicle_Categ(New Vehicle_Categ With {.Vehicle_Categ_Code = "Φ", .Vehicle_Categ_Descr = "Φορτηγό"})
        Dim co As Long = Provide_Data.AddSqlManuf_Co(New Manuf_Co With {.Manuf_Co_Descr = "Mercedes"})
        Dim v As New Vehicle With {.Vehicle_Descr = "Σάρωθρο", .Vehicle_PlateNo = Uniq("ΚΗΥ-"), .Vehicle_IsActive = True,
                                   .Vehicle_Categ_ID = cat, .Manuf_Co_ID = co, .Vehicle_SeatNo = 3, .Vehicle_Aq_Date = New Date(2007, 3, 1)}
        v.Vehicle_ID = Provide_Data.AddSqlVehicle(v)
        v.Vehicle_Color = "Πορτοκαλί"
        Provide_Data.UpdateSqlVehicle(v)

        ' The search uses partial description, category and manufacturer texts ("Σάρω", "Φορτ",
        ' "Merc"), the full plate and active "1". The joined manufacturer name comes back as
        ' Vehicle_Manuf_Co_Descr.
        Dim found As Vehicle = Find(Load_Data.LoadAllVehicleFromDb("", "Σάρω", "Φορτ", "Merc", v.Vehicle_PlateNo, "1", "", "", -1), "Vehicle_ID", v.Vehicle_ID)
        Assert.Equal("Πορτοκαλί", found.Vehicle_Color)
        Assert.Equal("Mercedes", found.Vehicle_Manuf_Co_Descr)
        Assert.Equal(3, CInt(found.Vehicle_SeatNo))
        Assert.Equal(New Date(2007, 3, 1), CDate(found.Vehicle_Aq_Date))
        ' The same plate with active "0" leaves the vehicle out, since it was saved active.
        Assert.Null(Find(Load_Data.LoadAllVehicleFromDb("", "", "", "", v.Vehicle_PlateNo, "0", "", "", -1), "Vehicle_ID", v.Vehicle_ID))
        ' The single-row load also joins in the category description.
        Assert.Equal("Φορτηγό", Load_Data.LoadVehicleFromDb(v.Vehicle_ID).Vehicle_Categ_Descr)

        Provide_Data.DeleteSqlVehicle(v.Vehicle_ID)
        Assert.Null(Find(Load_Data.LoadAllVehicleFromDb(CStr(v.Vehicle_ID), "", "", "", "", "", "", "", -1), "Vehicle_ID", v.Vehicle_ID))
    End Sub

    <Fact>
    Public Sub Driver_Job_FiltersByLicenceExpiry()
        Dim cat As Long = Provide_Data.AddSqlDr_LicenceCateg(New Dr_LicenceCateg With {.Dr_LCateg_Descr = "Γ΄ κατηγορίας"})
        Dim d As New Driver With {.Dr_FName = "Νίκος", .Dr_LName = Uniq("Οδηγός"), .Dr_LicenceNo = Uniq("ΛΑ"),
                                  .Dr_Lic_ExpDate = New Date(2031, 5, 20), .Dr_LCateg_ID = cat}
        d.Driver_ID = Provide_Data.AddSqlDriver(d)
        d.Dr_Tel = "2410123456"
        Provide_Data.UpdateSqlDriver(d)

        ' The expiry range from and to 2031-05-20 includes the driver's date, and "Γ΄" is the
        ' start of the category description.
        Dim found As Driver = Find(Load_Data.LoadAllDriverFromDb("", "", d.Dr_LName, "", "2031-05-20", "2031-05-20", "Γ΄", "", -1), "Driver_ID", d.Driver_ID)
        Assert.Equal("2410123456", found.Dr_Tel)
        ' A from-date one day after the expiry (2031-05-21) excludes the driver. The fifth filter
        ' is therefore a lower bound on the expiry date.
        Assert.Null(Find(Load_Data.LoadAllDriverFromDb("", "", d.Dr_LName, "", "2031-05-21", "", "", "", -1), "Driver_ID", d.Driver_ID))
        ' LicenceNo_Exists is true while the driver exists and false after the delete below.
        Assert.True(Globals.LicenceNo_Exists(d.Dr_LicenceNo))

        Provide_Data.DeleteSqlDriver(d.Driver_ID)
        Assert.False(Globals.LicenceNo_Exists(d.Dr_LicenceNo))
    End Sub

    <Fact>
    Public Sub F_Action_Job_WithPassengersAndEvents()
        Dim vid As Long = NewVehicle()
        Dim did As Long = NewDriver(New Date(2040, 1, 1))
        ' Kilometres are kept as strings. The order number comes from Get_AA_Kinisis, which
        ' Check_Action_OrderNo_Exist finds once the movement is saved.
        Dim a As New F_Action With {.Vehicle_ID = vid, .Driver_ID = did, .Action_Date_Start = New Date(2024, 3, 4),
                                    .Action_Date_End = New Date(2024, 3, 4), .Action_Destination = "Χωματερή",
                                    .Action_Start_Km = "1000", .Action_End_Km = "1040", .Action_Order_No = Globals.Get_AA_Kinisis(), .Vardia = "Πρωινή"}
        a.Action_ID = Provide_Data.AddSqlF_Action(a)
        ' The end kilometre changes from 1040 to 1050, and the search below must return the new
        ' value.
        a.Action_End_Km = "1050"
        Provide_Data.UpdateSqlF_Action(a)
        ' Filters used: the date range, vehicle, driver, destination, order number and shift, all
        ' taken from the saved movement.
        Dim found As F_Action = Find(Load_Data.LoadAllF_ActionFromDb("", "", "2024-03-04", "2024-03-04", CStr(vid), CStr(did), "Χωματερή", "", CStr(a.Action_Order_No), "Πρωινή", -1), "Action_ID", a.Action_ID)
        Assert.Equal("1050", found.Action_End_Km)
        Assert.True(Globals.Check_Action_OrderNo_Exist(CInt(a.Action_Order_No)))

        ' Passengers (frm_SelectEmployees) and an event (frm_EditF_Event) of the movement.
        Dim emp As Long = Provide_Data.AddSqlEmployee(New Employee With {.Empl_FName = "Μαρία", .Empl_LName = Uniq("Εργάτρια")})
        ' This link is what puts the employee on the movement's passenger list.
        Provide_Data.AddSqlEmployee_Action(New Employee_Action With {.Action_ID = a.Action_ID, .Empl_ID = emp})
        Assert.NotNull(Find(Load_Data.LoadAction_EmployeesFromDb("", CStr(a.Action_ID), "", "", "", "", -1), "Empl_ID", emp))
        ' A second employee, not linked to the movement, which the next search must leave out.
        Dim others As Long = Provide_Data.AddSqlEmployee(New Employee With {.Empl_FName = "Νίκος", .Empl_LName = Uniq("Εργάτης")})
        ' With the movement id as its second filter, the employee search returns only linked
        ' employees: one, the first.
        Dim onBoard As EmployeeCollection = Load_Data.LoadAllEmployeeFromDb("", CStr(a.Action_ID), "", "", "", "", -1)
        Assert.Equal(1, onBoard.Count)
        Assert.Equal(emp, CLng(onBoard(0).Empl_ID))
        Dim ev As New F_Event With {.Action_ID = a.Action_ID, .Event_Date = New Date(2024, 3, 4), .Event_Text = "Λάστιχο"}
        ev.Event_ID = Provide_Data.AddSqlEvent(ev)
        ev.Event_Text = "Σκασμένο λάστιχο"
        Provide_Data.UpdateSqlEvent(ev)
        Assert.Equal("Σκασμένο λάστιχο", CType(Find(Load_Data.LoadAllEventFromDb("", CStr(a.Action_ID), -1), "Event_ID", ev.Event_ID), F_Event).Event_Text)

        ' frm_EditF_Action deletes the passengers first; the event must go before the movement.
        Provide_Data.DeleteSqlEmployee_Action(a.Action_ID)
        Provide_Data.DeleteSqlEvent(ev.Event_ID)
        ' With passengers and event gone, the movement itself can be deleted. The Count helper
        ' confirms no row is left.
        Provide_Data.DeleteSqlF_Action(a.Action_ID)
        Assert.Equal(0, Count(Load_Data.LoadAllF_ActionFromDb(CStr(a.Action_ID), "", "", "", "", "", "", "", "", "", -1)))
    End Sub

    <Fact>
    Public Sub Employee_Job()
        Dim st As Long = Provide_Data.AddSqlEmpl_Status(New Empl_Status With {.Empl_Status_Descr = "Μόνιμος"})
        ' The status made here is joined into the search, where it appears as Empl_Status_Descr.
        Dim e As New Employee With {.Empl_FName = "Κώστας", .Empl_LName = Uniq("Υπάλληλος"), .Empl_Status_ID = st, .Empl_Expertise = "Οδηγός"}
        e.Empl_ID = Provide_Data.AddSqlEmployee(e)
        e.Empl_Expertise = "Μηχανικός"
        Provide_Data.UpdateSqlEmployee(e)
        ' The expertise filter "Μηχ" matches only after the update from "Οδηγός", and the status
        ' filter "Μόνιμ" matches by start.
        Dim found As Employee = Find(Load_Data.LoadAllEmployeeFromDb("", "", "Κώσ", e.Empl_LName, "Μόνιμ", "Μηχ", -1), "Empl_ID", e.Empl_ID)
        Assert.Equal("Μόνιμος", found.Empl_Status_Descr)
        Provide_Data.DeleteSqlEmployee(e.Empl_ID)
        Assert.Null(Find(Load_Data.LoadAllEmployeeFromDb(CStr(e.Empl_ID), "", "", "", "", "", -1), "Empl_ID", e.Empl_ID))
    End Sub

    <Fact>
    Public Sub Fuel_Purchase_Job_TotalsTheInvoice()
        Dim vid As Long = NewVehicle()
        ' Get_F_AA gives the sequence number stored on this purchase.
        Dim f As New Fuel_Purchase With {.Vehicle_ID = vid, .F_Purchase_Date = New Date(2024, 6, 10), .F_Purchase_InvoiceNo = Uniq("ΤΔΑ"),
                                         .F_Purchase_price_lt = 1.5, .F_Purchase_volume = 40, .F_Purchase_Price_misc = 2.25, .F_AA = Globals.Get_F_AA()}
        f.F_Purchase_ID = Provide_Data.AddSqlFuel_Purchase(f)
        f.F_Purchase_volume = 50
        Provide_Data.UpdateSqlFuel_Purchase(f)
        Dim found As Fuel_Purchase = Find(Load_Data.LoadAllFuel_PurchaseFromDb("", "", CStr(vid), "2024-06-10", "2024-06-10", "", "", f.F_Purchase_InvoiceNo, "", -1), "F_Purchase_ID", f.F_Purchase_ID)
        ' After the volume update, Synolo = 1.5 × 50 + 2.25 = 77.25; with the original 40 it would
        ' be 62.25. The comparison is to 2 decimal places.
        Assert.Equal(77.25, CDbl(found.Synolo), 2)
        Assert.True(Globals.Check_F_AA_Exist(CInt(f.F_AA)))
        ' Once the purchase is stored, the next free number is one above its F_AA.
        Assert.Equal(CInt(f.F_AA) + 1, Globals.Get_F_AA())
        Provide_Data.DeleteSqlFuel_Purchase(f.F_Purchase_ID)
        ' The number is free again after the delete.
        Assert.False(Globals.Check_F_AA_Exist(CInt(f.F_AA)))
    End Sub

    <Fact>
    Public Sub Insurance_Job()
        Dim vid As Long = NewVehicle()
        Dim co As Long = Provide_Data.AddSqlInsur_Co(New Insur_Co With {.Insur_Co_Descr = "Εθνική"})
        ' Insurance links a vehicle and a company, both created for this test.
        Dim i As New Insurance With {.Vehicle_ID = vid, .Insur_Co_ID = co, .Ins_ContractNo = Uniq("ΣΥΜ"), .Ins_FromDate = New Date(2024, 1, 1),
                                     .Ins_ToDate = New Date(2024, 12, 31), .Ins_Price = 321.5D, .Ins_BonusMalus = 2}
        i.Insurance_ID = Provide_Data.AddSqlInsurance(i)
        i.Ins_Price = 330.75D
        Provide_Data.UpdateSqlInsurance(i)
        ' Filters used: contract number, company id, vehicle id and an end-date range that holds
        ' 2024-12-31.
        Dim found As Insurance = Find(Load_Data.LoadAllInsuranceFromDb("", "", i.Ins_ContractNo, CStr(co), CStr(vid), "2024-12-31", "2024-12-31", -1), "Insurance_ID", i.Insurance_ID)
        Assert.Equal(330.75D, CDec(found.Ins_Price))
        Assert.Equal("Εθνική", found.Insur_Co_Descr)
        Provide_Data.DeleteSqlInsurance(i.Insurance_ID)
        Assert.Null(Find(Load_Data.LoadAllInsuranceFromDb(CStr(i.Insurance_ID), "", "", "", "", "", "", -1), "Insurance_ID", i.Insurance_ID))
    End Sub

    <Fact>
    Public Sub Kteo_And_ExhaustGas_Card_Jobs()
        ' One plate is shared by the vehicle and both searches, which filter by plate through the
        ' vehicle.
        Dim plate As String = Uniq("ΚΤΕ-")
        Dim vid As Long = NewVehicle(plate)
        Dim k As New Kteo With {.Kteo_Vehicle_ID = vid, .Kteo_CheckDate = New Date(2024, 2, 1), .Kteo_ExpireDate = New Date(2026, 2, 1), .Kteo_Comment = "Εντάξει"}
        k.Kteo_ID = Provide_Data.AddSqlKteo(k)
        k.Kteo_AppointmentDate = New Date(2026, 1, 15)
        Provide_Data.UpdateSqlKteo(k)
        ' The appointment-date filter "2026-01-15" matches only the value set by the update.
        Dim kf As Kteo = Find(Load_Data.LoadAllKteoFromDb("", plate, "", "2024-02-01", "2024-02-01", "", "2026-02-01", "2026-01-15", "", -1), "Kteo_ID", k.Kteo_ID)
        Assert.Equal(New Date(2026, 1, 15), CDate(kf.Kteo_AppointmentDate))
        Provide_Data.DeleteSqlKteo(k.Kteo_ID)
        Assert.Equal(0, Count(Load_Data.LoadAllKteoFromDb(CStr(k.Kteo_ID), "", "", "", "", "", "", "", "", -1)))

        Dim c As New ExhaustGas_Card With {.E_Vehicle_ID = vid, .E_CheckDate = New Date(2024, 4, 1), .E_ExpireDate = New Date(2025, 4, 1)}
        c.E_ID = Provide_Data.AddSqlExhaustGas_Card(c)
        c.E_Comment = "Ανανέωση"
        Provide_Data.UpdateSqlExhaustGas_Card(c)
        ' The card search takes the plate, the vehicle id, the check date and the expiry date.
        Dim cf As ExhaustGas_Card = Find(Load_Data.LoadAllExhaustGas_CardFromDb("", plate, CStr(vid), "2024-04-01", "", "", "2025-04-01", -1), "E_ID", c.E_ID)
        Assert.Equal("Ανανέωση", cf.E_Comment)
        Provide_Data.DeleteSqlExhaustGas_Card(c.E_ID)
        Assert.Equal(0, Count(Load_Data.LoadAllExhaustGas_CardFromDb(CStr(c.E_ID), "", "", "", "", "", "", -1)))
    End Sub

    <Fact>
    Public Sub Repair_Job_WithItsWorks()
        Dim vid As Long = NewVehicle()
        Dim gar As Long = Provide_Data.AddSqlGarage(New Garage With {.Gar_Descr = Uniq("Συνεργείο ")})
        Dim w As Long = Provide_Data.AddSqlWorks(New Works With {.Work_Descr = Uniq("Αλλαγή λαδιών ")})
        ' Get_R_AA gives the sequence number that Check_R_AA_Exist tests after the delete.
        Dim r As New Repair With {.Vehicle_ID = vid, .Gar_ID = gar, .Repair_Date = New Date(2024, 5, 5), .Repair_InvoiceNo = "Τ-77",
                                  .Amount_Parts = 100, .Amount_Work = 50, .R_AA = Globals.Get_R_AA()}
        r.Repair_ID = Provide_Data.AddSqlRepair(r)
        r.Amount_Work = 60
        Provide_Data.UpdateSqlRepair(r)
        ' The repair is linked to a work, which LoadRepair_WorksFromDb returns by repair id.
        Provide_Data.AddSqlRepair_Works(New Repair_Works With {.Repair_ID = r.Repair_ID, .Work_ID = w})

        Dim found As Repair = Find(Load_Data.LoadAllRepairFromDb("", "", CStr(vid), "2024-05-05", "2024-05-05", CStr(gar), CStr(r.R_AA), -1), "Repair_ID", r.Repair_ID)
        ' Amount_Work is read back as Single and shows the updated 60 rather than 50.
        Assert.Equal(60.0F, CSng(found.Amount_Work))
        Assert.NotNull(Find(Load_Data.LoadRepair_WorksFromDb(CInt(r.Repair_ID)), "Work_ID", w))

        ' The form deletes the repair alone; its works go with it.
        Provide_Data.DeleteSqlRepair(r.Repair_ID)
        Assert.Equal(0, Count(Load_Data.LoadRepair_WorksFromDb(CInt(r.Repair_ID))))
        ' The repair's sequence number is free once the repair is deleted.
        Assert.False(Globals.Check_R_AA_Exist(CInt(r.R_AA)))
    End Sub

    <Fact>
    Public Sub Action_Job_OfTheApplication()
        ' The ActionID 900 is set by the caller. The add's return value is not used, and the test
        ' refers to 900 throughout.
        Dim a As New Action With {.ActionID = 900, .ActionDescr = "Εκτύπωση", .AppID = 71, .ActionDateIn = New Date(2024, 1, 1)}
        Provide_Data.AddSqlAction(a)
        a.ActionDescr = "Εκτύπωση καταστάσεων"
        Provide_Data.UpdateSqlAction(a)
        Dim found As Action = Find(Load_Data.LoadAllActionFromDb("", "Εκτύπ", "71", "", -1), "ActionID", 900)
        Assert.Equal("Εκτύπωση καταστάσεων", found.ActionDescr)
        ' The delete is given the id and two Nothing arguments.
        Provide_Data.DeleteSqlAction(900, Nothing, Nothing)
        ' Loading the deleted id gives back an object whose ActionID is Nothing.
        Assert.Null(Load_Data.LoadActionFromDb(900).ActionID)
    End Sub

    <Fact>
    Public Sub Settings_Jobs_OtaParamsAndDefaultValues()
        ' The settings row is loaded, changed and saved, then read again to confirm the stored
        ' name.
        Dim p As Ota_Params = Load_Data.LoadAll_OTA_Params()
        p.Ota_Name = "ΛΑΡΙΣΑΙΩΝ"
        p.Ota_IsDImos = True
        Provide_Data.UpdateSqlOta_Params(p)
        Assert.Equal("ΛΑΡΙΣΑΙΩΝ", Load_Data.LoadAll_OTA_Params().Ota_Name)

        ' frm_EditParamsOTA: a value is added the first time, updated afterwards.
        Dim name As String = Uniq("Vardia_")
        ' The first call for a name adds a row and returns a positive value. A second call for the
        ' same application and name updates that row and returns -1.
        Assert.True(Globals.SetDefaultValue(71, name, "Πρωινή") > 0)
        Assert.Equal(-1, Globals.SetDefaultValue(71, name, "Απογευματινή"))
        ' The value is found by application "71" and its name, and holds the text from the second
        ' call.
        Dim dv As DefaultValue = Load_Data.LoadAllDefaultValueFromDb("", "71", name, "", -1)(0)
        Assert.Equal("Απογευματινή", dv.DefValue)
        Provide_Data.DeleteSqlDefaultValue(dv.DefValID)
        Assert.Equal(0, Load_Data.LoadAllDefaultValueFromDb("", "71", name, "", -1).Count)

        ' frm_ManageDB keeps the financial database's connection under a fixed name.
        Provide_Data.UpdateSqlDefaultValue_ByValName(New DefaultValue With {.DefValueName = "Oik_Connected", .DefValue = "1"})
        ' The update by name alone is found under application 71.
        Assert.Equal("1", Load_Data.LoadAllDefaultValueFromDb("", "71", "Oik_Connected", "", -1)(0).DefValue)
        ' The value is set back to "0" after the check.
        Provide_Data.UpdateSqlDefaultValue_ByValName(New DefaultValue With {.DefValueName = "Oik_Connected", .DefValue = "0"})
    End Sub

End Class
