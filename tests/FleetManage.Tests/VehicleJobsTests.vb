Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports WinApp = System.Windows.Forms.Application
Imports Fleet_Manage.Client
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

''' <summary>
''' The vehicle jobs and the per-vehicle registers as a person does them through the program's own
''' forms: the search form, its New and Edit buttons, the edit form's toolbar, the vehicle picker,
''' the confirmations and the database's refusals.
''' </summary>
Public Class VehicleJobsTests
    Inherits DbTest

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test in this class starts logged in as
    ''' admin.
    ''' </summary>
    Public Sub New(ByVal fx As DbFixture)
        MyBase.New(fx)
        Using login As New frm_Login
            Assert.True(login.Check_User("admin", "admin"))
        End Using
    End Sub

    <Fact>
    Public Sub Vehicle_Job_CreateFindEditPickDelete()
        ' The plate is used below to find the new row again, both in the database and in the
        ' search grid.
        Dim plate As String = Uniq("ΚΗΧ-")
        ' Demo mode stays on: a database of its own keeps the job under its row limits.
        Globals.SetConString(Fx.FreshConString())
        ' The Finally puts the main connection string back even when an assertion fails, so later
        ' tests do not run against the fresh database.
        Try
            Using search As New frm_SearchVehicles
                search.Show()
                WinApp.DoEvents()
                ' New: the card opens empty and editable; the person types and saves, then closes.
                Using ui As New Screen
                    ui.On("frm_EditVehicles", Sub(f)
                                                  Typed(f, "txt_V_Plate", plate)
                                                  Typed(f, "txt_V_Descr", "Απορριμματοφόρο")
                                                  Typed(f, "txt_V_Color", "Λευκό")
                                                  ' Index 0 is the choice stored as active, as the
                                                  ' check of Vehicle_IsActive after the save shows.
                                                  Ctl(Of ComboBox)(f, "cmb_IsActive").SelectedIndex = 0
                                                  Tool(f, API.ButtonTag.tagSave)
                                                  ' A filled id box after Save shows the row was
                                                  ' inserted and the form took its new key.
                                                  Assert.NotEqual("", Ctl(f, "txt_Vehicle_ID").Text)
                                                  Tool(f, API.ButtonTag.tagClose)
                                              End Sub)
                    ClickTool(search, "NEW")
                    ' Done fails if any step was not reached or any step's checks threw.
                    ui.Done()
                End Using
                Dim id As Long = CLng(Scalar("select Vehicle_ID from Vehicle where Vehicle_PlateNo = @p0", plate))
                Assert.True(CBool(Scalar("select Vehicle_IsActive from Vehicle where Vehicle_ID = @p0", id)))

                ' Find: by plate, on the criteria tab.
                Ctl(Of TabControl)(search, "TabControl1").SelectedIndex = 0
                Typed(search, "txt_PlateNo", plate)
                Click(search, "bt_Search")
                Dim grid As Janus.Windows.GridEX.GridEX = Ctl(search, "GridEX1")
                ' Exactly one row must match the plate, and it must be the row just inserted.
                Assert.Equal(1, grid.RowCount)
                Assert.Equal(id, CLng(grid.GetRow().Cells("Vehicle_ID").Value))

                ' Edit: the card opens read-only; F2 makes it editable, F10 saves.
                Using ui As New Screen
                    ui.On("frm_EditVehicles", Sub(f)
                                                  ' On Edit the card opens read-only; after F10 it
                                                  ' must be read-only again.
                                                  Assert.True(Ctl(Of TextBox)(f, "txt_V_Descr").ReadOnly)
                                                  Tool(f, API.ButtonTag.tagEdit)
                                                  Typed(f, "txt_V_Descr", "Απορριμματοφόρο 16m³")
                                                  Tool(f, API.ButtonTag.tagSave)
                                                  Assert.True(Ctl(Of TextBox)(f, "txt_V_Descr").ReadOnly)
                                                  Tool(f, API.ButtonTag.tagClose)
                                              End Sub)
                    ClickTool(search, "EDIT")
                    ui.Done()
                End Using
                Assert.Equal("Απορριμματοφόρο 16m³", CStr(Scalar("select Vehicle_Descr from Vehicle where Vehicle_ID = @p0", id)))

                ' Pick: the vehicle box of the registers returns the id and "plate - description".
                Using host As New Form, box As New TorlafenSelectTextBoxVehicle
                    host.Controls.Add(box)
                    host.Show()
                    Dim changed As Boolean
                    AddHandler box.SelectionChanged, Sub() changed = True
                    Using ui As New Screen
                        ui.On("frm_LookUpVehicle", Sub(f)
                                                       Typed(f, "txt_Filter", plate)
                                                       Click(f, "bt_Search")
                                                       Click(f, "bt_OK")
                                                   End Sub)
                        ' The box's first child button opens frm_LookUpVehicle modally, so the
                        ' step for it is queued first.
                        box.Controls.OfType(Of Button)().First().PerformClick()
                        ui.Done()
                    End Using
                    Assert.True(changed)
                    ' The picked id and the text "plate - description" are both taken from the row
                    ' chosen in the lookup.
                    Assert.Equal(id, CLng(box.BoundID))
                    Assert.Equal(plate & " - Απορριμματοφόρο 16m³", box.BoundText)
                End Using
                ' Asked for one column, the lookup returns the plate alone.
                Using look As New frm_LookUpVehicle
                    ' The filter ends in the SQL wildcard, so it matches plates that begin with
                    ' the test's plate.
                    look.Init("Vehicle", False, plate & "%")
                    look.Show()
                    Click(look, "bt_OK")
                    Assert.Equal(plate, look.RetText)
                End Using

                ' Delete: refused while an inspection points at the vehicle, then done.
                Exec("insert into Kteo (Kteo_Vehicle_ID, Kteo_Comment) values (@p0, 'εκκρεμεί')", id)
                ' The steps run in this order: Delete, Yes to the confirmation, OK to the error,
                ' then Close, because the card stays open after the failed delete.
                Using ui As New Screen
                    ui.On("frm_EditVehicles", Sub(f) Tool(f, API.ButtonTag.tagDelete))
                    ui.Answer(DialogResult.Yes)
                    ui.Answer(DialogResult.OK)
                    ui.On("frm_EditVehicles", Sub(f) Tool(f, API.ButtonTag.tagClose))
                    ClickTool(search, "EDIT")
                    ui.Done()
                    ' Index 1 is the second box seen, the error; index 0 is the confirmation.
                    Assert.Equal("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή...", ui.Captions(1))
                    Assert.StartsWith("Υπάρχει εγγραφή συνδεδεμένη με το Όχημα.", ui.Messages(1))
                End Using
                ' With the referencing row gone, the same delete goes through.
                Exec("delete from Kteo where Kteo_Vehicle_ID = @p0", id)
                Using ui As New Screen
                    ' There is no Close step. After a successful delete the editor closes by
                    ' itself; otherwise ClickTool would not return and Done would report the
                    ' window left waiting.
                    ui.On("frm_EditVehicles", Sub(f) Tool(f, API.ButtonTag.tagDelete))
                    ui.Answer(DialogResult.Yes)
                    ClickTool(search, "EDIT")
                    ui.Done()
                End Using
                ' The grid has already been refreshed after the delete and lists no rows.
                Assert.Equal(0, grid.RowCount)
                Assert.Equal(0, CInt(Scalar("select count(*) from Vehicle where Vehicle_ID = @p0", id)))
                search.Close()
            End Using
        Finally
            Globals.SetConString(Fx.MainConString)
        End Try
    End Sub

    <Fact>
    Public Sub Insurance_Job_FromTheVehicleCard()
        Dim insurer As String = Uniq("Ασφαλιστική ")
        ' The insurer is inserted first, so the look-up in fill can find it by its full name.
        Exec("insert into Insur_Co (Insur_Co_Descr) values (@p0)", insurer)
        RegisterJob("ubt_Insurance", "frm_SearchInsurance", "frm_EditInsurance", "Insurance_ID",
            Sub(ui, f)
                Pick(ui, f, "cmb_Insur_Co", insurer)
                Typed(f, "txt_ContractNo", "ΣΥΜ-4471")
                PickDate(f, "dt_FromDate", #1/1/2024#)
                PickDate(f, "dt_ToDate", #12/31/2024#)
                ' The price is typed with a comma as the decimal mark; the check below expects it
                ' stored as 350.5.
                Typed(f, "txt_Price", "350,50")
            End Sub,
            Sub(ui, f) Typed(f, "txt_ContractNo", "ΣΥΜ-4472"),
            Sub(rid)
                Assert.Equal("ΣΥΜ-4472", CStr(Scalar("select Ins_ContractNo from Insurance where Insurance_ID = @p0", rid)))
                Assert.Equal(insurer, CStr(Scalar("select c.Insur_Co_Descr from Insurance i join Insur_Co c on c.Insur_Co_ID = i.Insur_Co_ID where Insurance_ID = @p0", rid)))
                Assert.Equal(350.5, CDbl(Scalar("select Ins_Price from Insurance where Insurance_ID = @p0", rid)))
            End Sub)
    End Sub

    <Fact>
    Public Sub Kteo_Job_FromTheVehicleCard()
        RegisterJob("ubt_Kteo", "frm_SearchKteo", "frm_EditKteo", "Kteo_ID",
            Sub(ui, f)
                Dim checked As DateTimePicker = Ctl(f, "dt_CDate")
                ' Each picker is checked before its value is set, so the date counts as entered.
                checked.Checked = True
                checked.Value = #3/10/2024#
                Dim expires As DateTimePicker = Ctl(f, "dt_EDate")
                expires.Checked = True
                expires.Value = #3/10/2026#
                Typed(f, "txt_Comment", "Χωρίς παρατηρήσεις")
            End Sub,
            Sub(ui, f) Typed(f, "txt_Comment", "Φθαρμένα ελαστικά"),
            Sub(rid)
                Assert.Equal("Φθαρμένα ελαστικά", CStr(Scalar("select Kteo_Comment from Kteo where Kteo_ID = @p0", rid)))
                ' The date literal is month-first, so the stored expiry is 10 March 2026.
                Assert.Equal(#3/10/2026#, CDate(Scalar("select Kteo_ExpireDate from Kteo where Kteo_ID = @p0", rid)))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExhaustGas_Card_Job_FromTheVehicleCard()
        RegisterJob("ubt_ExhaustGas_Card", "frm_SearchExhaustGas_Card", "frm_EditExhaustGas_Card", "E_ID",
            Sub(ui, f)
                PickDate(f, "dt_CDate", #5/2/2024#)
                ' The dates are picked through the calendar, as a person would, rather than by
                ' setting Value.
                PickDate(f, "dt_EDate", #5/2/2025#)
                Typed(f, "txt_Comment", "Εντός ορίων")
            End Sub,
            Sub(ui, f) Typed(f, "txt_Comment", "Οριακά εντός"),
            Sub(rid)
                Assert.Equal("Οριακά εντός", CStr(Scalar("select E_Comment from ExhaustGas_Card where E_ID = @p0", rid)))
                ' The expiry picked at creation is still stored after an edit that changed only
                ' the comment.
                Assert.Equal(#5/2/2025#, CDate(Scalar("select E_ExpireDate from ExhaustGas_Card where E_ID = @p0", rid)))
            End Sub)
    End Sub

    <Fact>
    Public Sub Fuel_Purchase_Job_FromTheVehicleCard()
        Dim station As String = Uniq("Πρατήριο ")
        Exec("insert into Gaz_Station (GazSt_Descr) values (@p0)", station)
        ' The VAT of the setting, as the program reads it at start.
        Globals.FPA = 24D
        RegisterJob("ubt_Fuel", "frm_SearchFuel_Purchase", "frm_EditFuel_Purchase", "F_Purchase_ID",
            Sub(ui, f)
                ' The new purchase already shows a running number (A/A) when the editor opens.
                Assert.NotEqual("", Ctl(Of Torlafen_NumericTextBox)(f, "txt_F_AA").Num_Text)
                Pick(ui, f, "cmb_Gaz_Station", station)
                ' No date: the box emptied with Delete.
                GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(f, "dt_Date"), {New KeyEventArgs(Keys.Delete)})
                Typed(f, "txt_InvoiceNo", "ΤΔΑ 1182")
                Typed(f, "txt_lt", "1,5")
                Typed(f, "txt_volume", "40")
            End Sub,
            Sub(ui, f)
                ' With no stored date the VAT of the setting is suggested for the amounts entered again.
                Assert.Equal("Προτ. Φ.Π.Α. (24%)", Ctl(f, "Label7").Text)
                ' Button1 is clicked, and then the price and volume are typed again.
                Click(f, "Button1")
                Typed(f, "txt_lt", "1,85")
                Typed(f, "txt_volume", "40")
                ' On through the fuel total to the other charges, which take the suggestion.
                Ctl(f, "txt_FuelPrice").Focus()
                Ctl(f, "txt_PriceMisc").Focus()
                ' Today: the day the box shows when it is empty.
                PickDate(f, "dt_Date", Date.Today)
                Typed(f, "txt_InvoiceNo", "ΤΔΑ 1183")
            End Sub,
            Sub(rid)
                Assert.Equal("ΤΔΑ 1183", CStr(Scalar("select F_Purchase_InvoiceNo from Fuel_Purchase where F_Purchase_ID = @p0", rid)))
                Assert.Equal(Date.Today, CDate(Scalar("select F_Purchase_Date from Fuel_Purchase where F_Purchase_ID = @p0", rid)))
                Assert.Equal(40.0, CDbl(Scalar("select F_Purchase_volume from Fuel_Purchase where F_Purchase_ID = @p0", rid)))
                Assert.Equal(1.85, CDbl(Scalar("select F_Purchase_price_lt from Fuel_Purchase where F_Purchase_ID = @p0", rid)), 3)
                ' The other charges are 24% of the fuel total: 1.85 × 40 = 74.00, and 74.00 × 0.24
                ' = 17.76, compared to 3 decimal places.
                Assert.Equal(17.76, CDbl(Scalar("select F_Purchase_Price_misc from Fuel_Purchase where F_Purchase_ID = @p0", rid)), 3)
                Assert.Equal(station, CStr(Scalar("select g.GazSt_Descr from Fuel_Purchase p join Gaz_Station g on g.GazSt_ID = p.GazSt_ID where F_Purchase_ID = @p0", rid)))
            End Sub)
    End Sub

    <Fact>
    Public Sub Repair_Job_FromTheVehicleCard_WithItsWorks()
        Dim work As String = Uniq("Αλλαγή λαδιών ")
        ' The work is inserted first, so the selection list in change has a row with this
        ' description to tick.
        Exec("insert into Works (Work_Descr) values (@p0)", work)
        RegisterJob("ubt_Repair", "frm_SearchRepair", "frm_EditRepair", "Repair_ID",
            Sub(ui, f)
                ' The new repair already shows a running number (A/A) when the editor opens.
                Assert.NotEqual("", Ctl(Of Torlafen_NumericTextBox)(f, "txt_R_AA").Num_Text)
                PickDate(f, "dt_Date", #4/15/2024#)
                Typed(f, "txt_InvoiceNo", "ΤΠΥ 77")
                Typed(f, "txt_Amount_Parts", "120")
                Typed(f, "txt_Amount_Work", "80")
            End Sub,
            Sub(ui, f)
                ' "Εκτ.": the repair's own report, previewed; the editor stays open.
                ui.Next("frm_SelectReportSmall", Sub(d)
                                                     Click(d, "bt_PrintPre")
                                                     ' Exactly one preview window must be open; the
                                                     ' viewer's first child control holds the rendered
                                                     ' text, which must include the invoice number.
                                                     Dim view As Form = WinApp.OpenForms.OfType(Of frm_Print)().Single()
                                                     Assert.Contains("ΤΠΥ 77", Ctl(view, "CrystalReportViewer1").Controls(0).Text)
                                                     view.Close()
                                                     ' The preview is closed first, then the selection
                                                     ' dialog, and control returns to the repair editor.
                                                     d.Close()
                                                 End Sub)
                Tool(f, API.ButtonTag.tagPrint)
                ' "Επιλογή": tick the work done; the repair's works grid then lists it.
                ui.Next("frm_SelectWorks", Sub(w)
                                               Dim list As Janus.Windows.GridEX.GridEX = Ctl(w, "GridEX2")
                                               ' The row is found by its description, so rows
                                               ' already in the list are left unticked.
                                               list.GetRows().First(Function(r) CStr(r.Cells("Work_Descr").Value) = work).IsChecked = True
                                               Click(w, "ubt_OK")
                                           End Sub)
                Click(f, "ubt_Select")
                Dim works As Janus.Windows.GridEX.GridEX = Ctl(f, "GridEX1")
                ' After OK in the selection list, the repair's own works grid shows the ticked
                ' work in its first row.
                Assert.Equal(work, CStr(works.GetRow(0).Cells("Work_Descr").Value))
                Typed(f, "txt_InvoiceNo", "ΤΠΥ 78")
            End Sub,
            Sub(rid)
                Assert.Equal("ΤΠΥ 78", CStr(Scalar("select Repair_InvoiceNo from Repair where Repair_ID = @p0", rid)))
                Assert.Equal(work, CStr(Scalar("select w.Work_Descr from Repair_Works r join Works w on w.Work_ID = r.Work_ID where r.Repair_ID = @p0", rid)))
            End Sub)
    End Sub

    <Fact>
    Public Sub F_Action_Job_FromTheVehicleCard_WithPassengersAndEvents()
        ' Demo mode stays on: a database of its own keeps the job under its row limits.
        Globals.SetConString(Fx.FreshConString())
        Dim plate As String = Uniq("ΚΗΚ-")
        ' The vehicle is created through another test class's helper, in the fresh database.
        Dim vid As Long = DataJobsTests.NewVehicle(plate)
        ' Insured for the trip's date, so the save asks nothing.
        Exec("insert into Insurance (Vehicle_ID, Ins_FromDate, Ins_ToDate) values (@p0, '2024-01-01', '2024-12-31')", vid)
        Dim passenger As String = Uniq("Σταυρίδης ")
        Exec("insert into Employee (Empl_FName, Empl_LName) values ('Νίκος', @p0)", passenger)
        Dim incident As String = Uniq("Τρακάρισμα ")
        Exec("insert into Event_Type (Event_Type_Descr) values (@p0)", incident)
        ' A shift of the settings: the movement stores its text.
        Exec("insert into Torlafen_DefaultValues (AppID, DefValueName, DefValue) values (71, 'Vardia_1', @p0)", "Πρωινή")
        Dim driver As String = Uniq("Καραγιάννης ")
        Exec("insert into Driver (Dr_FName, Dr_LName) values ('Γιώργος', @p0)", driver)
        Try
            Using card As New frm_EditVehicles
                card.InitData(CInt(vid))
                card.Show()
                ' The card's button opens the register as a form owned by the card, which is found
                ' by Name.
                Click(card, "ubt_F_Actions")
                Dim reg As Form = card.OwnedForms.Single(Function(f) f.Name = "frm_SearchF_Action")
                ' The driver filter lists the drivers by surname.
                Dim drivers As Janus.Windows.EditControls.UIComboBox = Ctl(reg, "cmb_Driver")
                ' The combo must hold exactly one entry, this driver's surname.
                Assert.Equal({driver}, Enumerable.Range(0, drivers.Items.Count).Select(Function(i) drivers.Items(i).Text).ToArray())
                Dim grid As Janus.Windows.GridEX.GridEX = Ctl(reg, "GridEX1")
                ' New: the trip order with the vehicle preset and the next A/A.
                Using ui As New Screen
                    ui.On("frm_EditF_Action", Sub(f)
                                                  ' The editor opens with the card's vehicle already
                                                  ' bound.
                                                  Assert.Equal(vid, CLng(Ctl(Of TorlafenSelectTextBoxVehicle)(f, "cmb_Vehicle").BoundID))
                                                  Assert.NotEqual("", Ctl(Of Torlafen_NumericTextBox)(f, "txt_Action_Order_No").Num_Text)
                                                  ' All three dates are set to the same day, within
                                                  ' the insurance cover.
                                                  For Each d As String In {"dt_Date_Order_Start", "dt_Date_Action_Start", "dt_Date_Action_End"}
                                                      PickDate(f, d, #9/2/2024#)
                                                  Next
                                                  Typed(f, "txt_Destination", "ΧΥΤΑ Ταγαράδων")
                                                  Typed(f, "txt_S_Place", "Δημαρχείο")
                                                  Typed(f, "txt_E_Place", "Αμαξοστάσιο")
                                                  Ctl(Of Janus.Windows.EditControls.UIComboBox)(f, "cmb_Vardies").SelectedIndex = 0
                                                  ' The odometer readings go from 12500 to 12580; the
                                                  ' check after the save shows the end reading copied
                                                  ' to the vehicle.
                                                  Ctl(Of Torlafen_NumericTextBox)(f, "txt_Num_Start_Km").Num_Text = "12500"
                                                  Ctl(Of Torlafen_NumericTextBox)(f, "txt_Num_End_Km").Num_Text = "12580"
                                                  Tool(f, API.ButtonTag.tagSave)
                                                  Assert.NotEqual("", Ctl(f, "txt_ID").Text)
                                                  Tool(f, API.ButtonTag.tagClose)
                                              End Sub)
                    ClickTool(reg, "NEW")
                    ui.Done()
                End Using
                Assert.Equal(1, grid.RowCount)
                ' The new movement's id is read from the register's only row and used in the
                ' database checks below.
                Dim id As Long = CLng(grid.GetRow().Cells("Action_ID").Value)
                Assert.Equal(12580L, CLng(Scalar("select Vehicle_End_Km from Vehicle where Vehicle_ID = @p0", vid)))

                ' Edit: passengers ("Επιλογή") and an incident ("Νέα Εγγραφή" on the events tab).
                Using ui As New Screen
                    ui.On("frm_EditF_Action", Sub(f)
                                                  ' The stored end place and shift are shown again.
                                                  Assert.Equal("Αμαξοστάσιο", Ctl(f, "txt_E_Place").Text)
                                                  Assert.Equal("Πρωινή", Ctl(f, "cmb_Vardies").Text)
                                                  Tool(f, API.ButtonTag.tagEdit)
                                                  ' Queued while this step runs, at the front, so it
                                                  ' handles the employee list that ubt_Select opens
                                                  ' modally.
                                                  ui.Next("frm_SelectEmployees", Sub(w)
                                                                                     Dim list As Janus.Windows.GridEX.GridEX = Ctl(w, "GridEX2")
                                                                                     list.GetRows().First(Function(r) CStr(r.Cells("Empl_LName").Value) = passenger).IsChecked = True
                                                                                     Click(w, "ubt_OK")
                                                                                 End Sub)
                                                  Click(f, "ubt_Select")
                                                  ' The employee ticked in the list must appear in the
                                                  ' first row of the movement's passenger grid.
                                                  Assert.Equal(passenger, CStr(Ctl(Of Janus.Windows.GridEX.GridEX)(f, "GridEX1").GetRow(0).Cells("Empl_LName").Value))
                                                  ' ubt_NewEvent opens an event card modally; the step
                                                  ' saves the incident and closes the card.
                                                  ui.Next("frm_EditF_Event", Sub(ev)
                                                                                 Pick(ui, ev, "cmb_Event_Type", incident)
                                                                                 Typed(ev, "txt_Text", "Γρατζουνιά στον προφυλακτήρα")
                                                                                 Tool(ev, API.ButtonTag.tagSave)
                                                                                 Tool(ev, API.ButtonTag.tagClose)
                                                                             End Sub)
                                                  Click(f, "ubt_NewEvent")
                                                  ' The events grid must then list exactly one
                                                  ' incident.
                                                  Assert.Equal(1, Ctl(Of Janus.Windows.GridEX.GridEX)(f, "GridEX2").RowCount)
                                                  Typed(f, "txt_Destination", "ΧΥΤΑ Θεσσαλονίκης")
                                                  ' New, cancelled at the question on the unsaved change, keeps the edit.
                                                  ui.Next("MessageBox", Sub(b) b.Controls.OfType(Of Button)().First(Function(x) x.Text = "Cancel").PerformClick())
                                                  Tool(f, API.ButtonTag.tagNew)
                                                  Assert.Equal("ΧΥΤΑ Θεσσαλονίκης", Ctl(f, "txt_Destination").Text)
                                                  Tool(f, API.ButtonTag.tagSave)
                                                  Tool(f, API.ButtonTag.tagClose)
                                              End Sub)
                    ClickTool(reg, "EDIT")
                    ui.Done()
                End Using
                Assert.Equal("ΧΥΤΑ Θεσσαλονίκης", CStr(Scalar("select Action_Destination from F_Action where Action_ID = @p0", id)))
                Assert.Equal("Πρωινή", CStr(Scalar("select Vardia from F_Action where Action_ID = @p0", id)))
                Assert.Equal("Αμαξοστάσιο", CStr(Scalar("select Action_End_Place from F_Action where Action_ID = @p0", id)))
                ' Exactly one passenger row is stored for the movement.
                Assert.Equal(1, CInt(Scalar("select count(*) from Employee_Action where Action_ID = @p0", id)))
                Assert.Equal("Γρατζουνιά στον προφυλακτήρα", CStr(Scalar("select Event_Text from Event where Action_ID = @p0", id)))

                ' Delete: refused while the movement has an incident; the incident is deleted from
                ' its own card (double-click on the events grid), then the movement.
                Using ui As New Screen
                    ' In queue order: Delete, Yes, OK to the refusal, then the second step on the
                    ' still-open editor, then the Yes added before the click.
                    ui.On("frm_EditF_Action", Sub(f) Tool(f, API.ButtonTag.tagDelete))
                    ui.Answer(DialogResult.Yes)
                    ui.Answer(DialogResult.OK)
                    ui.On("frm_EditF_Action", Sub(f)
                                                  ' Inside the step the queue is the event delete,
                                                  ' then the Yes queued earlier, then this Yes added
                                                  ' last. Both are Yes, so it does not matter which
                                                  ' box each one answers.
                                                  ui.Next("frm_EditF_Event", Sub(ev) Tool(ev, API.ButtonTag.tagDelete))
                                                  ui.Answer(DialogResult.Yes)
                                                  ' The events tab is selected, so the double-click
                                                  ' reaches a visible grid.
                                                  Dim events As Janus.Windows.GridEX.GridEX = Shown(Ctl(f, "GridEX2"))
                                                  ' OnDoubleClick is protected and is invoked through
                                                  ' reflection; it opens the event's own card, where
                                                  ' the queued Delete runs.
                                                  GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(events, {EventArgs.Empty})
                                                  Assert.Equal(0, events.RowCount)
                                                  ' With the incident gone, the movement's delete goes
                                                  ' through and the editor closes by itself, so no
                                                  ' Close step follows.
                                                  Tool(f, API.ButtonTag.tagDelete)
                                              End Sub)
                    ui.Answer(DialogResult.Yes)
                    ClickTool(reg, "EDIT")
                    ui.Done()
                    ' Index 1 is the refusal; index 0 is the first confirmation.
                    Assert.Equal("Παρουσιάστηκε πρόβλημα κατά την διαγραφή...", ui.Captions(1))
                    Assert.StartsWith("Υπάρχει Συμβάν στην Κίνηση.", ui.Messages(1))
                End Using
                Assert.Equal(0, grid.RowCount)
                ' The delete also removed the movement's passenger rows.
                Assert.Equal(0, CInt(Scalar("select count(*) from Employee_Action where Action_ID = @p0", id)))
                card.Close()
                Exec("delete from Insurance where Vehicle_ID = @p0", vid)
            End Using
        Finally
            Globals.SetConString(Fx.MainConString)
        End Try
    End Sub

    <Fact>
    Public Sub Vehicle_New_RefusedInDemoModeFromTheSixthVehicle()
        ' Vehicles are added through the helper until the demo count reaches 5, whatever the
        ' database held before.
        Do While Globals.Demo_Count("Vehicle") < 5
            DataJobsTests.NewVehicle()
        Loop
        Assert.True(Globals.Mode_Demo)
        Using search As New frm_SearchVehicles, ui As New Screen
            search.Show()
            ' The refusal box is answered OK, and it must be the only box seen.
            ui.Answer(DialogResult.OK)
            ClickTool(search, "NEW")
            ui.Done()
            Assert.Equal("Δεν επιτρέπεται η εισαγωγή περισσότερων από 5 εγγραφών.", ui.Messages.Single())
            ' The refusal opens no editor owned by the search form.
            Assert.Null(search.OwnedForms.FirstOrDefault())
            search.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Vehicles_GridLayout_KeptForTheUserOverReopens()
        ' The user's layout file, in the folder the main window makes at start.
        Dim file As String = IO.Path.Combine(WinApp.StartupPath, "1032", Globals.UserName & "_Vehicles.gxl")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
        ' The file is deleted before the first open, so that open starts from the default layout,
        ' in which the color column is visible.
        IO.File.Delete(file)
        Try
            For i As Integer = 1 To 3
                Using search As New frm_SearchVehicles
                    search.Show()
                    WinApp.DoEvents()
                    Dim grid As Janus.Windows.GridEX.GridEX = Ctl(search, "GridEX1")
                    Dim color As Janus.Windows.GridEX.GridEXColumn = grid.RootTable.Columns("Vehicle_Color")
                    ' The column is visible only on the first open; the second and third opens
                    ' read the layout saved when the form closed, with the column hidden.
                    Assert.Equal(i = 1, color.Visible)
                    ' Hidden with the menu of a right-click on its header.
                    If i = 1 Then RightClickMenu(grid, -1, "Vehicle_Color", "Απόκρυψη Στήλης")
                    Assert.False(color.Visible)
                    search.Close()
                End Using
                ' Each close writes the layout file, not only the first one.
                Assert.True(IO.File.Exists(file), "no layout file after close " & i)
            Next
        Finally
            ' The Finally deletes the file, so later tests start from the default layout.
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub Vehicles_DeleteRecords_OnARightClickedSelection_DeletesAllItsRows()
        ' The shared prefix lets one LIKE search and one count cover both vehicles.
        Dim prefix As String = Uniq("ΜΔΡ-")
        DataJobsTests.NewVehicle(prefix & "1")
        DataJobsTests.NewVehicle(prefix & "2")
        Using search As New frm_SearchVehicles
            search.Show()
            WinApp.DoEvents()
            Ctl(Of TabControl)(search, "TabControl1").SelectedIndex = 0
            Typed(search, "txt_PlateNo", prefix)
            Click(search, "bt_Search")
            Dim grid As Janus.Windows.GridEX.GridEX = Ctl(search, "GridEX1")
            Assert.Equal(2, grid.RowCount)
            ' Both rows chosen (the first is, Ctrl+click adds the second), then a right-click on the second.
            grid.Controls.OfType(Of DataGridView)().First().Rows(1).Selected = True
            Using ui As New Screen
                ' The single Yes answers the one confirmation, which covers both selected rows.
                ui.Answer(DialogResult.Yes)
                RightClickMenu(grid, 1, "Vehicle_PlateNo", "Διαγραφή εγγραφών")
                ui.Done()
            End Using
            ' No vehicle with the prefix remains, so the delete acted on the whole selection, not
            ' only the right-clicked row.
            Assert.Equal(0, CInt(Scalar("select count(*) from Vehicle where Vehicle_PlateNo like @p0", prefix & "%")))
            search.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Registers_RefuseToSaveWhatTheirRulesForbid()
        ' A new vehicle has no insurance, gas card or inspection rows, so any stored row would
        ' show in the count at the end.
        Dim vid As Long = DataJobsTests.NewVehicle()
        Dim refused As New List(Of String)
        ' Each editor as its register opens it for the vehicle; Save is refused with a message and
        ' nothing is stored.
        Dim tryToSave = Sub(f As Form, fill As Action(Of Form))
                            ' The step fills the form, saves, checks the id box is still empty and
                            ' closes. The Answer handles the refusal box, and the editor's modal
                            ' loop lets the Screen timer act.
                            Using ui As New Screen
                                ui.On(f.Name, Sub(e)
                                                  fill(e)
                                                  Tool(e, API.ButtonTag.tagSave)
                                                  Assert.Equal("", Ctl(e, "txt_ID").Text)
                                                  Tool(e, API.ButtonTag.tagClose)
                                              End Sub)
                                ui.Answer(DialogResult.OK)
                                f.ShowDialog()
                                ui.Done()
                                ' Single fails unless Save raised exactly one box.
                                refused.Add(ui.Messages.Single())
                            End Using
                            ' These editors are created with New outside a Using block, so each is
                            ' disposed here.
                            f.Dispose()
                        End Sub
        Dim insurance As New frm_EditInsurance
        ' PreloadData receives the vehicle's id and a description before InitData.
        insurance.PreloadData(CInt(vid), "όχημα")
        insurance.InitData(-1)
        ' Only the contract number is typed, so the insurer is left empty and that refusal is
        ' expected.
        tryToSave(insurance, Sub(f) Typed(f, "txt_ContractNo", "ΣΥΜ-1"))
        Dim card As New frm_EditExhaustGas_Card
        card.PreloadData(CInt(vid), "όχημα")
        card.InitData(-1)
        ' The check date is tomorrow, one day past today.
        tryToSave(card, Sub(f) PickDate(f, "dt_CDate", Date.Today.AddDays(1)))
        Dim kteo As New frm_EditKteo
        kteo.PreloadData(CInt(vid), "όχημα")
        kteo.InitData(-1)
        tryToSave(kteo, Sub(f)
                            ' The expiry date, 9 March 2024, is one day before the check date, 10
                            ' March 2024.
                            For Each d In {New KeyValuePair(Of String, Date)("dt_CDate", #3/10/2024#), New KeyValuePair(Of String, Date)("dt_EDate", #3/9/2024#)}
                                Dim p As DateTimePicker = Ctl(f, d.Key)
                                p.Checked = True
                                p.Value = d.Value
                            Next
                        End Sub)
        ' The messages are in the order the three editors ran: insurance, gas card, then
        ' inspection.
        Assert.Equal({"Το πεδίο 'Ασφαλιστική Εταιρεία' δεν μπορεί να είναι κενό.",
                      "H 'Ημ/νία Ελέγχου' δεν γίνεται να είναι μεγαλύτερη της σημερινής",
                      "H 'Ημ/νία Επόμενου Ελέγχου' δεν γίνεται να είναι μικρότερη της 'Ημ/νίας Ελέγχου'"}, refused.ToArray())
        ' The three counts added together are 0: none of the refused saves stored a row.
        Assert.Equal(0, CInt(Scalar("select (select count(*) from Insurance where Vehicle_ID = @p0) + (select count(*) from ExhaustGas_Card where E_Vehicle_ID = @p0) + (select count(*) from Kteo where Kteo_Vehicle_ID = @p0)", vid)))
    End Sub

    ''' <summary>
    ''' A register of the vehicle card, as a person uses it: the card's button opens the register
    ''' for that vehicle; New opens the editor with the vehicle preset, the person fills it in and
    ''' saves; the register lists it; Edit (F2) changes and saves it; Delete asks and deletes it.
    ''' </summary>
    Private Sub RegisterJob(ByVal button As String, ByVal register As String, ByVal editor As String, ByVal key As String,
                            ByVal fill As Action(Of Screen, Form), ByVal change As Action(Of Screen, Form), ByVal edited As Action(Of Long))
        Dim plate As String = Uniq("ΚΗΡ-")
        ' The helper's vehicle has the description that the preset check below expects after the
        ' plate.
        Dim vid As Long = DataJobsTests.NewVehicle(plate)
        Using card As New frm_EditVehicles
            card.InitData(CInt(vid))
            card.Show()
            WinApp.DoEvents()
            Click(card, button)
            ' The card's button opens the register as a form owned by the card; Single fails if
            ' none or several match.
            Dim reg As Form = card.OwnedForms.Single(Function(f) f.Name = register)
            Dim grid As Janus.Windows.GridEX.GridEX = Ctl(reg, "GridEX1")
            ' The vehicle is new, so its register starts empty.
            Assert.Equal(0, grid.RowCount)
            Using ui As New Screen
                ui.On(editor, Sub(f)
                                  Dim v As TorlafenSelectTextBoxVehicle = Ctl(f, "cmb_Vehicle")
                                  Assert.Equal(vid, CLng(v.BoundID))
                                  Assert.Equal(plate & " - Απορριμματοφόρο", v.BoundText)
                                  ' fill receives the Screen too, so it can queue steps for
                                  ' look-ups that the form opens.
                                  fill(ui, f)
                                  Tool(f, API.ButtonTag.tagSave)
                                  Assert.NotEqual("", Ctl(f, "txt_ID").Text)
                                  Tool(f, API.ButtonTag.tagClose)
                              End Sub)
                ClickTool(reg, "NEW")
                ui.Done()
            End Using
            Assert.Equal(1, grid.RowCount)
            ' The new row's key, read from the grid by the given column name, is passed to edited
            ' for the database checks.
            Dim id As Long = CLng(grid.GetRow().Cells(key).Value)
            Using ui As New Screen
                ui.On(editor, Sub(f)
                                  ' tagEdit switches the editor to editable before change types
                                  ' into it.
                                  Tool(f, API.ButtonTag.tagEdit)
                                  change(ui, f)
                                  Tool(f, API.ButtonTag.tagSave)
                                  Tool(f, API.ButtonTag.tagClose)
                              End Sub)
                ClickTool(reg, "EDIT")
                ui.Done()
            End Using
            edited(id)
            Using ui As New Screen
                ' There is no Close step after Delete, because a successful delete closes the
                ' editor by itself.
                ui.On(editor, Sub(f) Tool(f, API.ButtonTag.tagDelete))
                ui.Answer(DialogResult.Yes)
                ClickTool(reg, "EDIT")
                ui.Done()
            End Using
            ' The register's grid is refreshed and empty again.
            Assert.Equal(0, grid.RowCount)
            card.Close()
        End Using
    End Sub

    ''' <summary>Picks a row of a reference list through its box's look-up window, by a filter text.</summary>
    Private Shared Sub Pick(ByVal ui As Screen, ByVal f As Form, ByVal box As String, ByVal filter As String)
        ' Next puts this step at the front of the queue, so the look-up the button opens is
        ' handled before any steps queued earlier.
        ui.Next("frm_LookUp", Sub(l)
                                  Typed(l, "txt_Filter", filter)
                                  Click(l, "bt_Search")
                                  Click(l, "bt_OK")
                              End Sub)
        ' The box's first child button opens the look-up, which runs modally until OK.
        Ctl(f, box).Controls.OfType(Of Button)().First().PerformClick()
        WinApp.DoEvents()
        ' The bound text must equal the filter, so the filter has to be a row's whole description.
        Assert.Equal(filter, CType(Ctl(f, box), TorlafenSelectTextBox).BoundText)
    End Sub

    ''' <summary>
    ''' Picks a day in a date box's drop-down calendar, as the person does: Mono's calendar sets the day
    ''' and keeps the time of day the box held, and picking the day the box already holds changes no value.
    ''' </summary>
    Private Shared Sub PickDate(ByVal f As Control, ByVal name As String, ByVal day As Date)
        Dim box As DateTimePicker = Shown(Ctl(f, name))
        ' The drop-down calendar is a private field of the DateTimePicker, read through
        ' reflection.
        Dim calendar As MonthCalendar = GetType(DateTimePicker).GetField("month_calendar", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
        ' The calendar is dropped down first, as a person's click would.
        GetType(DateTimePicker).GetMethod("DropDownMonthCalendar", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, Nothing)
        calendar.SetDate(day)
        ' Raising DateSelected makes the box take the day, keeping its time of day.
        GetType(MonthCalendar).GetMethod("OnDateSelected", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(calendar, {New DateRangeEventArgs(day, day)})
        WinApp.DoEvents()
    End Sub

#Region "Driving the forms"

    ''' <summary>
    ''' A right-click on a cell (row -1: the header) as Mono raises it (button down, then up), and a click
    ''' on the menu's entry when the menu shows.
    ''' </summary>
    Private Shared Sub RightClickMenu(ByVal grid As Janus.Windows.GridEX.GridEX, ByVal row As Integer, ByVal column As String, ByVal entry As String)
        ' Messages go to the DataGridView inside the grid, and columns are matched through the
        ' GridEX column in each Tag.
        Dim rows As DataGridView = grid.Controls.OfType(Of DataGridView)().First()
        Dim col As Integer = rows.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Tag Is grid.RootTable.Columns(column)).Index
        ' Row -1 gives the header cell's rectangle.
        Dim cell As Drawing.Rectangle = rows.GetCellDisplayRectangle(col, row, False)
        Dim menu As ContextMenu = grid.ContextMenu
        ' Run from the menu's own message loop once it shows.
        Dim shown As EventHandler = Sub() grid.BeginInvoke(New MethodInvoker(
                                        Sub()
                                            menu.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = entry).PerformClick()
                                            GetType(ContextMenu).GetMethod("Hide", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(menu, Nothing)
                                        End Sub))
        AddHandler menu.Popup, shown
        ' The right button down then up messages (&H204, &H205), with wParam 2 marking the right
        ' button.
        For Each msg As Integer In {&H204, &H205}
            ' The point lies 2 pixels inside the cell, with y in the high word and x in the low
            ' word: a cell at X 40, Y 20 gives (22 << 16) Or 42 = 1441834.
            Dim m As Message = Message.Create(rows.Handle, msg, New IntPtr(2), New IntPtr((cell.Y + 2) << 16 Or (cell.X + 2)))
            GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(rows, {m})
        Next
        ' The handler is removed, so later pop-ups of the same menu do not click this entry again.
        RemoveHandler menu.Popup, shown
        WinApp.DoEvents()
    End Sub

    ''' <summary>
    ''' Acts on the windows the program opens modally, as a person would: each step waits for its
    ''' window (a form by Name, or a message box) to be the top one and then acts on it. Every message
    ''' box seen is recorded; one no step expects is closed. A window left waiting is closed after
    ''' 30 seconds, so a test fails instead of hanging.
    ''' </summary>
    Private NotInheritable Class Screen
        Implements IDisposable

        ''' <summary>
        ''' Messages and Captions grow together, one entry per distinct box, in the order the boxes
        ''' were seen.
        ''' </summary>
        Public ReadOnly Messages As New List(Of String)
        Public ReadOnly Captions As New List(Of String)
        ''' <summary>
        ''' On adds steps at the end and Next adds them at the front; each tick runs at most the
        ''' first step, and only if its window is on top.
        ''' </summary>
        Private ReadOnly Steps As New LinkedList(Of KeyValuePair(Of String, Action(Of Form)))
        ''' <summary>
        ''' Forms whose step is still running are skipped, so no later tick starts a second step on
        ''' the same form.
        ''' </summary>
        Private ReadOnly Acting As New HashSet(Of Form)
        ''' <summary>
        ''' Each box is recorded only once, though it stays on top for many ticks.
        ''' </summary>
        Private ReadOnly Seen As New HashSet(Of Form)
        Private ReadOnly Errors As New List(Of String)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, also inside modal loops, which is how
        ''' steps run while ShowDialog or a click is blocked.
        ''' </summary>
        Private ReadOnly Tick As New Timer With {.Interval = 100}
        Private Waiting As Form
        Private WaitingSince As Date

        ''' <summary>
        ''' The timer starts here, so the steps must be queued before the action that opens the
        ''' window.
        ''' </summary>
        Public Sub New()
            AddHandler Tick.Tick, AddressOf OnTick
            Tick.Start()
        End Sub

        Public Sub [On](ByVal formName As String, ByVal act As Action(Of Form))
            Steps.AddLast(New KeyValuePair(Of String, Action(Of Form))(formName, act))
        End Sub

        ''' <summary>A step for the window that the step now running opens.</summary>
        Public Sub [Next](ByVal formName As String, ByVal act As Action(Of Form))
            Steps.AddFirst(New KeyValuePair(Of String, Action(Of Form))(formName, act))
        End Sub

        ''' <summary>Answers the next message box with the button that gives this result.</summary>
        Public Sub Answer(ByVal result As DialogResult)
            [On]("MessageBox", Sub(f)
                                   For Each b As Button In f.Controls.OfType(Of Button)()
                                       ' A button matches by its DialogResult or by its text equal
                                       ' to the result's name; a box with neither is closed.
                                       If b.DialogResult = result OrElse b.Text = result.ToString() Then
                                           b.PerformClick()
                                           Return
                                       End If
                                   Next
                                   f.Close()
                               End Sub)
        End Sub

        ''' <summary>Fails when a step was not reached or a step's checks failed.</summary>
        Public Sub Done()
            ' DoEvents lets pending ticks and queued step calls run before the queue is checked.
            WinApp.DoEvents()
            Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
            Assert.True(Steps.Count = 0, Steps.Count & " steps not reached; next: " & If(Steps.Count > 0, Steps.First.Value.Key, ""))
        End Sub

        Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
            Dim top As Form = Nothing
            For Each f As Form In WinApp.OpenForms
                ' The last visible form in OpenForms is taken as the top window.
                If f.Visible Then top = f
            Next
            If top Is Nothing OrElse Acting.Contains(top) Then Return
            Dim isBox As Boolean = top.GetType().Name = "MessageBoxForm"
            If isBox AndAlso Seen.Add(top) Then
                ' The box text is read from a private field of the message-box form.
                Messages.Add(CStr(top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(top)))
                Captions.Add(top.Text)
            End If
            ' A step matches when its name is the top form's Name, or when it expects a box and
            ' the top window is one.
            If Steps.Count > 0 AndAlso (Steps.First.Value.Key = top.Name OrElse (isBox AndAlso Steps.First.Value.Key = "MessageBox")) Then
                Dim act As Action(Of Form) = Steps.First.Value.Value
                Steps.RemoveFirst()
                Acting.Add(top)
                ' The step runs through BeginInvoke from the form's own message loop rather than
                ' inside the tick, so it can open further modal windows that later ticks handle.
                top.BeginInvoke(New MethodInvoker(Sub()
                                                      Try
                                                          act(top)
                                                      Catch ex As Exception
                                                          Errors.Add(top.Name & ": " & ex.ToString())
                                                          ' A failing step records the error and closes its
                                                          ' form, so the blocked caller returns.
                                                          top.Close()
                                                      Finally
                                                          Acting.Remove(top)
                                                      End Try
                                                  End Sub))
                ' Once a step has matched, the wait for an unmatched window starts over.
                Waiting = Nothing
            ElseIf isBox AndAlso (Steps.Count = 0 OrElse Steps.First.Value.Key <> "MessageBox") Then
                Errors.Add("unexpected message: " & Messages.Last())
                top.Close()
            ElseIf top.Modal Then
                If Waiting IsNot top Then
                    Waiting = top
                    WaitingSince = Date.Now
                ElseIf (Date.Now - WaitingSince).TotalSeconds > 30 Then
                    Errors.Add("left waiting: " & top.Name)
                    top.Close()
                End If
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing only stops the timer; steps not yet reached are reported by Done, not
            ' here.
            Tick.Stop()
            Tick.Dispose()
        End Sub
    End Class

    Private Shared Function Ctl(ByVal f As Control, ByVal name As String) As Control
        Dim found As Control() = f.Controls.Find(name, True)
        ' The search covers nested controls; a missing name throws with the control and form
        ' named.
        If found.Length = 0 Then Throw New ArgumentException("no control " & name & " on " & f.Name)
        Return found(0)
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(Ctl(f, name), T)
    End Function

    ''' <summary>The control, after opening the tab it is on, as the person does.</summary>
    Private Shared Function Shown(ByVal c As Control) As Control
        Dim p As Control = c.Parent
        Do While p IsNot Nothing
            ' Each enclosing TabPage is selected in its TabControl, from the inner one outwards.
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        Loop
        WinApp.DoEvents()
        Return c
    End Function

    ''' <summary>Types a text into a box, as the person does (focus, text, leave).</summary>
    Private Shared Sub Typed(ByVal f As Control, ByVal name As String, ByVal text As String)
        Dim c As Control = Shown(Ctl(f, name))
        ' A box hidden or disabled fails at once rather than silently taking text.
        Assert.True(c.Visible AndAlso c.Enabled, name & " cannot be typed into")
        c.Focus()
        ' The text is set after the box has focus, and DoEvents lets the handlers tied to the
        ' change run.
        c.Text = text
        WinApp.DoEvents()
    End Sub

    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        Dim b As Button = Shown(Ctl(f, name))
        ' A hidden or disabled button fails the test instead of being clicked.
        Assert.True(b.Visible AndAlso b.Enabled, name & " cannot be clicked")
        b.PerformClick()
        WinApp.DoEvents()
    End Sub

    ''' <summary>A button of an edit form's navigation toolbar.</summary>
    Private Shared Sub Tool(ByVal f As Form, ByVal tag As API.ButtonTag)
        Dim bar As Control = Ctl(f, "Toolbar1")
        ' The toolbar's buttons carry their ButtonTag in Tag; the first button with the requested
        ' tag is clicked.
        Dim button As Button = bar.Controls.OfType(Of Button)().First(Function(b) CType(b.Tag, API.ButtonTag) = tag)
        Assert.True(button.Enabled AndAlso button.Visible, tag.ToString() & " is disabled on " & f.Name)
        button.PerformClick()
        WinApp.DoEvents()
    End Sub

    ''' <summary>A button of a search form's toolbar, by its tag (NEW, EDIT, REFRESH, CLOSE).</summary>
    Private Shared Sub ClickTool(ByVal f As Form, ByVal tag As String)
        Dim bar As ToolBar = Ctl(f, "ToolBar1")
        ' Search-form buttons are found by the string in their Tag.
        Dim button As ToolBarButton = bar.Buttons.Cast(Of ToolBarButton)().First(Function(b) CStr(b.Tag) = tag)
        Assert.True(button.Enabled, tag & " is disabled")
        ' ToolBarButton has no click method, so the toolbar's protected OnButtonClick is invoked
        ' through reflection, as a real click raises it.
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(button)})
        WinApp.DoEvents()
    End Sub

#End Region

End Class
