Imports System.Collections.Generic
Imports Fleet_Manage.DAL

''' <summary>
''' The main window: an MDI parent whose menu opens the program's registers, code tables and
''' settings, with the news banner at its top. frm_ManageDB reaches the two pre-invoicing entries
''' by position: Menu.MenuItems(0).MenuItems(13) and Menu.MenuItems(1).MenuItems(20).
''' </summary>
Public Class frm_Main

    ''' <summary>The banner's folder under its remote path (the company's site holds one per program).</summary>
    Public Const Banner_Folder As String = "FleetManage"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frm_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Globals.App_name & IIf(Globals.Mode_Demo, " - Έκδοση Επίδειξης", "")
        StatusBar1.Text = "Χρήστης: " & Globals.UserName

        ' The pre-invoicing circuit lives in the financial program's database.
        mnu_Pro_Timol_Reports.Enabled = Globals.Oik_Connected And Globals.Pro_Timol_Activated
        mnu_Pro_Timol_Cat.Enabled = Globals.Oik_Connected And Globals.Pro_Timol_Activated

        Try
            Prirovo_Banner1.Banner_Remote_Path = Banner_Path()
            Prirovo_Banner1.Banner_Application_Folder = Banner_Folder
            Prirovo_Banner1.Download_News_PerHour()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frm_Main_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Check_Version()
    End Sub

    ''' <summary>
    ''' The banner's remote path from the setting Banner_Remote_Path: an address as it is, or a folder
    ''' (beside the program when relative) as a file address. Without the setting, the folder "News".
    ''' </summary>
    Public Shared Function Banner_Path() As String
        Dim s As String = System.Configuration.ConfigurationManager.AppSettings("Banner_Remote_Path")
        If s Is Nothing OrElse s = "" Then s = "News"
        If s.Contains("://") Then Return s.TrimEnd("/"c)
        Return New Uri(IO.Path.Combine(System.Windows.Forms.Application.StartupPath, s)).AbsoluteUri.TrimEnd("/"c)
    End Function

    ''' <summary>
    ''' The database version gate: when Update.lfw holds upgrade scripts beyond the version the
    ''' database has reached, frm_ManageDB opens owned by this form on its upgrade tab. Closing it
    ''' before the upgrade is done ends the program.
    ''' </summary>
    Public Sub Check_Version()
        Try
            Globals.Update_MaxVer = Globals.MaxUpdateVersion(Globals.Update_ConString)
        Catch ex As Exception
            ' No readable Update.lfw: nothing to upgrade to.
            Globals.Update_MaxVer = 0
        End Try
        Try
            Globals.Database_Ver = Start.Database_Version()
        Catch ex As Exception
            MessageBox.Show("Αδύνατη ανάγνωση της έκδοσης της Βάσης Δεδομένων." & vbCrLf & "[" & ex.Message & "]", "Έκδοση Βάσης...", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        If Globals.Database_Ver < Globals.Update_MaxVer Then
            Dim f As New frm_ManageDB
            Gate_Open = True
            f.ShowDialog(Me)
            Gate_Open = False
            f.Dispose()
            ' Closed before the upgrade, its question answered OK: the program ends.
            If Globals.Database_Ver < Globals.Update_MaxVer Then System.Windows.Forms.Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' The gate ends the program with Application.Exit from its own Closing handler, and Mono then
    ''' raises Closing on every open form, the gate included, which would ask its question again.
    ''' That exit stops here, before the gate; Check_Version ends the program once the gate is closed.
    ''' </summary>
    Private Gate_Open As Boolean

    Private Sub frm_Main_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Gate_Open AndAlso e.CloseReason = CloseReason.ApplicationExitCall Then e.Cancel = True
    End Sub

    Private Sub Show_Child(ByVal f As Form)
        f.MdiParent = Me
        f.Show()
    End Sub

    ''' <summary>
    ''' Opens an edit form on the first of the records, browsing all of them (IDs, CurrentIndex) as
    ''' the search forms do; on a new record when there are none.
    ''' </summary>
    Private Sub Show_Editor(ByVal f As Object, ByVal records As IEnumerable, ByVal idName As String)
        Dim ids As New List(Of Integer)
        Me.Cursor = Cursors.WaitCursor
        Try
            For Each o As Object In records
                ids.Add(CInt(CallByName(o, idName, CallType.Get)))
            Next
            If ids.Count > 0 Then
                f.IDs = ids.ToArray()
                f.CurrentIndex = 0
                f.InitData(ids(0))
            Else
                f.InitData(-1)
            End If
            Me.Cursor = Cursors.Default
            Show_Child(f)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Πρόβλημα κατά το άνοιγμα της φόρμας." & vbCrLf & "[" & ex.Message & "]", f.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            f.Dispose()
        End Try
    End Sub

#Region "Αρχεία"
    Private Sub mnu_Vehicles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Vehicles.Click
        Show_Child(New frm_SearchVehicles)
    End Sub
    Private Sub mnu_Drivers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Drivers.Click
        Show_Child(New frm_SearchDriver)
    End Sub
    Private Sub mnu_Employees_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Employees.Click
        Show_Child(New frm_SearchEmployee)
    End Sub
    ' The registers below show every vehicle's records when opened from here (no Init).
    Private Sub mnu_F_Action_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_F_Action.Click
        Show_Child(New frm_SearchF_Action)
    End Sub
    Private Sub mnu_Fuel_Purchase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Fuel_Purchase.Click
        Show_Child(New frm_SearchFuel_Purchase)
    End Sub
    Private Sub mnu_Repair_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Repair.Click
        Show_Child(New frm_SearchRepair)
    End Sub
    Private Sub mnu_Insurance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Insurance.Click
        Show_Child(New frm_SearchInsurance)
    End Sub
    Private Sub mnu_Kteo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Kteo.Click
        Show_Child(New frm_SearchKteo)
    End Sub
    Private Sub mnu_ExhaustGas_Card_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_ExhaustGas_Card.Click
        Show_Child(New frm_SearchExhaustGas_Card)
    End Sub
    ' The pre-invoicing reports are general reports kept in Torlafen_Reports, read from the financial database.
    Private Sub mnu_Reports_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Reports.Click, mnu_Pro_Timol_Reports.Click
        Show_Child(New frm_SelectReport)
    End Sub
    Private Sub mnu_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Exit.Click
        Me.Close()
    End Sub
#End Region

#Region "Παράμετροι"
    Private Sub mnu_Vehicle_Categ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Vehicle_Categ.Click
        Show_Editor(New frm_EditVehicle_Categ, Load_Data.LoadAllVehicle_CategFromDb(-1), "Vehicle_Categ_ID")
    End Sub
    Private Sub mnu_Vehicle_Type_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Vehicle_Type.Click
        Show_Editor(New frm_EditVehicle_Type, Load_Data.LoadAllVehicle_TypeFromDb(-1), "Vehicle_Type_ID")
    End Sub
    Private Sub mnu_Manuf_Co_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Manuf_Co.Click
        Show_Editor(New frm_EditManuf_Co, Load_Data.LoadAllManuf_CoFromDb(-1), "Manuf_Co_ID")
    End Sub
    Private Sub mnu_Fuel_Type_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Fuel_Type.Click
        Show_Editor(New frm_EditFuel_Type, Load_Data.LoadAllFuel_TypeFromDb(-1), "Fuel_Type_ID")
    End Sub
    Private Sub mnu_Department_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Department.Click
        Show_Editor(New frm_EditDepartment, Load_Data.LoadAllDepartmentFromDb(-1), "Dep_ID")
    End Sub
    Private Sub mnu_Empl_Status_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Empl_Status.Click
        Show_Editor(New frm_EditEmpl_Status, Load_Data.LoadAllEmpl_StatusFromDb(-1), "Empl_Status_ID")
    End Sub
    Private Sub mnu_Dr_LicenceCateg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Dr_LicenceCateg.Click
        Show_Editor(New frm_EditDr_LicenceCateg, Load_Data.LoadAllDr_LicenceCategFromDb(-1), "Dr_LCateg_ID")
    End Sub
    Private Sub mnu_Action_Type_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Action_Type.Click
        Show_Editor(New frm_EditAction_Type, Load_Data.LoadAllAction_TypeFromDb(-1), "Action_Type_ID")
    End Sub
    Private Sub mnu_Route_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Route.Click
        Show_Editor(New frm_EditRoute, Load_Data.LoadAllRouteFromDb(-1), "Route_ID")
    End Sub
    Private Sub mnu_Event_Type_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Event_Type.Click
        Show_Editor(New frm_EditEvent_Type, Load_Data.LoadAllEvent_TypeFromDb(-1), "Event_Type_ID")
    End Sub
    Private Sub mnu_Works_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Works.Click
        Show_Editor(New frm_EditWorks, Load_Data.LoadAllWorksFromDb(-1), "Work_ID")
    End Sub
    Private Sub mnu_Insur_Co_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Insur_Co.Click
        Show_Editor(New frm_EditInsur_Co, Load_Data.LoadAllInsur_CoFromDb(-1), "Insur_Co_ID")
    End Sub
    Private Sub mnu_Garage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Garage.Click
        Show_Editor(New frm_EditGarage, Load_Data.LoadAllGarageFromDb(-1), "Gar_ID")
    End Sub
    Private Sub mnu_Gaz_Station_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Gaz_Station.Click
        Show_Editor(New frm_EditGaz_Station, Load_Data.LoadAllGaz_StationFromDb(-1), "GazSt_ID")
    End Sub
    Private Sub mnu_Doy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Doy.Click
        Show_Editor(New frm_EditTorlafen_Doy, Load_Data.LoadAllTORLAFEN_DOYFromDb(-1), "DOY_ID")
    End Sub
    Private Sub mnu_ParamsOTA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_ParamsOTA.Click
        Show_Child(New frm_EditParamsOTA)
    End Sub
    Private Sub mnu_Settings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Settings.Click
        Show_Child(New frm_FleetManage_Settings)
    End Sub
    Private Sub mnu_Actions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Actions.Click
        Dim f As New frm_EditAction
        f.PreloadData()
        Show_Editor(f, Load_Data.LoadAllActionFromDb("", "", CStr(Globals.App_ID), "", -1), "ActionID")
    End Sub
    Private Sub mnu_Pro_Timol_Cat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Pro_Timol_Cat.Click
        Dim f As New frm_Edit_Prot_Timol_Cat
        f.PreloadData()
        Show_Editor(f, Load_Data.LoadAllPro_Timol_Cat_KAFromDb(-1), "P_ID")
    End Sub
#End Region

#Region "Εργαλεία - Παράθυρα"
    Private Sub mnu_ManageDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_ManageDB.Click
        Show_Child(New frm_ManageDB)
    End Sub
    Private Sub mnu_Applications_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Applications.Click
        Show_Child(New frm_SearchApplications)
    End Sub
    Private Sub mnu_Cascade_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Cascade.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub
    Private Sub mnu_TileH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_TileH.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub
    Private Sub mnu_TileV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_TileV.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub
#End Region

End Class
