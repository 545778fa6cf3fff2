Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Fleet_Manage.Client
Imports Fleet_Manage.DAL

''' <summary>
''' Reports and printing (frm_SelectReport, frm_SelectReportSmall, frm_Print) and administration
''' (frm_ManageDB's tabs, frm_Update_Report, frm_EditParamsOTA, frm_FleetManage_Settings, the
''' applications and actions registers), driven through the program's own forms.
''' </summary>
Public Class AdminAndReportJobsTests
    Inherits DbTest

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so these two globals are set to the
    ''' same value before every test in the class.
    ''' </summary>
    Public Sub New(ByVal fx As DbFixture)
        MyBase.New(fx)
        Globals.Database_Ver = 1
        Globals.Update_MaxVer = 1
    End Sub

#Region "Reports"

    ''' <summary>
    ''' Rows for the report are seeded directly in the database. The report form is then shown as an
    ''' MDI child of a real main window so that its preview opens inside that window.
    ''' </summary>
    <Fact>
    Public Sub GeneralReport_ChooseGiveParameters_PreviewAndPrint()
        ' The report's row and view come with the database, its file with the program.
        Dim plate As String = Uniq("ΡΕΠ-")
        ' The plate comes from Uniq so that repeated runs do not collide on a plate number. The
        ' vehicle's id is then read back as the highest Vehicle_ID.
        Exec("insert into Vehicle (Vehicle_Descr, Vehicle_PlateNo, Vehicle_IsActive) values ('Απορριμματοφόρο', @p0, 1)", plate)
        Dim vid As Integer = CInt(Scalar("select max(Vehicle_ID) from Vehicle"))
        ' The two repairs differ only in year. With @From_Date set to 2024-01-01 and no end date,
        ' the 2024-03-15 row (Τ-77) must pass the filter and the 2023-03-15 row (Τ-66) must not.
        Exec("insert into Repair (Vehicle_ID, Repair_Date, Repair_InvoiceNo, Amount_Parts) values (@p0, '2024-03-15', 'Τ-77', 120)", vid)
        Exec("insert into Repair (Vehicle_ID, Repair_Date, Repair_InvoiceNo, Amount_Parts) values (@p0, '2023-03-15', 'Τ-66', 80)", vid)

        Using main As New frm_Main
            main.Show()
            Dim f As New frm_SelectReport With {.MdiParent = main}
            f.Show()
            ' Pumping messages once lets the form's Load fill the report grid before it is
            ' searched.
            System.Windows.Forms.Application.DoEvents()
            Dim reports = Ctl(Of Janus.Windows.GridEX.GridEX)(f, "grd_Reports")
            ' Find moves the grid to the matching row and returns whether one was found. Moving
            ' the grid to that row is what makes the form build the parameter table checked on the
            ' next line.
            Assert.True(reports.Find(reports.RootTable.Columns("ReportTitle"), Janus.Windows.GridEX.ConditionOperator.Equal, "Επισκευές Οχημάτων"))
            Dim pars = CType(Ctl(Of Janus.Windows.GridEX.GridEX)(f, "grd_Parameters").DataSource, DataTable)
            ' The columns of the parameter table are the report's parameter names, in order. The
            ' assertion fixes both the names and their order.
            Assert.Equal({"@VehicleID", "@From_Date", "@To_Date"}, pars.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
            ' The vehicle from its list, a start date; the end date left empty means "up to any date".
            pars.Rows(0)("@VehicleID") = CStr(vid)
            pars.Rows(0)("@From_Date") = New Date(2024, 1, 1)

            ' The preview must open exactly one frm_Print among the main window's children. Single
            ' throws if none or several are open.
            Ctl(Of Button)(f, "bt_PrintPre").PerformClick()
            Dim view As frm_Print = main.MdiChildren.OfType(Of frm_Print).Single()
            ' The viewer shows the rendered page in its only TextBox. The checks that follow read
            ' the report file name, each parameter as "name = value" with dates formatted
            ' yyyy-MM-dd, and the filtered rows.
            Dim page As String = AllControls(view).OfType(Of TextBox).Single().Text
            Assert.Contains("rpt_Repair.rpt", page)
            Assert.Contains("@VehicleID = " & vid, page)
            Assert.Contains("@From_Date = 2024-01-01", page)
            Assert.Contains("Τ-77", page)
            Assert.DoesNotContain("Τ-66", page)

            ' The time is taken one second early so that a file written in the same second still
            ' counts when timestamps are coarse.
            Dim started As Date = Date.Now.AddSeconds(-1)
            Ctl(Of Button)(f, "bt_Print").PerformClick()
            ' Printing writes a text file named rpt_Repair_*.txt to the temp folder. Single
            ' requires exactly one such file newer than the start time.
            Dim printed As FileInfo = New DirectoryInfo(Path.GetTempPath()).GetFiles("rpt_Repair_*.txt").Where(Function(p) p.LastWriteTime >= started).Single()
            Try
                Assert.Contains("Τ-77", File.ReadAllText(printed.FullName))
            Finally
                ' The printed file is deleted in Finally so that a failed content check does not
                ' leave it behind for the next run's Single.
                printed.Delete()
            End Try
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RecordReport_TakesTheRecordsId_AndAMissingReportFileIsReported()
        ' The destination is unique, so finding it on the page proves that the report was filled
        ' from this very record.
        Dim place As String = Uniq("Χωματερή ")
        Exec("insert into F_Action (Action_Destination) values (@p0)", place)
        Dim aid As Integer = CInt(Scalar("select max(Action_ID) from F_Action"))
        ' The record's report file is moved aside later in this test, so its path is built here
        ' from the same folder the program reads.
        Dim rpt As String = Path.Combine(ReportsFolder, "rpt_F_Action_Card.rpt")
        Try
            Dim messages As New List(Of String)
            Using main As New frm_Main
                main.Show()
                Dim f As New frm_SelectReportSmall With {.MdiParent = main}
                ' Init takes the table name and the record id before Show, and the form loads its
                ' parameters from them.
                f.Init("F_Action", aid)
                f.Show()
                System.Windows.Forms.Application.DoEvents()
                ' The record's id goes to the hidden parameter @Id.
                Dim grid = Ctl(Of Janus.Windows.GridEX.GridEX)(f, "grd_Parameters")
                ' The record id is stored as the value of @Id in the first parameter row, and its
                ' grid column is hidden from the user.
                Assert.Equal(CStr(aid), CStr(CType(grid.DataSource, DataTable).Rows(0)("@Id")))
                Assert.False(grid.RootTable.Columns("@Id").Visible)

                ' No report file: the form says so and opens no viewer.
                File.Move(rpt, rpt & ".away")
                Try
                    Using New Answerer(messages)
                        ' The click handler is called directly rather than through a button. The
                        ' Answerer records the error box and answers it.
                        f.bt_Select_Click(Nothing, Nothing)
                    End Using
                Finally
                    File.Move(rpt & ".away", rpt)
                End Try
                ' With no file, no viewer may be open, and exactly one message must have been
                ' shown.
                Assert.Empty(main.MdiChildren.OfType(Of frm_Print))
                Assert.Contains("Παρουσιάστηκε πρόβλημα στην εκτύπωση", messages.Single())

                ' The same form is clicked again with the file restored, which proves the failed
                ' attempt left it usable.
                f.bt_Select_Click(Nothing, Nothing)
                Dim page As String = AllControls(main.MdiChildren.OfType(Of frm_Print).Single()).OfType(Of TextBox).Single().Text
                Assert.Contains("@Id = " & aid, page)
                Assert.Contains(place, page)
                main.Close()
            End Using
        Finally
            ' The action row is removed even if an assertion failed. The report file itself was
            ' already restored by the inner Finally.
            Exec("delete from F_Action where Action_ID = @p0", aid)
        End Try
    End Sub

#End Region

#Region "Database management"

    <Fact>
    Public Sub Rebuild_RunsEachCheckedPartOfUpdateLfw()
        ' The index is dropped first so that the rebuild must recreate it. The sysindexes count
        ' afterwards shows the index exists once again.
        Exec("drop index Repair.IX_R_AA_Repair")
        ' All four parts are checked. Each box's text colour after the run is the form's per-part
        ' result, and black is expected for all of them.
        Dim f As frm_ManageDB = Rebuild("chk_FK", "chk_Ind", "chk_Cons", "Chk_V")
        For Each name As String In {"chk_FK", "chk_Ind", "chk_Cons", "Chk_V"}
            Assert.Equal(System.Drawing.Color.Black, Ctl(Of CheckBox)(f, name).ForeColor)
        Next
        Assert.Equal("Επιτυχής Ανακατασκευή", Ctl(Of Label)(f, "lbl_Reconst_Info").Text)
        f.Close()
        ' Both the dropped index and the uvw_Repair view must exist exactly once after the
        ' rebuild.
        Assert.Equal(1, CInt(Scalar("select count(*) from sysindexes where name = 'IX_R_AA_Repair'")))
        Assert.Equal(1, CInt(Scalar("select count(*) from sysobjects where name = 'uvw_Repair'")))

        ' Views and their refresh exclude each other; the refresh alone.
        f = Rebuild("Chk_V", "Chk_RV")
        ' With both boxes ticked, the rebuild leaves Chk_RV unchecked, so only the views part
        ' runs.
        Assert.False(Ctl(Of CheckBox)(f, "Chk_RV").Checked)
        f.Close()
        ' Ticked alone, the refresh part runs and reports black like the other parts.
        f = Rebuild("Chk_RV")
        Assert.Equal(System.Drawing.Color.Black, Ctl(Of CheckBox)(f, "Chk_RV").ForeColor)
        f.Close()
    End Sub

    <Fact>
    Public Sub Upgrade_RefusesAnUnknownUserOrPassword()
        Dim messages As New List(Of String)
        ' No MDI parent is needed here, because the upgrade tab is driven on its own.
        Dim f As frm_ManageDB = OpenManageDB("TabPage2", Nothing)
        ' Load disables the button when Update.lfw is not beside the running program (here: the test host).
        Ctl(Of Button)(f, "ubt_Update").Enabled = True
        ' The backup box is cleared so that the click goes straight to the user check, with no
        ' backup started first.
        Ctl(Of CheckBox)(f, "chk_BackUp_Update").Checked = False
        Ctl(Of TextBox)(f, "txt_User_Update").Text = "admin"
        Ctl(Of TextBox)(f, "txt_Passwd_Update").Text = "λάθος"
        Using New Answerer(messages)
            Ctl(Of Button)(f, "ubt_Update").PerformClick()
        End Using
        ' The wrong password must yield exactly this one message. Lbl_Info staying empty shows the
        ' upgrade did not begin.
        Assert.Equal({"Αδύνατη επιβεβαίωση χρήστη"}, messages.ToArray())
        Assert.Equal("", Ctl(Of Label)(f, "Lbl_Info").Text)
        ' UiButton1 closes the form, and IsDisposed confirms that.
        Ctl(Of Button)(f, "UiButton1").PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub Load_AnUpdateFileThatCannotBeOpened_IsReported()
        ' Update.lfw beside the program, but not a database the engine can read.
        Dim lfw As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "Update.lfw")
        ' The global connection string is saved here and restored in Finally, because other tests
        ' read it.
        Dim kept As String = Globals.Update_ConString
        File.WriteAllText(lfw, "not a database")
        ' The Jet OLE DB provider is pointed at a plain text file, so opening the update database
        ' fails while the form loads.
        Globals.Update_ConString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & lfw
        Dim messages As New List(Of String)
        Try
            Using New Answerer(messages)
                ' Only Load runs before Close. The single expected message is the report of the
                ' failed open, whatever its text.
                OpenManageDB("TabPage1", Nothing).Close()
            End Using
        Finally
            ' The fake file is deleted before the string is restored, even if the form threw.
            File.Delete(lfw)
            Globals.Update_ConString = kept
        End Try
        Assert.Equal(1, messages.Count)
    End Sub

    <Fact>
    Public Sub ConnectionTab_ListsServersAndDatabases_AndChecksTheConnection()
        Dim f As frm_ManageDB = OpenManageDB("TabPage1", Nothing)
        Dim server = Ctl(Of Janus.Windows.EditControls.UIComboBox)(f, "txt_SQLServer")
        Dim database = Ctl(Of Janus.Windows.EditControls.UIComboBox)(f, "txt_Database")
        Dim user = Ctl(Of TextBox)(f, "txt_UserName")
        ' The fixture's connection is read back into the tab.
        Assert.Equal("127.0.0.1," & Fx.Port, server.Text)
        Assert.True(Ctl(Of RadioButton)(f, "rdbServerAuthentication").Checked)
        Assert.True(user.Enabled)
        ' Windows authentication disables the user name box, and switching back re-enables it.
        Ctl(Of RadioButton)(f, "rdbWindowsAuthentication").Checked = True
        Assert.False(user.Enabled)
        Ctl(Of RadioButton)(f, "rdbServerAuthentication").Checked = True
        Assert.True(user.Enabled)

        ' The server list: the SQL Server Browser that the stand-in answers.
        Ctl(Of Button)(f, "ubt_Refresh").PerformClick()
        ' Only the instance name is checked, since the machine part of each listed entry can vary.
        Assert.Contains(Texts(server), Function(s) s.EndsWith("\FLEET"))

        ' The database list, with the SQL login typed.
        server.Text = "127.0.0.1," & Fx.Port
        user.Text = "sa"
        Ctl(Of TextBox)(f, "txt_Passwd").Text = "sa"
        Ctl(Of Button)(f, "ubt_ServerConnect").PerformClick()
        ' Connecting with the SQL login fills the database list, which must hold both the main and
        ' the financial databases.
        Dim names = Texts(database)
        Assert.Contains(DbFixture.MainDb, names)
        Assert.Contains(DbFixture.OikDb, names)

        database.Text = DbFixture.MainDb
        Ctl(Of Button)(f, "ubt_Check_SQLConn").PerformClick()
        ' The status label names the database that was tried. Note the two spaces after the colon
        ' in both the success and the failure texts.
        Assert.Equal("Επιτυχής σύνδεση με βάση:  " & DbFixture.MainDb, Ctl(Of Label)(f, "lbl_Status_SQL").Text)
        Ctl(Of TextBox)(f, "txt_Passwd").Text = "λάθος"
        Ctl(Of Button)(f, "ubt_Check_SQLConn").PerformClick()
        Assert.Equal("Αδύνατη σύνδεση με βάση:  " & DbFixture.MainDb, Ctl(Of Label)(f, "lbl_Status_SQL").Text)
        ' UiButton2 closes the form from the connection tab.
        Ctl(Of Button)(f, "UiButton2").PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub BackupThenRestore_BringsBackTheDatabaseAsItWas()
        ' The GUID in "N" format (32 hex digits, no dashes) gives each run its own empty folder,
        ' so exactly one .bak file can be expected.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "fleet_bak_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim messages As New List(Of String)
        Try
            Dim f As frm_ManageDB = OpenManageDB("TabPage4", Nothing)
            Ctl(Of TextBox)(f, "txt_SaveTo_Path").Text = folder
            ' The backup runs without blocking the click. The label keeps its in-progress text
            ' until it finishes, and WaitFor pumps messages until it changes.
            Ctl(Of Button)(f, "ubt_Exec_BackUp").PerformClick()
            Dim backedUp = Ctl(Of Label)(f, "lbl_Exec_BackUp")
            WaitFor(Function() backedUp.Text <> "Δημιουργία Αντίγραφου Ασφαλείας της Βάσης Δεδομένων...")
            Assert.Equal("Το αντίγραφο δημιουργήθηκε επιτυχώς.", backedUp.Text)
            Dim bak As String = Directory.GetFiles(folder, "*.bak").Single()

            ' The row is added after the backup, so a correct restore must remove it.
            Dim marker As String = Uniq("Τμήμα μετά το αντίγραφο ")
            Exec("insert into Department (Dep_Descr) values (@p0)", marker)

            ' The backup as the file dialog of ubt_Bak_Path hands it on (Mono's dialog can't be driven
            ' reliably from a test), then restored.
            GetType(frm_ManageDB).GetField("Bak_Path", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, bak)
            Ctl(Of TextBox)(f, "txt_Bak_Path").Text = bak
            Ctl(Of Button)(f, "ubt_Exec_Restore").Enabled = True
            Dim restored = Ctl(Of Label)(f, "lbl_Exec_Restore")
            Using New Answerer(messages)
                Ctl(Of Button)(f, "ubt_Exec_Restore").PerformClick()
                ' Restore messages are answered while waiting. WaitFor stops as soon as the label
                ' shows either outcome, which both begin with "Η Επαναφορά".
                WaitFor(Function() restored.Text.StartsWith("Η Επαναφορά"))
            End Using
            Assert.Equal("Η Επαναφορά ολοκληρώθηκε επιτυχώς.", restored.Text)
            ' The buttons come back when the restore's thread ends.
            WaitFor(Function() Ctl(Of Button)(f, "ubt_Exec_Close").Enabled)
            Assert.True(Ctl(Of Button)(f, "ubt_Exec_Close").Enabled)
            ' Pooled connections opened before the restore are cleared, so the count query opens a
            ' fresh connection to the restored database.
            SqlConnection.ClearAllPools()
            Assert.Equal(0, CInt(Scalar("select count(*) from Department where Dep_Descr = @p0", marker)))
            ' Closing the tab stores the folder as the default, which the next query reads back.
            Ctl(Of Button)(f, "ubt_Exec_Close").PerformClick()
            ' The folder is kept for the next time.
            Assert.Equal(folder, CStr(Scalar("select DefValue from Torlafen_DefaultValues where DefValueName = 'Def_BackRestore_Folder'")))
        Finally
            ' Pools are cleared again before the folder is deleted, and the delete is recursive so
            ' it also removes the .bak file.
            SqlConnection.ClearAllPools()
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub FinancialLink_CheckSave_AndPreInvoicingActivation()
        Dim messages As New List(Of String)
        ' The financial link starts from a cleared state so that the disabled menu item and the
        ' first failed check are predictable.
        Globals.Oik_ConString = ""
        Globals.Oik_Connected = False
        Globals.Pro_Timol_Activated = False
        Try
            Using main As New frm_Main
                main.Show()
                Dim f As frm_ManageDB = OpenManageDB("TabPage5", main)
                ' Menu item 13 of the first menu depends on the financial link and stays disabled
                ' until a connection check succeeds.
                Assert.False(main.Menu.MenuItems(0).MenuItems(13).Enabled)
                Ctl(Of TextBox)(f, "txt_Oik_Server").Text = "127.0.0.1," & Fx.Port
                Ctl(Of TextBox)(f, "txt_Oik_Base").Text = "ΚαμίαΒάση"
                Ctl(Of TextBox)(f, "txt_Oik_User").Text = "sa"
                Ctl(Of TextBox)(f, "txt_Oik_Passwd").Text = "sa"
                ' A database that does not exist must fail the check and leave Oik_Connected
                ' False.
                Ctl(Of Button)(f, "ubt_Dim_CheckConn").PerformClick()
                Assert.Equal("Αδύνατη σύνδεση με βάση Οικονομικής.", Ctl(Of Label)(f, "lbl_Status_Oik").Text)
                Assert.False(Globals.Oik_Connected)

                ' The fixture's financial database already holds the pre-invoicing tables.
                Ctl(Of TextBox)(f, "txt_Oik_Base").Text = DbFixture.OikDb
                Ctl(Of Button)(f, "ubt_Dim_CheckConn").PerformClick()
                Assert.Equal("Επιτυχής σύνδεση με βάση Οικονομικής.", Ctl(Of Label)(f, "lbl_Status_Oik").Text)
                ' A successful check also turns on pre-invoicing when the tables exist, and
                ' enables item 13 of the first menu and item 20 of the second.
                Assert.True(Globals.Pro_Timol_Activated)
                Assert.True(main.Menu.MenuItems(0).MenuItems(13).Enabled)
                Assert.True(main.Menu.MenuItems(1).MenuItems(20).Enabled)
                Using New Answerer(messages)
                    ' Saving shows one message and closes the form. The connection string and the
                    ' "1" flag are then persisted in Torlafen_DefaultValues.
                    Ctl(Of Button)(f, "ubt_DimConn_Save").PerformClick()
                End Using
                Assert.Equal({"Τα στοιχεία αποθηκεύτηκαν."}, messages.ToArray())
                Assert.True(f.IsDisposed)
                Assert.Equal(Fx.ConString(DbFixture.OikDb), CStr(Scalar("select DefValue from Torlafen_DefaultValues where DefValueName = 'Oik_ConString'")))
                Assert.Equal("1", CStr(Scalar("select DefValue from Torlafen_DefaultValues where DefValueName = 'Oik_Connected'")))

                ' Linked but not yet activated: the activation builds the tables, the view and the reports.
                Globals.Pro_Timol_Activated = False
                f = OpenManageDB("TabPage5", main)
                Dim activate = Ctl(Of Button)(f, "ubt_Create_Pro_Timol")
                Assert.True(activate.Enabled)
                messages.Clear()
                Using New Answerer(messages)
                    ' Activation must show exactly one message. It then disables its own button,
                    ' creates uvw_Pro_Timol in the financial database and registers reports 16 to
                    ' 20.
                    activate.PerformClick()
                End Using
                Assert.True(messages.SequenceEqual({"Το κύκλωμα 'Προτιμολόγησης' ενεργοποιήθηκε"}), String.Join(vbLf, messages))
                Assert.False(activate.Enabled)
                Assert.True(Globals.Pro_Timol_Activated)
                Assert.True(main.Menu.MenuItems(1).MenuItems(20).Enabled)
                ' The view is looked up through a separate connection to the financial database,
                ' since it does not live in the main one.
                Using cn As New SqlConnection(Fx.ConString(DbFixture.OikDb))
                    cn.Open()
                    Assert.Equal(1, CInt(New SqlCommand("select count(*) from sysobjects where name = 'uvw_Pro_Timol'", cn).ExecuteScalar()))
                End Using
                Dim files = GetDataSet("select ReportFileName from Torlafen_Reports where Tag_Name in ('16','17','18','19','20')").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
                Assert.Equal(5, files.Count())
                ' Each registered report file must exist in the program's Reports folder. The file
                ' name is passed as the failure message.
                Assert.All(files, Sub(name) Assert.True(File.Exists(Path.Combine(ReportsFolder, name)), name))
                f.Close()
                main.Close()
            End Using
        Finally
            ' The persisted values are reset in the database, but the global string is set back to
            ' the fixture's financial database so that later tests can still reach it.
            Exec("update Torlafen_DefaultValues set DefValue = '' where DefValueName = 'Oik_ConString'")
            Exec("update Torlafen_DefaultValues set DefValue = '0' where DefValueName = 'Oik_Connected'")
            Globals.Oik_ConString = Fx.ConString(DbFixture.OikDb)
            Globals.Oik_Connected = False
            Globals.Pro_Timol_Activated = False
        End Try
    End Sub

#End Region

#Region "Settings, applications and actions"

    <Fact>
    Public Sub MunicipalityAndAppParameters_SavedWithShiftsAndVat()
        ' AddSqlOta and AddSqlDD return the new ids, which are copied into the objects so that the
        ' district points at the municipality.
        Dim ota As New Ota With {.OtaDescr = Uniq("Δήμος Αγιάς "), .IsDimos = True}
        ota.OtaID = Provide_Data.AddSqlOta(ota)
        Dim dd As New DD With {.OtaID = ota.OtaID, .DDDescr = Uniq("Δ.Δ. Αγιάς ")}
        dd.DDID = Provide_Data.AddSqlDD(dd)
        Dim messages As New List(Of String)
        Dim f As New frm_EditParamsOTA
        f.Show()
        System.Windows.Forms.Application.DoEvents()
        Using New Answerer(messages)
            ' Saving before a municipality is chosen must give only the validation message and
            ' keep the form open.
            Ctl(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.Equal({"Πρέπει να δώσετε τιμή στo πεδίo 'ΟΤΑ'."}, messages.ToArray())

        ' As the municipality picker leaves it.
        Dim picker = Ctl(Of TorlafenSelectOtaDD)(f, "TorlafenSelectOtaDD1")
        ' The picker's properties are set directly, and its first combo is moved to index 0, in
        ' place of the user's choice.
        picker.OtaID = ota.OtaID
        picker.OtaName = ota.OtaDescr
        picker.Controls.OfType(Of ComboBox)().First().SelectedIndex = 0
        Ctl(Of TextBox)(f, "txt_Onomastiki").Text = "Αγιά"
        Ctl(Of TextBox)(f, "txt_Geniki").Text = "Αγιάς"
        Ctl(Of Torlafen_NumericTextBox)(f, "txt_Num_FPA").Num_Text = "13"
        Dim tabs = Ctl(Of TabControl)(f, "TabControl1")
        ' The shifts list lives on the second tab, which must be the selected tab for its buttons
        ' to act.
        tabs.SelectedTab = tabs.TabPages("TabPage2")
        Dim shifts = Ctl(Of Janus.Windows.EditControls.UIComboBox)(f, "cmb_Vardies")
        shifts.Text = "07:00 - 15:00"
        Ctl(Of Button)(f, "ubt_Add_Vardia").PerformClick()
        ' Each list item's Value is the setting's name in Torlafen_DefaultValues, and its text is
        ' the shift. The last item is the one just added.
        Dim shift As String = CStr(shifts.Items(shifts.Items.Count - 1).Value)
        ' A second shift, typed over the one the list now shows (the first key press in Mono's box leaves
        ' the list's item), is stored at once with its text.
        Dim typing As Control = CType(GetType(ComboBox).GetField("textbox_ctrl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(shifts), Control)
        ' The inner text box of the combo is reached by reflection and sent a key press before the
        ' new text is set.
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(typing, {New KeyPressEventArgs("1"c)})
        shifts.Text = "15:00 - 23:00"
        Ctl(Of Button)(f, "ubt_Add_Vardia").PerformClick()
        Dim second As String = CStr(shifts.Items(shifts.Items.Count - 1).Value)
        ' The second shift is written to the database as soon as it is added, before the form is
        ' saved.
        Assert.Equal("15:00 - 23:00", CStr(Scalar("select DefValue from Torlafen_DefaultValues where DefValueName = @p0", second)))
        messages.Clear()
        Using New Answerer(messages)
            Ctl(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.Equal({"Τα στοιχεία αποθηκεύτηκαν."}, messages.ToArray())
        Assert.True(f.IsDisposed)
        ' Saving updates Globals.FPA from the VAT box, so 13 is read back as a decimal.
        Assert.Equal(13D, Globals.FPA)
        Assert.Equal("Αγιάς", CStr(Scalar("select OTA_Name_Gen from Torlafen_Ota_Params")))
        Assert.Equal(CInt(ota.OtaID), CInt(Scalar("select OTA_ID from Torlafen_Ota_Params")))
        ' The first shift's stored text must survive the second addition unchanged.
        Assert.Equal("07:00 - 15:00", CStr(Scalar("select DefValue from Torlafen_DefaultValues where DefValueName = @p0", shift)))

        ' The shifts are deleted from the reopened form, which shows the district and saves it again.
        ' With ten shifts stored, one more is added after the tenth, not in its place.
        Exec("insert into Torlafen_DefaultValues (AppID, DefValueName, DefValue) values (71, 'Vardia_9', 'Νυχτερινή')")
        Exec("insert into Torlafen_DefaultValues (AppID, DefValueName, DefValue) values (71, 'Vardia_10', 'Διπλοβάρδια')")
        f = New frm_EditParamsOTA
        f.Show()
        System.Windows.Forms.Application.DoEvents()
        ' Reopening shows the saved district's name in the picker.
        Assert.Equal(dd.DDDescr, Ctl(Of TorlafenSelectOtaDD)(f, "TorlafenSelectOtaDD1").DDName)
        tabs = Ctl(Of TabControl)(f, "TabControl1")
        tabs.SelectedTab = tabs.TabPages("TabPage2")
        shifts = Ctl(Of Janus.Windows.EditControls.UIComboBox)(f, "cmb_Vardies")
        For Each name As String In {shift, second}
            ' Each item is selected by its setting name, and deleting it removes that exact row
            ' from Torlafen_DefaultValues.
            shifts.SelectedIndex = Enumerable.Range(0, shifts.Items.Count).First(Function(i) CStr(shifts.Items(i).Value) = name)
            Ctl(Of Button)(f, "ubt_Del_Vardia").PerformClick()
            Assert.Equal(0, CInt(Scalar("select count(*) from Torlafen_DefaultValues where DefValueName = @p0", name)))
        Next
        shifts.SelectedIndex = Enumerable.Range(0, shifts.Items.Count).First(Function(i) CStr(shifts.Items(i).Value) = "Vardia_10")
        ' With Vardia_10 selected, adding creates Vardia_11 and leaves Vardia_10's text as it was.
        Ctl(Of Button)(f, "ubt_Add_Vardia").PerformClick()
        Assert.Equal(1, CInt(Scalar("select count(*) from Torlafen_DefaultValues where DefValueName = 'Vardia_11'")))
        Assert.Equal("Διπλοβάρδια", CStr(Scalar("select DefValue from Torlafen_DefaultValues where DefValueName = 'Vardia_10'")))
        ' The extra shifts are removed before the final save so that other tests see the defaults
        ' again.
        Exec("delete from Torlafen_DefaultValues where DefValueName in ('Vardia_9', 'Vardia_10', 'Vardia_11')")
        Using New Answerer(messages)
            Ctl(Of Button)(f, "Button1").PerformClick()
        End Using
        ' The final save stores the district's id, so OTA_DD_ID equals dd.DDID.
        Assert.Equal(CLng(dd.DDID), CLng(Scalar("select OTA_DD_ID from Torlafen_Ota_Params")))
    End Sub

    <Fact>
    Public Sub FleetDefaults_Saved()
        Dim messages As New List(Of String)
        Dim f As New frm_FleetManage_Settings
        f.Show()
        System.Windows.Forms.Application.DoEvents()
        Ctl(Of TextBox)(f, "txt_Place").Text = "Αμαξοστάσιο Δήμου"
        ' The numeric box takes its value through Num_Text, and the loaded parameter holds the
        ' same 20.
        Ctl(Of Torlafen_NumericTextBox)(f, "txt_Days_B_Expiration").Num_Text = "20"
        Using New Answerer(messages)
            Ctl(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.Equal({"Τα στοιχεία αποθηκεύτηκαν."}, messages.ToArray())
        ' The settings are read back through the program's own loader rather than by SQL.
        Dim p As Ota_Params = Load_Data.LoadAll_OTA_Params()
        Assert.Equal("Αμαξοστάσιο Δήμου", p.Place)
        Assert.Equal("20", CStr(p.Days_B_Expiration))
    End Sub

    <Fact>
    Public Sub Application_ThenAnActionOfIt_CreatedAndDeleted()
        ' frm_EditAction offers the applications named "ΓΡΑΦΕΙΟ ΚΙΝΗΣΗΣ ΟΧΗΜΑΤΩΝ...".
        Dim appName As String = Uniq("ΓΡΑΦΕΙΟ ΚΙΝΗΣΗΣ ΟΧΗΜΑΤΩΝ ")
        ' Mod binds tighter than +, so the id is 700 plus the last three characters taken mod 100.
        ' A name ending in 342 gives 742, always in 700 to 799.
        Dim appId As Integer = 700 + CInt(appName.Substring(appName.Length - 3)) Mod 100
        Dim messages As New List(Of String)
        Using login As New frm_Login
            ' The admin login is checked first, since the registers below act for the logged-in
            ' user.
            Assert.True(login.Check_User("admin", "admin"))
        End Using
        Using main As New frm_Main
            main.Show()
            Dim search As New frm_SearchApplications With {.MdiParent = main}
            search.Show()
            System.Windows.Forms.Application.DoEvents()
            ' The edit dialog opened by NEW is modal, so the Answerer's action fills it in, saves
            ' it with its Save tool and closes it.
            Using New Answerer(messages, Sub(d)
                                             Dim e As frm_EditApplication = CType(d, frm_EditApplication)
                                             Ctl(Of TextBox)(e, "txt_AppID").Text = CStr(appId)
                                             Ctl(Of TextBox)(e, "txt_AppName").Text = appName
                                             Ctl(Of TextBox)(e, "txt_AppVer").Text = "2.1"
                                             Tool(e, API.ButtonTag.tagSave).PerformClick()
                                             e.Close()
                                         End Sub)
                Dim tb = Ctl(Of ToolBar)(search, "ToolBar1")
                Dim bNew = tb.Buttons.Cast(Of ToolBarButton).Single(Function(b) CStr(b.Tag) = "NEW")
                ' ToolBar buttons have no PerformClick, so OnButtonClick is raised by reflection
                ' with the NEW button.
                GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tb, {New ToolBarButtonClickEventArgs(bNew)})
            End Using
            ' No message box may appear, which shows the application was saved without a warning.
            Assert.Empty(messages)
            Dim grid = Ctl(Of Janus.Windows.GridEX.GridEX)(search, "GridEX1")
            Assert.True(grid.Find(grid.RootTable.Columns("AppID"), Janus.Windows.GridEX.ConditionOperator.Equal, appId))

            Dim act As New frm_EditAction
            act.PreloadData()
            ' InitData(-1) opens a blank record after PreloadData has filled the lists.
            act.InitData(-1)
            act.MdiParent = main
            act.Show()
            ' A blank record is saved as new: Edit would turn the save into an update.
            Assert.False(Tool(act, API.ButtonTag.tagEdit).Enabled)
            Dim apps = Ctl(Of Janus.Windows.EditControls.UIComboBox)(act, "cmb_Application")
            apps.SelectedValue = appId
            Assert.Equal(appName, apps.Text)
            ' The action id is derived from the application id, so 742 gives 9742 and stays unique
            ' per run.
            Dim actionId As Integer = 9000 + appId
            Ctl(Of TextBox)(act, "txt_ActionID").Text = CStr(actionId)
            Ctl(Of TextBox)(act, "txt_ActionDescr").Text = "Έγκριση κινήσεων"
            Tool(act, API.ButtonTag.tagSave).PerformClick()
            Assert.Equal(appId, CInt(Scalar("select AppID from Torlafen_Action where ActionID = @p0", actionId)))
            ' After saving, the id box becomes read-only, because the record now exists.
            Assert.True(Ctl(Of TextBox)(act, "txt_ActionID").ReadOnly)
            Using New Answerer(messages)
                ' The delete is confirmed by the Answerer, and the count then shows the row is
                ' gone.
                Tool(act, API.ButtonTag.tagDelete).PerformClick()
            End Using
            Assert.Equal(0, CInt(Scalar("select count(*) from Torlafen_Action where ActionID = @p0", actionId)))

            ' The application itself goes from its card.
            Using New Answerer(messages)
                ' The application card is opened on the new id and deletes it, with the
                ' confirmation answered.
                Dim e As New frm_EditApplication
                e.InitData(appId)
                e.Show()
                Tool(e, API.ButtonTag.tagDelete).PerformClick()
            End Using
            Assert.Equal(0, CInt(Scalar("select count(*) from Torlafen_App where AppID = @p0", appId)))
            main.Close()
        End Using
    End Sub

#End Region

#Region "Helpers"

    ' Opens frm_ManageDB, runs the rebuild with the named boxes checked (no backup) and returns the form.
    Private Function Rebuild(ByVal ParamArray boxes() As String) As frm_ManageDB
        ' The rebuild tab is opened without an MDI parent.
        Dim f As frm_ManageDB = OpenManageDB("TabPage3", Nothing)
        ' Load disables the button when Update.lfw is not beside the running program (here: the test host).
        Ctl(Of Button)(f, "ubt_Reconstr").Enabled = True
        For Each name As String In boxes
            Ctl(Of CheckBox)(f, name).Checked = True
        Next
        ' The backup box is cleared so that the rebuild runs without first backing up.
        Ctl(Of CheckBox)(f, "chk_BackUp_ReCon").Checked = False
        Ctl(Of Button)(f, "ubt_Reconstr").PerformClick()
        Return f
    End Function

    ' frm_ManageDB opened from the menu (all tabs), on the tab named; a button works only on the tab shown.
    Private Shared Function OpenManageDB(ByVal tab As String, ByVal main As frm_Main) As frm_ManageDB
        Dim f As New frm_ManageDB
        ' With a main window, the form becomes its MDI child, so the menu items it changes can be
        ' checked.
        If main IsNot Nothing Then f.MdiParent = main
        f.Show()
        ' Pumping after Show lets Load finish. Pumping after the tab switch lets the chosen tab's
        ' controls become active before they are used.
        System.Windows.Forms.Application.DoEvents()
        Dim tabs = Ctl(Of TabControl)(f, "TabControl1")
        tabs.SelectedTab = tabs.TabPages(tab)
        System.Windows.Forms.Application.DoEvents()
        Return f
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        ' Find searches the whole control tree, and Single throws unless exactly one control has
        ' the name, so names must be unique in the form.
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Texts(ByVal c As Janus.Windows.EditControls.UIComboBox) As List(Of String)
        ' The items' display texts, in list order.
        Return Enumerable.Range(0, c.Items.Count).Select(Function(i) c.Items(i).Text).ToList()
    End Function

    ' A button of an edit form's navigation toolbar.
    Private Shared Function Tool(ByVal f As Form, ByVal tag As API.ButtonTag) As Button
        ' First throws if the form has no toolbar button carrying that tag.
        Return AllControls(f).OfType(Of Button).First(Function(b) TypeOf b.Tag Is API.ButtonTag AndAlso CType(b.Tag, API.ButtonTag) = tag)
    End Function

    ' Pumps the message loop until the condition holds (at most 60 seconds).
    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        ' On timeout the loop ends quietly. The following assertion then fails with the actual
        ' value.
        Dim until As Date = Date.Now.AddSeconds(60)
        While Not condition() AndAlso Date.Now < until
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ' Mono's file dialog: the file name typed in its name box, then its Open button.

    ''' <summary>
    ''' While in use, answers each modal window the program opens: a message box is recorded (its
    ''' text) and answered Yes or OK; any other window is given to the action, or closed.
    ''' </summary>
    Private Class Answerer
        Implements IDisposable
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including
        ''' inside a modal dialog's own loop, so it can answer that dialog.
        ''' </summary>
        Private ReadOnly _timer As New System.Windows.Forms.Timer With {.Interval = 100}

        Public Sub New(ByVal messages As List(Of String), Optional ByVal other As Action(Of Form) = Nothing)
            AddHandler _timer.Tick, Sub()
                                        ' The open forms are copied first, since closing a form
                                        ' changes the collection while it is being walked.
                                        For Each d As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToList()
                                            ' Hidden or modeless forms, such as the main window
                                            ' and the forms under test, are skipped.
                                            If Not d.Modal OrElse Not d.Visible Then Continue For
                                            Dim buttons = AllControls(d).OfType(Of Button).ToList()
                                            If d.GetType().Name.Contains("MessageBox") Then
                                                ' Mono's message box paints its text; it keeps it in msgbox_text.
                                                messages.Add(CStr(d.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d)))
                                                ' The Yes button, in English or Greek, is preferred
                                                ' over OK. A box with neither is closed.
                                                Dim yes = buttons.FirstOrDefault(Function(b) b.Text.Contains("Yes") OrElse b.Text.Contains("Ναι"))
                                                If yes Is Nothing Then yes = buttons.FirstOrDefault(Function(b) b.Text.Contains("OK"))
                                                If yes IsNot Nothing Then yes.PerformClick() Else d.Close()
                                            ElseIf other IsNot Nothing Then
                                                ' The timer is paused while the action works on the
                                                ' form, so that a nested tick does not close the
                                                ' form midway. The form is closed afterwards if the
                                                ' action left it open.
                                                _timer.Stop()
                                                other(d)
                                                If d.Visible Then d.Close()
                                                _timer.Start()
                                            Else
                                                d.Close()
                                            End If
                                        Next
                                    End Sub
            _timer.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing the timer stops all answering, so boxes shown after the Using block are
            ' left open.
            _timer.Dispose()
        End Sub
    End Class

    ''' <summary>The report files beside the program.</summary>
    Private Shared ReadOnly ReportsFolder As String = Path.Combine(Path.GetDirectoryName(GetType(frm_Print).Assembly.Location), "Reports")

#End Region

End Class
