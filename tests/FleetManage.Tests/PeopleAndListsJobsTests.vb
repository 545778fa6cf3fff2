Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Fleet_Manage.Client
Imports Fleet_Manage.DAL

''' <summary>
''' The jobs on people (staff, drivers, a movement's passengers), suppliers (garages, filling
''' stations), the code tables and the pickers, done through the program's own forms as a person
''' does them: windows opened from the main menu, fields typed, toolbar buttons clicked, message
''' boxes answered.
''' </summary>
Public Class PeopleAndListsJobsTests
    Inherits DbTest

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so this login as admin runs before
    ''' every test; only Check_User is used and the login form is disposed straight away.
    ''' </summary>
    Public Sub New(ByVal fx As DbFixture)
        MyBase.New(fx)
        Using login As New frm_Login
            login.Check_User("admin", "admin")
        End Using
    End Sub

    ' The code tables share one pattern (frm_EditAction_Type, Department, Dr_LicenceCateg, Empl_Status, Event_Type,
    ' Fuel_Type, Insur_Co, Manuf_Co, Route, Torlafen_Doy, Vehicle_Type, Works): shown here through Εργασιακές
    ' Σχέσεις, whose rows the staff records use.
    <Fact>
    Public Sub CodeTable_Job_FromTheMenu_PickedInTheLookUp_RefusedWhileInUse()
        ' Uniq makes the description of the record this test creates; every query and assertion
        ' below finds the row by it or by the ID read back after saving.
        Dim name As String = Uniq("Αορίστου χρόνου ")
        ' A second status row is stored first, so the list holds another record besides the new
        ' one; without it, pressing First would land on the new record and the assertion that
        ' First shows a different ID would fail.
        Exec("insert into Empl_Status (Empl_Status_Descr) values (N'Ορισμένου χρόνου')")
        Using main As New frm_Main
            main.Show()
            Dim f As Form = OpenFromMenu(main, "Εργασιακές Σχέσεις")
            Dim s As New UserScript
            ' New, typed, saved: shown read-only with its number, last in the list.
            Press(f, API.ButtonTag.tagNew)
            Box(f, "txt_Descr").Text = name
            Press(f, API.ButtonTag.tagSave)
            ' The save fills txt_ID with the database's number for the row; that text is the key
            ' for every later query and for the navigation checks.
            Dim id As String = Box(f, "txt_ID").Text
            Assert.Equal(name, Scalar("select Empl_Status_Descr from Empl_Status where Empl_Status_ID = @p0", id))
            ' After a save the form returns to view mode, so the description box is locked until
            ' Edit is pressed again.
            Assert.True(Box(f, "txt_Descr").ReadOnly)
            Press(f, API.ButtonTag.tagFirst)
            Assert.NotEqual(id, Box(f, "txt_ID").Text)
            ' First and then Last prove ordering: the saved record is the last one the navigation
            ' reaches, not just the one left on screen.
            Press(f, API.ButtonTag.tagLast)
            Assert.Equal(id, Box(f, "txt_ID").Text)
            ' Edited.
            Press(f, API.ButtonTag.tagEdit)
            Box(f, "txt_Descr").Text = name & " (Α)"
            Press(f, API.ButtonTag.tagSave)
            Assert.Equal(name & " (Α)", Scalar("select Empl_Status_Descr from Empl_Status where Empl_Status_ID = @p0", id))

            ' Found in the look-up of a staff member's relation, which returns its number and text.
            Dim picked As TorlafenSelectTextBox = PickFromLookUp("Empl_Status", False, name)
            ' BoundID is compared as a string because the expected ID was read from a text box.
            Assert.Equal(id, CStr(picked.BoundID))
            Assert.Equal(name & " (Α)", picked.BoundText)

            ' In use by a staff member: the database refuses, the record stays and so does the window.
            Exec("insert into Employee (Empl_LName, Empl_Status_ID) values (N'Χρήστης', @p0)", id)
            ' One Yes is queued: it answers the delete confirmation, and the error box that
            ' follows takes the default OK because no answers are left.
            s.Run(Sub() Press(f, API.ButtonTag.tagDelete), DialogResult.Yes)
            ' Exactly two boxes are expected, the confirmation and the failure report. The report
            ' must carry the foreign key's name, which comes from the database's refusal.
            Assert.Equal(2, s.Messages.Count)
            Assert.Equal("Είστε σίγουρος για τη διαγραφή;", s.Messages(0))
            Assert.StartsWith("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή", s.Messages(1))
            Assert.Contains("Employee_FK_Empl_Status", s.Messages(1))
            ' A refused delete leaves the edit window open on the same record.
            Assert.True(f.Visible)
            Assert.Equal(1, CInt(Scalar("select count(*) from Empl_Status where Empl_Status_ID = @p0", id)))
            ' Free again: deleted, and the window closes.
            Exec("delete from Employee where Empl_Status_ID = @p0", id)
            ' Once the employee row naming the status is gone, the same delete goes through with
            ' only the confirmation shown.
            s.Run(Sub() Press(f, API.ButtonTag.tagDelete), DialogResult.Yes)
            Assert.Equal({"Είστε σίγουρος για τη διαγραφή;"}, s.Messages.ToArray())
            ' A completed delete closes the edit window itself; no Close press is needed.
            Assert.False(f.Visible)
            Assert.Equal(0, CInt(Scalar("select count(*) from Empl_Status where Empl_Status_ID = @p0", id)))
        End Using
    End Sub

    ' The look-up's New button: a plain list takes the typed text as a new entry and returns it; a list with its own
    ' editor (Vehicle_Categ: code and description, returned as its description; Garage: its name) opens it on a new
    ' record holding the typed text.
    <Fact>
    Public Sub LookUp_New_AddsTheTypedEntry_OrOpensItsEditor()
        ' Case of a plain list: the choose step presses the look-up's New, which takes the filter
        ' text as a new entry and returns it.
        Dim doy As String = Uniq("ΔΟΥ ")
        ' PickFromLookUp clicks OK afterwards only if the look-up is still visible.
        Dim picked As TorlafenSelectTextBox = PickFromLookUp("DOY", False, doy, Sub(f) CType(Box(f, "bttnNew"), Button).PerformClick())
        Assert.Equal(doy, picked.BoundText)
        ' The list named DOY is stored in TORLAFEN_DOY. The returned ID must match the row the New
        ' button inserted there, found by its description.
        Assert.Equal(CStr(Scalar("select DOY_ID from TORLAFEN_DOY where DOY_Descr = @p0", doy)), CStr(picked.BoundID))

        Dim categ As String = Uniq("Φορτηγό ")
        ' One script serves both editor cases below. Steps are consumed once each, in the order
        ' they are queued.
        Dim s As New UserScript
        ' The category editor must open with the typed filter text already in its description. The
        ' code given here is also part of the query that finds the stored row afterwards.
        s.On("frm_EditVehicle_Categ", Sub(f)
                                          Assert.Equal(categ, Box(f, "txt_Descr").Text)
                                          Box(f, "txt_Code").Text = "Φ"
                                          Press(f, API.ButtonTag.tagSave)
                                          Press(f, API.ButtonTag.tagClose)
                                      End Sub)
        ' The nested Run starts its own timer, which drives the category editor while the look-up
        ' waits. Searching again afterwards refreshes the list before PickFromLookUp clicks OK, so
        ' the returned row is the one just added.
        picked = PickFromLookUp("Vehicle_Categ", False, categ, Sub(f)
                                                                   s.Run(Sub() CType(Box(f, "bttnNew"), Button).PerformClick())
                                                                   CType(Box(f, "bt_Search"), Button).PerformClick()
                                                               End Sub)
        ' The row is found by both the code the step typed and the typed description, so only the
        ' row made through the editor matches.
        Dim id As Object = Scalar("select Vehicle_Categ_ID from Vehicle_Categ where Vehicle_Categ_Code = N'Φ' and Vehicle_Categ_Descr = @p0", categ)
        Assert.Equal(CStr(id), CStr(picked.BoundID))
        Assert.Equal(categ, picked.BoundText)
        ' The rows created through the windows are removed here by hand, because the test stored
        ' them itself.
        Exec("delete from Vehicle_Categ where Vehicle_Categ_ID = @p0", CStr(id))
        Exec("delete from TORLAFEN_DOY where DOY_Descr = @p0", doy)

        Dim garage As String = Uniq("Συνεργείο ")
        ' Filled from inside the editor step and checked after the look-up returns, because the
        ' step runs on the editor's own messages and cannot return a value.
        Dim shown As String = Nothing
        s.On("frm_EditGarage", Sub(f)
                                   shown = Box(f, "cmb_Descr").BoundText
                                   ' The editor step gives the new garage a tax number before
                                   ' saving and closing.
                                   Box(f, "txt_afm").Num_Text = "112233441"
                                   Press(f, API.ButtonTag.tagSave)
                                   Press(f, API.ButtonTag.tagClose)
                               End Sub)
        picked = PickFromLookUp("Garage", False, garage, Sub(f)
                                                            s.Run(Sub() CType(Box(f, "bttnNew"), Button).PerformClick())
                                                            CType(Box(f, "bt_Search"), Button).PerformClick()
                                                        End Sub)
        ' The garage editor opened with the typed filter text as the garage's name.
        Assert.Equal(garage, shown)
        Assert.Equal(garage, picked.BoundText)
        Exec("delete from Garage where Gar_Descr = @p0", garage)
    End Sub

    <Fact>
    Public Sub Employee_Job_FromTheStaffList()
        ' The status is stored directly and its ID read back, so the relation picked through the
        ' editor can be checked by ID.
        Dim status As String = Uniq("Μόνιμος ")
        Exec("insert into Empl_Status (Empl_Status_Descr) values (@p0)", status)
        Dim statusId As String = CStr(Scalar("select Empl_Status_ID from Empl_Status where Empl_Status_Descr = @p0", status))
        Dim lname As String = Uniq("Οικονόμου")
        Using main As New frm_Main
            main.Show()
            ' The staff list is a search form; its NEW button opens the staff editor as a modal
            ' window, which is the only kind of window a script step ever runs in.
            Dim search As Form = OpenFromMenu(main, "Προσωπικό")
            Dim s As New UserScript
            ' New staff member with names, relation (picked), address and phone.
            s.On("frm_EditEmployee", Sub(f)
                                         Box(f, "txt_LName").Text = lname
                                         Box(f, "txt_Name").Text = "Μαρία"
                                         Box(f, "txt_Expertise").Text = "Οδηγός"
                                         Box(f, "txt_Tel").Text = "2410123456"
                                         ' Box returns Object, so the address parts are set
                                         ' through late binding on the address control.
                                         Dim addr As Object = Box(f, "cmb_Addr")
                                         addr.AddrRoad = "Κύπρου"
                                         addr.AddrNo = "12"
                                         addr.AddrCity = "Λάρισα"
                                         addr.AddrZip = "41222"
                                         ' The picker opens frm_LookUp, which the step queued
                                         ' after this one answers. Steps are matched only at the
                                         ' front of the queue, so the editor step must be queued
                                         ' before the look-up step.
                                         ClickPicker(Box(f, "cmb_EmplStat"))
                                         Press(f, API.ButtonTag.tagSave)
                                         Press(f, API.ButtonTag.tagClose)
                                     End Sub)
            s.On("frm_LookUp", Sub(f) ChooseInLookUp(f, status))
            s.Run(Sub() ClickToolBar(search, "NEW"))
            ' The whole new-record job must pass without any message box.
            Assert.Empty(s.Messages)
            Dim id As String = CStr(Scalar("select Empl_ID from Employee where Empl_LName = @p0", lname))
            Assert.Equal(statusId, CStr(Scalar("select Empl_Status_ID from Employee where Empl_ID = @p0", id)))
            ' The four address columns are joined with '|' so that one query checks road, number,
            ' city and postal code together.
            Assert.Equal("Κύπρου|12|Λάρισα|41222", CStr(Scalar("select Empl_Addr_Road + '|' + Empl_Addr_No + '|' + Empl_Addr_City + '|' + Empl_Addr_TK from Employee where Empl_ID = @p0", id)))

            ' Found by surname; opened with a double click, shown with what was typed; the phone changed.
            CType(Box(search, "TabControl1"), TabControl).SelectedIndex = 0
            ' Index 0 is the tab holding the surname field; the search then runs on that surname.
            Box(search, "txt_LName").Text = lname
            CType(Box(search, "bt_Search"), Button).PerformClick()
            Dim grid As Janus.Windows.GridEX.GridEX = Box(search, "GridEX1")
            Assert.Equal(1, grid.RowCount)
            ' The first editor step has been used up, so this newly queued step is the one the
            ' double click's editor will meet.
            s.On("frm_EditEmployee", Sub(f)
                                         Assert.Equal(status, Box(f, "cmb_EmplStat").BoundText)
                                         Assert.Equal("Λάρισα", Box(f, "cmb_Addr").AddrCity)
                                         Press(f, API.ButtonTag.tagEdit)
                                         Box(f, "txt_Tel").Text = "2410999999"
                                         Press(f, API.ButtonTag.tagSave)
                                         Press(f, API.ButtonTag.tagClose)
                                     End Sub)
            ' DoubleClick raises the grid's double-click as a person's would, opening the editor
            ' on the current row.
            s.Run(Sub() DoubleClick(grid))
            Assert.Equal("2410999999", Scalar("select Empl_Tel from Employee where Empl_ID = @p0", id))

            ' Deleted from its window; the list no longer shows it.
            s.On("frm_EditEmployee", Sub(f) Press(f, API.ButtonTag.tagDelete))
            ' The delete step presses no Close. The message assertion holds only if the editor
            ' closes itself after the delete, because a window left open would add a "stalled in"
            ' message after 20 seconds.
            s.Run(Sub() DoubleClick(grid), DialogResult.Yes)
            Assert.Equal({"Είστε σίγουρος για τη διαγραφή;"}, s.Messages.ToArray())
            Assert.Equal(0, CInt(Scalar("select count(*) from Employee where Empl_ID = @p0", id)))
            ' The list is refreshed after the editor closes, so the deleted driver-less row count
            ' drops to zero.
            Assert.Equal(0, grid.RowCount)
        End Using
        ' The status is removed only after the Using block, once no employee row names it any
        ' more.
        Exec("delete from Empl_Status where Empl_Status_ID = @p0", statusId)
    End Sub

    <Fact>
    Public Sub Driver_Job_FromTheDriversList_WithItsLicenceRules()
        Dim lname As String = Uniq("Γεωργίου")
        Dim licence As String = Uniq("ΛΑΡ-")
        Dim other As String = Uniq("ΚΟΖ-")
        ' A driver holding the licence number `other` is stored first, so the new driver's first
        ' licence number collides with it.
        Exec("insert into Driver (Dr_LName, Dr_LicenceNo) values (N'Άλλος', @p0)", other)
        Using main As New frm_Main
            main.Show()
            Dim search As Form = OpenFromMenu(main, "Οδηγοί Οχημάτων")
            Dim s As New UserScript
            ' An expiry before the issue and a licence number another driver has are refused; then saved.
            s.On("frm_EditDriver", Sub(f)
                                       Box(f, "txt_LName").Text = lname
                                       Box(f, "txt_FName").Text = "Νίκος"
                                       Box(f, "txt_LicenceNo").Text = other
                                       Dim iss As DateTimePicker = Box(f, "dt_IssDate")
                                       Dim exp As DateTimePicker = Box(f, "dt_ExpDate")
                                       ' Issue date 1 May 2020 with expiry 1 May 2019 puts the
                                       ' expiry a year before the issue date. Checked is set on
                                       ' both pickers so each date counts as filled in.
                                       iss.Value = New Date(2020, 5, 1)
                                       iss.Checked = True
                                       exp.Value = New Date(2019, 5, 1)
                                       exp.Checked = True
                                       ' The first save meets both wrong dates and a taken licence
                                       ' number, yet only the date message is expected. The editor
                                       ' therefore stops at the first failed check.
                                       Press(f, API.ButtonTag.tagSave)
                                       ' With the expiry moved to 2035 the dates pass, and the
                                       ' second save is refused for the repeated licence number.
                                       exp.Value = New Date(2035, 5, 1)
                                       Press(f, API.ButtonTag.tagSave)
                                       Box(f, "txt_LicenceNo").Text = licence
                                       ' The third save, with the unique number, stores the driver
                                       ' without a message.
                                       Press(f, API.ButtonTag.tagSave)
                                       Press(f, API.ButtonTag.tagClose)
                                   End Sub)
            s.Run(Sub() ClickToolBar(search, "NEW"))
            ' Exactly these two messages, in this order: one for the dates and one for the licence
            ' number.
            Assert.Equal({"Η 'Ημ/νία Λήξης' δεν γίνεται να είναι μικρότερη της 'Ημ/νίας Έκδοσης'.",
                          "Ο 'Αρ. Διπλώματος' υπάρχει ήδη σε άλλον οδηγό."}, s.Messages.ToArray())
            Dim id As String = CStr(Scalar("select Driver_ID from Driver where Dr_LName = @p0", lname))
            Assert.Equal(licence, Scalar("select Dr_LicenceNo from Driver where Driver_ID = @p0", id))
            ' The stored expiry is compared by date only, dropping any time part.
            Assert.Equal(New Date(2035, 5, 1), CDate(Scalar("select Dr_Lic_ExpDate from Driver where Driver_ID = @p0", id)).Date)

            ' Found by licence number (typed on the search tab) and edited.
            CType(Box(search, "TabControl1"), TabControl).SelectedIndex = 0
            ' Here the search runs on the licence number instead of the surname.
            Box(search, "txt_LicNo").Text = licence
            CType(Box(search, "bt_Search"), Button).PerformClick()
            Dim grid As Janus.Windows.GridEX.GridEX = Box(search, "GridEX1")
            Assert.Equal(1, grid.RowCount)
            s.On("frm_EditDriver", Sub(f)
                                       Assert.Equal(lname, Box(f, "txt_LName").Text)
                                       Press(f, API.ButtonTag.tagEdit)
                                       Box(f, "txt_TelMobile").Text = "6970000000"
                                       Press(f, API.ButtonTag.tagSave)
                                       Press(f, API.ButtonTag.tagClose)
                                   End Sub)
            ' EDIT on the search form opens the editor of the grid's current row, the only row the
            ' search found.
            s.Run(Sub() ClickToolBar(search, "EDIT"))
            Assert.Equal("6970000000", Scalar("select Dr_TelMobile from Driver where Driver_ID = @p0", id))

            ' Deleted with the list's "delete records" on the chosen row.
            Dim menu As ContextMenu = grid.ContextMenu
            ' The grid's context menu entry deletes the chosen rows. Its own confirmation is
            ' answered Yes.
            s.Run(Sub() menu.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = "Διαγραφή εγγραφών").PerformClick(), DialogResult.Yes)
            Assert.Equal({"Να διαγραφούν οι επιλεγμένες εγγραφές;"}, s.Messages.ToArray())
            Assert.Equal(0, CInt(Scalar("select count(*) from Driver where Driver_ID = @p0", id)))
            Assert.Equal(0, grid.RowCount)
        End Using
        ' The colliding driver inserted at the start is removed here.
        Exec("delete from Driver where Dr_LicenceNo = @p0", other)
    End Sub

    <Fact>
    Public Sub Gaz_Station_RefusesAWrongOrRepeatedTaxNumber()
        ' A station with this tax number is stored first, so the second number typed below repeats
        ' it.
        Exec("insert into Gaz_Station (GazSt_Descr, GazSt_AFM) values (N'Πρατήριο Α', '094012348')")
        Using main As New frm_Main
            main.Show()
            Dim f As Form = OpenFromMenu(main, "Πρατήρια Καυσίμων")
            Dim s As New UserScript
            Press(f, API.ButtonTag.tagNew)
            Box(f, "cmb_Descr").BoundText = "Πρατήριο Β"
            ' Both saves run in one Run with no answers queued, so each error box gets OK. The
            ' first number is refused as invalid and the second as already used.
            s.Run(Sub()
                      Box(f, "txt_afm").Num_Text = "094012346"
                      Press(f, API.ButtonTag.tagSave)
                      Box(f, "txt_afm").Num_Text = "094012348"
                      Press(f, API.ButtonTag.tagSave)
                  End Sub)
            Assert.Equal({"Μη έγκυρος Αριθμός Α.Φ.Μ.", "Υπάρχει καταχώρηση με το ίδιο ΑΦΜ."}, s.Messages.ToArray())
            ' Neither refused save stored the new station.
            Assert.Equal(0, CInt(Scalar("select count(*) from Gaz_Station where GazSt_Descr = N'Πρατήριο Β'")))

            ' No ΑΦΜ is no repeated ΑΦΜ: two stations without one are both stored.
            Dim names() As String = {Uniq("Πρατήριο "), Uniq("Πρατήριο ")}
            ' One No is queued. The first New meets the refused station still unsaved in the form
            ' and asks whether to save its changes; No drops it. The two unnamed-tax-number
            ' stations then save without any box.
            s.Run(Sub()
                      For Each name As String In names
                          Press(f, API.ButtonTag.tagNew)
                          Box(f, "cmb_Descr").BoundText = name
                          Press(f, API.ButtonTag.tagSave)
                      Next
                  End Sub, DialogResult.No)
            ' Only the refused Πρατήριο Β is left unsaved.
            Assert.Equal({"Να αποθηκευτούν οι αλλαγές της εγγραφής;"}, s.Messages.ToArray())
            ' Both stations are stored with an empty-string tax number, not NULL, and the repeat
            ' check did not stop the second one.
            Assert.Equal(2, CInt(Scalar("select count(*) from Gaz_Station where GazSt_Descr in (@p0, @p1) and GazSt_AFM = ''", names(0), names(1))))
        End Using
        Exec("delete from Gaz_Station where GazSt_AFM = '094012348'")
    End Sub

    <Fact>
    Public Sub Driver_Editor_KeepsTheDemoLimitOfTenDrivers()
        ' The program is pointed at the database from FreshConString. The final count of exactly
        ' 10 expects it to hold no drivers before the ten inserts.
        Globals.SetConString(Fx.FreshConString())
        For i As Integer = 1 To 10
            Exec("insert into Driver (Dr_LName) values (@p0)", Uniq("Οδηγός "))
        Next
        Using f As New frm_EditDriver
            ' The editor opens on the newest of the ten drivers, the highest ID.
            f.InitData(CInt(Scalar("select max(Driver_ID) from Driver")))
            f.Show()
            Dim s As New UserScript
            ' The eleventh driver is refused on save with the limit message, and the count stays
            ' at ten.
            s.Run(Sub()
                      Press(f, API.ButtonTag.tagNew)
                      Box(f, "txt_LName").Text = "Ενδέκατος"
                      Press(f, API.ButtonTag.tagSave)
                  End Sub)
            Assert.Equal({"Δεν επιτρέπεται η εισαγωγή περισσότερων από 10 εγγραφών."}, s.Messages.ToArray())
        End Using
        Assert.Equal(10, CInt(Scalar("select count(*) from Driver")))
    End Sub

    ' The passengers of a movement: chosen by ticking staff members (the list reads their number from its first
    ' column).
    <Fact>
    Public Sub SelectEmployees_RecordsTheTickedStaffAsPassengers()
        Exec("insert into F_Action (Action_Text) values (N'Μεταφορά')")
        ' The action just inserted is taken as the one with the highest ID.
        Dim action As Integer = CInt(Scalar("select max(Action_ID) from F_Action"))
        Dim a As String = Uniq("Επιβάτης Α"), b As String = Uniq("Επιβάτης Β")
        Exec("insert into Employee (Empl_LName) values (@p0)", a)
        Exec("insert into Employee (Empl_LName) values (@p0)", b)
        Dim ids As String() = {CStr(Scalar("select Empl_ID from Employee where Empl_LName = @p0", a)),
                               CStr(Scalar("select Empl_ID from Employee where Empl_LName = @p0", b))}
        Try
            Using f As New frm_SelectEmployees
                ' Init loads the passenger picker for this action. ShowDialog inside Run makes it
                ' modal, so the step queued for it can run.
                f.Init(action)
                Dim s As New UserScript
                s.On("frm_SelectEmployees", Sub(d)
                                                Dim g As Janus.Windows.GridEX.GridEX = Box(d, "GridEX2")
                                                For Each r As Janus.Windows.GridEX.GridEXRow In g.GetRows()
                                                    ' Rows are ticked by the Empl_ID cell. The rest of
                                                    ' the staff list is left unticked.
                                                    If ids.Contains(CStr(r.Cells("Empl_ID").Value)) Then r.IsChecked = True
                                                Next
                                                CType(Box(d, "ubt_OK"), Button).PerformClick()
                                            End Sub)
                s.Run(Sub() f.ShowDialog())
                Assert.Equal(DialogResult.OK, f.DialogResult)
                ' IDs comes back as a comma-separated string. Both sides are sorted, so the order
                ' of ticking does not matter.
                Assert.Equal(ids.OrderBy(Function(x) x), f.IDs.Split(","c).OrderBy(Function(x) x))
            End Using
            ' Confirming writes one Employee_Action row per ticked staff member.
            Assert.Equal(2, CInt(Scalar("select count(*) from Employee_Action where Action_ID = @p0", action)))
            ' Opened again, it shows them ticked.
            Using f As New frm_SelectEmployees
                f.Init(action)
                f.Show()
                Dim g As Janus.Windows.GridEX.GridEX = Box(f, "GridEX2")
                ' Read back by the first cell; this matches the ticking by Empl_ID only while
                ' Empl_ID is the grid's first column.
                Assert.Equal(ids.OrderBy(Function(x) x), g.GetCheckedRows().Select(Function(r) CStr(r.Cells(0).Value)).OrderBy(Function(x) x))
                f.Close()
            End Using
        Finally
            ' Cleanup runs even when an assertion fails. The link rows go first, then the action
            ' and the staff rows they name.
            Exec("delete from Employee_Action where Action_ID = @p0", action)
            Exec("delete from F_Action where Action_ID = @p0", action)
            Exec("delete from Employee where Empl_ID in (@p0, @p1)", ids(0), ids(1))
        End Try
    End Sub

    ' The municipality picker of the application's settings.
    <Fact>
    Public Sub LookUpOta_ReturnsTheChosenMunicipalityAndItsDistricts()
        Dim nomos As String = Uniq("Νομός ")
        ' Prefecture, municipality and district are chained. Each ID is read back to link the next
        ' insert.
        Exec("insert into Nomos (NomosDescr) values (@p0)", nomos)
        Dim nomosId As String = CStr(Scalar("select NomosID from Nomos where NomosDescr = @p0", nomos))
        Exec("insert into Torlafen_Ota (OtaDescr, NomosID) values (N'Δήμος Τεστ', @p0)", nomosId)
        Dim otaId As String = CStr(Scalar("select OtaID from Torlafen_Ota where NomosID = @p0", nomosId))
        Exec("insert into Torlafen_DD (OtaID, DDDescr) values (@p0, N'Δ.Δ. Τεστ')", otaId)
        Try
            Using host As New Form
                ' The picker sits alone on a bare host form, outside the settings window.
                Dim pick As New TorlafenSelectOtaDD
                host.Controls.Add(pick)
                host.Show()
                Dim s As New UserScript
                s.On("frm_LookUpOta", Sub(f)
                                          ' The look-up is filtered on the test municipality's
                                          ' name, searched, and confirmed on its first row.
                                          Box(f, "txt_OtaName").Text = "Δήμος Τεστ"
                                          CType(Box(f, "bt_Search"), Button).PerformClick()
                                          CType(Box(f, "bt_OK"), Button).PerformClick()
                                      End Sub)
                s.Run(Sub() ClickPicker(pick))
                Assert.Equal(otaId, CStr(pick.OtaID))
                Assert.Equal("Δήμος Τεστ", pick.OtaName)
                ' Choosing the municipality also fills the prefecture's description from the
                ' chained row.
                Assert.Equal(nomos, pick.NomosDescr)
                ' The picker's first combo box lists the chosen municipality's districts. Index 0
                ' is the only one inserted.
                pick.Controls.OfType(Of ComboBox)().First().SelectedIndex = 0
                Assert.Equal("Δ.Δ. Τεστ", pick.DDName)
            End Using
        Finally
            ' The rows are deleted in reverse order of insertion, children before parents.
            Exec("delete from Torlafen_DD where OtaID = @p0", otaId)
            Exec("delete from Torlafen_Ota where OtaID = @p0", otaId)
            Exec("delete from Nomos where NomosID = @p0", nomosId)
        End Try
    End Sub

    ' The garage takes its details from a supplier of the financial program, linked as the program does it (the
    ' link stored in Torlafen_DefaultValues, read at the start).
    <Fact>
    Public Sub Garage_Job_FilledFromTheFinancialSupplier_RefusedWhileInUse()
        Dim doy As String = Uniq("ΔΟΥ ")
        Dim supplier As String = Uniq("ΣΥΝΕΡΓΕΙΟ ΤΕΣΤ ")
        Dim oik As String = Fx.ConString(DbFixture.OikDb)
        Exec("insert into TORLAFEN_DOY (DOY_Descr) values (@p0)", doy)
        ' The supplier row, with ID 900, goes into the financial database, not the program's own
        ' one; it is removed by that ID in the Finally block.
        DbFixture.Exec(oik, "insert into OikProm (OikPromID, OikPromEponymia, OikPromEponymo, OikPromOnoma, OikPromAddress, OikPromZip, OikPromTel, OikPromAFM, OikDoyID, OikPoliID) " &
                            "values (900, @p0, '', '', N'Ηρώων Πολυτεχνείου 7', '41222', '2410666333', '123456783', 1, 1)", supplier)
        ' Linking both stores and reloads the link, so the garage window opened next finds the
        ' financial supplier.
        LinkFinancialDatabase(oik)
        Try
            Using main As New frm_Main
                main.Show()
                Dim f As Form = OpenFromMenu(main, "Συνεργεία")
                ' The narrow editor holds its whole toolbar.
                Assert.True(CType(Box(f, "Toolbar1"), Control).Controls.OfType(Of Button)().Max(Function(b As Button) b.Right) <= f.ClientSize.Width)
                Dim s As New UserScript
                ' With no garage stored the window opens on a blank record, and New asks whether to save it.
                s.Run(Sub() Press(f, API.ButtonTag.tagNew), DialogResult.No)
                ' Held as Object so BoundText and the picker click work through late binding.
                Dim name As Object = Box(f, "cmb_Descr")
                name.BoundText = supplier
                s.On("frm_LookUp_OikProm", Sub(lk)
                                               Dim g As Janus.Windows.GridEX.GridEX = Box(lk, "GridEX1")
                                               ' The supplier look-up must show exactly one row,
                                               ' the supplier inserted above, before OK takes it.
                                               Assert.Equal(1, g.RowCount)
                                               CType(Box(lk, "bt_OK"), Button).PerformClick()
                                           End Sub)
                s.On("frm_LookUp", Sub(lk) ChooseInLookUp(lk, doy))
                s.Run(Sub()
                          ' Both look-ups happen in one Run. Their steps were queued in the order
                          ' the windows appear: the supplier list first, then frm_LookUp for the
                          ' tax office.
                          ClickPicker(name)
                          ' Leaving the name fills the supplier's details.
                          Box(f, "txt_Contact").Focus()
                          Application.DoEvents()
                          ClickPicker(Box(f, "cmb_DOY"))
                      End Sub)
                Assert.Equal(supplier, name.BoundText)
                ' The supplier's tax number, address, city and phone now fill the garage's fields.
                Assert.Equal("123456783", Box(f, "txt_afm").Num_Text)
                Assert.Equal("Ηρώων Πολυτεχνείου 7", Box(f, "cmb_Addr").AddrRoad)
                Assert.Equal("ΛΑΡΙΣΑ", Box(f, "cmb_Addr").AddrCity)
                Assert.Equal("2410666333", Box(f, "txt_tel").Text)
                s.Run(Sub() Press(f, API.ButtonTag.tagSave))
                Assert.Empty(s.Messages)
                Dim id As String = Box(f, "txt_ID").Text
                ' One joined query checks name, tax number, postal code and tax office description
                ' of the stored garage.
                Assert.Equal(supplier & "|123456783|41222|" & doy,
                             Scalar("select Gar_Descr + '|' + Gar_AFM + '|' + Gar_Addr_TK + '|' + DOY_Descr from Garage join TORLAFEN_DOY on Gar_DOY_ID = DOY_ID where Gar_ID = @p0", id))

                ' The contact name is edited and saved, then read back from the database.
                Press(f, API.ButtonTag.tagEdit)
                Box(f, "txt_Contact").Text = "Καραλής Γιώργος"
                s.Run(Sub() Press(f, API.ButtonTag.tagSave))
                Assert.Equal("Καραλής Γιώργος", Scalar("select Gar_ContactName from Garage where Gar_ID = @p0", id))

                ' A repair names it: refused.
                Exec("insert into Repair (Gar_ID) values (@p0)", id)
                ' After the confirmation, the last message is the failure report naming the
                ' repair's foreign key.
                s.Run(Sub() Press(f, API.ButtonTag.tagDelete), DialogResult.Yes)
                Assert.Contains("Repair_FK_Garage", s.Messages.Last())
                Exec("delete from Repair where Gar_ID = @p0", id)
                ' With the repair row gone, the delete succeeds and the garage row is removed.
                s.Run(Sub() Press(f, API.ButtonTag.tagDelete), DialogResult.Yes)
                Assert.Equal(0, CInt(Scalar("select count(*) from Garage where Gar_ID = @p0", id)))
            End Using
        Finally
            ' An empty string unlinks the financial database again, even when an assertion above
            ' failed.
            LinkFinancialDatabase("")
            DbFixture.Exec(oik, "delete from OikProm where OikPromID = 900")
            Exec("delete from TORLAFEN_DOY where DOY_Descr = @p0", doy)
        End Try
    End Sub

#Region "Driving the forms"
    ''' <summary>
    ''' Stores the financial database's link as frm_ManageDB does (by name in Torlafen_DefaultValues;
    ''' empty unlinks) and reads it back as the program's start does.
    ''' </summary>
    Private Sub LinkFinancialDatabase(ByVal cs As String)
        ' Two values are written: the connection string, and Oik_Connected as "1" when a string is
        ' given or "0" for an empty one.
        For Each v As String() In {New String() {"Oik_ConString", cs}, New String() {"Oik_Connected", If(cs = "", "0", "1")}}
            Provide_Data.UpdateSqlDefaultValue_ByValName(New Objects.DefaultValue With {.DefValueName = v(0), .DefValue = v(1)})
        Next
        ' Start.Load_Values rereads the stored values into the program's globals.
        Start.Load_Values()
        ' When unlinking, Globals.Oik_ConString is set back to the fixture's financial database
        ' string after the reload.
        If cs = "" Then Globals.Oik_ConString = Fx.ConString(DbFixture.OikDb)
    End Sub

    ''' <summary>A picker on a window of its own, after choosing the row with the given text in frm_LookUp.</summary>
    Private Shared Function PickFromLookUp(ByVal list As String, ByVal twoColumns As Boolean, ByVal text As String,
                                           Optional ByVal choose As System.Action(Of Form) = Nothing) As TorlafenSelectTextBox
        ' The picker needs a shown parent form before its button can open the look-up.
        Dim host As New Form
        Dim pick As New TorlafenSelectTextBox
        host.Controls.Add(pick)
        host.Show()
        ' The list name and column choice are passed on; the three remaining arguments are given
        ' empty.
        pick.Init(list, twoColumns, "", "", "")
        Dim s As New UserScript
        ' Without a choose step the look-up is filtered, searched and confirmed on its first row.
        ' With one, the filter is typed and the step takes over; OK follows only if the step left
        ' the look-up open.
        s.On("frm_LookUp", Sub(f)
                               If choose Is Nothing Then
                                   ChooseInLookUp(f, text)
                               Else
                                   Box(f, "txt_Filter").Text = text
                                   choose(f)
                                   If f.Visible Then CType(Box(f, "bt_OK"), Button).PerformClick()
                               End If
                           End Sub)
        s.Run(Sub() ClickPicker(pick))
        ' The host is closed, but the returned picker keeps its BoundID and BoundText, which the
        ' callers read.
        host.Close()
        Return pick
    End Function

    ''' <summary>Types the text into frm_LookUp's filter, searches and takes the first row.</summary>
    Private Shared Sub ChooseInLookUp(ByVal f As Form, ByVal text As String)
        Box(f, "txt_Filter").Text = text
        CType(Box(f, "bt_Search"), Button).PerformClick()
        ' OK takes the first row of the search result, so the filter text must match only the
        ' wanted row first.
        CType(Box(f, "bt_OK"), Button).PerformClick()
    End Sub

    ''' <summary>The "..." button of a picker control.</summary>
    Private Shared Sub ClickPicker(ByVal picker As Control)
        ' The picker's "..." button is taken to be its first Button child.
        picker.Controls.OfType(Of Button)().First().PerformClick()
    End Sub

    ''' <summary>A button of a search form's toolbar, by its tag (NEW, EDIT, ...).</summary>
    Private Shared Sub ClickToolBar(ByVal f As Form, ByVal tag As String)
        Dim bar As ToolBar = Box(f, "ToolBar1")
        ' Search form toolbars hold ToolBarButton items, which are not controls and have no
        ' PerformClick. The button is found by its Tag compared as text.
        Dim b As ToolBarButton = bar.Buttons.Cast(Of ToolBarButton)().First(Function(x) CStr(x.Tag) = tag)
        ' The protected OnButtonClick is invoked through reflection. It raises ButtonClick with
        ' that button, as a real click does.
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, New Object() {New ToolBarButtonClickEventArgs(b)})
    End Sub

    Private Shared Sub DoubleClick(ByVal c As Control)
        ' OnDoubleClick is protected, so it is reached through reflection on the control's own
        ' type, raising the control's DoubleClick event.
        c.GetType().GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Clicks a menu entry of the main window and returns the window it opened.</summary>
    Private Shared Function OpenFromMenu(ByVal main As frm_Main, ByVal text As String) As Form
        ' Only the entries one level below the top menus are searched.
        For Each top As MenuItem In main.Menu.MenuItems
            For Each item As MenuItem In top.MenuItems
                If item.Text = text Then
                    item.PerformClick()
                    ' Pumping messages lets the opened window become the active MDI child before
                    ' it is returned.
                    Application.DoEvents()
                    Return main.ActiveMdiChild
                End If
            Next
        Next
        ' No entry with this text throws, so a renamed menu entry fails the test at once.
        Throw New ArgumentException(text)
    End Function

    ''' <summary>Clicks the button of the edit form's toolbar that raises the given tag.</summary>
    Private Shared Sub Press(ByVal f As Form, ByVal tag As API.ButtonTag)
        ' The edit form's toolbar is found by name anywhere in the form, and its child buttons are
        ' matched by a Tag of type API.ButtonTag.
        For Each c As Control In f.Controls.Find("Toolbar1", True)(0).Controls
            If TypeOf c.Tag Is API.ButtonTag AndAlso CInt(c.Tag) = CInt(tag) Then
                CType(c, Button).PerformClick()
                Application.DoEvents()
                Return
            End If
        Next
        ' If no button carries the tag, an exception names the tag.
        Throw New ArgumentException(tag.ToString())
    End Sub

    Private Shared Function Box(ByVal f As Control, ByVal name As String) As Object
        ' The first control with the name anywhere under f is returned as Object, so callers can
        ' use late binding. A missing name leaves the array empty and indexing it throws.
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Runs an action as a person would meet its windows: each message box is recorded (its text)
    ''' and answered with the next given answer (OK when none is left); each step given for a
    ''' window runs once that window is the one on top. A script that stalls closes what is open
    ''' after 20 seconds.
    ''' </summary>
    Private Class UserScript
        ''' <summary>
        ''' This holds the text of each message box met during the latest Run, in order.
        ''' </summary>
        Public ReadOnly Messages As New List(Of String)
        ''' <summary>
        ''' The steps are matched strictly in order: only the front step is ever compared with the
        ''' top window.
        ''' </summary>
        Private ReadOnly Steps As New Queue(Of KeyValuePair(Of String, System.Action(Of Form)))
        Private Answers As Queue(Of DialogResult)
        ''' <summary>
        ''' These are the window instances already given a step, so one window never takes two
        ''' steps. A new instance of the same form can take the next one.
        ''' </summary>
        Private ReadOnly Handled As New HashSet(Of Form)
        ''' <summary>
        ''' This counts the Run calls in progress across all scripts, nested ones included.
        ''' </summary>
        Public Shared Running As Integer

        ''' <summary>When the window named opens, do this in it.</summary>
        Public Function [On](ByVal formName As String, ByVal work As System.Action(Of Form)) As UserScript
            ' Returning Me lets On calls be chained.
            Steps.Enqueue(New KeyValuePair(Of String, System.Action(Of Form))(formName, work))
            Return Me
        End Function

        Public Sub Run(ByVal action As System.Action, ByVal ParamArray answers() As DialogResult)
            ' Each Run starts with empty messages, so assertions such as Last see only this Run's
            ' boxes.
            Messages.Clear()
            Me.Answers = New Queue(Of DialogResult)(answers)
            Dim deadline As Date = Now.AddSeconds(20)
            ' This is a Windows Forms timer, so it ticks on the UI thread. It keeps ticking while
            ' the action blocks in ShowDialog or a message box, whose loops pump its messages.
            Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   Dim top As Form = Nothing
                                   ' The last visible modal form in OpenForms is taken as the one
                                   ' on top.
                                   For Each f As Form In Application.OpenForms
                                       If f.Visible AndAlso f.Modal Then top = f
                                   Next
                                   If top Is Nothing Then Return
                                   ' Message boxes are recognised by the runtime type name of
                                   ' their window.
                                   If top.GetType().Name = "MessageBoxForm" Then
                                       Answer(top)
                                   ElseIf Steps.Count > 0 AndAlso Steps.Peek().Key = top.Name AndAlso Not Handled.Contains(top) Then
                                       Handled.Add(top)
                                       ' Run from the window's own messages, not inside this tick, so the
                                       ' windows the step opens are met by later ticks.
                                       Dim work As System.Action(Of Form) = Steps.Dequeue().Value
                                       Dim w As Form = top
                                       ' BeginInvoke posts the step to the window's message queue,
                                       ' so it runs after this tick returns.
                                       top.BeginInvoke(New MethodInvoker(Sub() work(w)))
                                   ElseIf Now > deadline Then
                                       Messages.Add("stalled in " & top.Name)
                                       top.Close()
                                   End If
                               End Sub
            ' The timer starts before the action, because the action blocks until its windows
            ' close.
            t.Start()
            Running += 1
            Try
                action()
            Finally
                Running -= 1
                ' Running is lowered and the timer disposed even if the action throws, so a failed
                ' Run stops answering windows.
                t.Dispose()
            End Try
        End Sub

        Private Sub Answer(ByVal box As Form)
            ' The next queued answer is used, or OK once the queue is empty. The text AnswerBox
            ' returns for the box is recorded.
            Messages.Add(AnswerBox(box, If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)))
        End Sub
    End Class
#End Region

End Class
