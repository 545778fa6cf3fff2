<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnu_Records As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Vehicles As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Drivers As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Employees As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Sep01 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_F_Action As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Fuel_Purchase As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Repair As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Insurance As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Kteo As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_ExhaustGas_Card As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Sep02 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Reports As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Sep03 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Pro_Timol_Reports As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Sep04 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Exit As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Tables As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Vehicle_Categ As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Vehicle_Type As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Manuf_Co As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Fuel_Type As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Department As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Empl_Status As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Dr_LicenceCateg As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Action_Type As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Route As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Event_Type As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Works As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Insur_Co As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Garage As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Gaz_Station As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Doy As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Sep05 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_ParamsOTA As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Settings As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Actions As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Sep06 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Pro_Timol_Cat As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Tools As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_ManageDB As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Applications As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Windows As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Cascade As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_TileH As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_TileV As System.Windows.Forms.MenuItem
    Friend WithEvents Prirovo_Banner1 As Fleet_Manage.Client.Prirovo_Banner
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnu_Records = New System.Windows.Forms.MenuItem
        Me.mnu_Vehicles = New System.Windows.Forms.MenuItem
        Me.mnu_Drivers = New System.Windows.Forms.MenuItem
        Me.mnu_Employees = New System.Windows.Forms.MenuItem
        Me.mnu_Sep01 = New System.Windows.Forms.MenuItem
        Me.mnu_F_Action = New System.Windows.Forms.MenuItem
        Me.mnu_Fuel_Purchase = New System.Windows.Forms.MenuItem
        Me.mnu_Repair = New System.Windows.Forms.MenuItem
        Me.mnu_Insurance = New System.Windows.Forms.MenuItem
        Me.mnu_Kteo = New System.Windows.Forms.MenuItem
        Me.mnu_ExhaustGas_Card = New System.Windows.Forms.MenuItem
        Me.mnu_Sep02 = New System.Windows.Forms.MenuItem
        Me.mnu_Reports = New System.Windows.Forms.MenuItem
        Me.mnu_Sep03 = New System.Windows.Forms.MenuItem
        Me.mnu_Pro_Timol_Reports = New System.Windows.Forms.MenuItem
        Me.mnu_Sep04 = New System.Windows.Forms.MenuItem
        Me.mnu_Exit = New System.Windows.Forms.MenuItem
        Me.mnu_Tables = New System.Windows.Forms.MenuItem
        Me.mnu_Vehicle_Categ = New System.Windows.Forms.MenuItem
        Me.mnu_Vehicle_Type = New System.Windows.Forms.MenuItem
        Me.mnu_Manuf_Co = New System.Windows.Forms.MenuItem
        Me.mnu_Fuel_Type = New System.Windows.Forms.MenuItem
        Me.mnu_Department = New System.Windows.Forms.MenuItem
        Me.mnu_Empl_Status = New System.Windows.Forms.MenuItem
        Me.mnu_Dr_LicenceCateg = New System.Windows.Forms.MenuItem
        Me.mnu_Action_Type = New System.Windows.Forms.MenuItem
        Me.mnu_Route = New System.Windows.Forms.MenuItem
        Me.mnu_Event_Type = New System.Windows.Forms.MenuItem
        Me.mnu_Works = New System.Windows.Forms.MenuItem
        Me.mnu_Insur_Co = New System.Windows.Forms.MenuItem
        Me.mnu_Garage = New System.Windows.Forms.MenuItem
        Me.mnu_Gaz_Station = New System.Windows.Forms.MenuItem
        Me.mnu_Doy = New System.Windows.Forms.MenuItem
        Me.mnu_Sep05 = New System.Windows.Forms.MenuItem
        Me.mnu_ParamsOTA = New System.Windows.Forms.MenuItem
        Me.mnu_Settings = New System.Windows.Forms.MenuItem
        Me.mnu_Actions = New System.Windows.Forms.MenuItem
        Me.mnu_Sep06 = New System.Windows.Forms.MenuItem
        Me.mnu_Pro_Timol_Cat = New System.Windows.Forms.MenuItem
        Me.mnu_Tools = New System.Windows.Forms.MenuItem
        Me.mnu_ManageDB = New System.Windows.Forms.MenuItem
        Me.mnu_Applications = New System.Windows.Forms.MenuItem
        Me.mnu_Windows = New System.Windows.Forms.MenuItem
        Me.mnu_Cascade = New System.Windows.Forms.MenuItem
        Me.mnu_TileH = New System.Windows.Forms.MenuItem
        Me.mnu_TileV = New System.Windows.Forms.MenuItem
        Me.Prirovo_Banner1 = New Fleet_Manage.Client.Prirovo_Banner
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Records, Me.mnu_Tables, Me.mnu_Tools, Me.mnu_Windows})
        '
        'mnu_Records
        '
        Me.mnu_Records.Index = 0
        Me.mnu_Records.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Vehicles, Me.mnu_Drivers, Me.mnu_Employees, Me.mnu_Sep01, Me.mnu_F_Action, Me.mnu_Fuel_Purchase, Me.mnu_Repair, Me.mnu_Insurance, Me.mnu_Kteo, Me.mnu_ExhaustGas_Card, Me.mnu_Sep02, Me.mnu_Reports, Me.mnu_Sep03, Me.mnu_Pro_Timol_Reports, Me.mnu_Sep04, Me.mnu_Exit})
        Me.mnu_Records.Text = "&Αρχεία"
        '
        'mnu_Vehicles
        '
        Me.mnu_Vehicles.Index = 0
        Me.mnu_Vehicles.Text = "Οχήματα"
        '
        'mnu_Drivers
        '
        Me.mnu_Drivers.Index = 1
        Me.mnu_Drivers.Text = "Οδηγοί Οχημάτων"
        '
        'mnu_Employees
        '
        Me.mnu_Employees.Index = 2
        Me.mnu_Employees.Text = "Προσωπικό"
        '
        'mnu_Sep01
        '
        Me.mnu_Sep01.Index = 3
        Me.mnu_Sep01.Text = "-"
        '
        'mnu_F_Action
        '
        Me.mnu_F_Action.Index = 4
        Me.mnu_F_Action.Text = "Κινήσεις Οχημάτων"
        '
        'mnu_Fuel_Purchase
        '
        Me.mnu_Fuel_Purchase.Index = 5
        Me.mnu_Fuel_Purchase.Text = "Καύσιμα Οχημάτων"
        '
        'mnu_Repair
        '
        Me.mnu_Repair.Index = 6
        Me.mnu_Repair.Text = "Συντήρηση Οχημάτων"
        '
        'mnu_Insurance
        '
        Me.mnu_Insurance.Index = 7
        Me.mnu_Insurance.Text = "Ασφάλειες Οχημάτων"
        '
        'mnu_Kteo
        '
        Me.mnu_Kteo.Index = 8
        Me.mnu_Kteo.Text = "ΚΤΕΟ Οχημάτων"
        '
        'mnu_ExhaustGas_Card
        '
        Me.mnu_ExhaustGas_Card.Index = 9
        Me.mnu_ExhaustGas_Card.Text = "Κάρτες Καυσαερίων"
        '
        'mnu_Sep02
        '
        Me.mnu_Sep02.Index = 10
        Me.mnu_Sep02.Text = "-"
        '
        'mnu_Reports
        '
        Me.mnu_Reports.Index = 11
        Me.mnu_Reports.Text = "Εκτυπώσεις"
        '
        'mnu_Sep03
        '
        Me.mnu_Sep03.Index = 12
        Me.mnu_Sep03.Text = "-"
        '
        'mnu_Pro_Timol_Reports
        '
        Me.mnu_Pro_Timol_Reports.Index = 13
        Me.mnu_Pro_Timol_Reports.Text = "Εκτυπώσεις Προτιμολόγησης"
        '
        'mnu_Sep04
        '
        Me.mnu_Sep04.Index = 14
        Me.mnu_Sep04.Text = "-"
        '
        'mnu_Exit
        '
        Me.mnu_Exit.Index = 15
        Me.mnu_Exit.Text = "Έξοδος"
        '
        'mnu_Tables
        '
        Me.mnu_Tables.Index = 1
        Me.mnu_Tables.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Vehicle_Categ, Me.mnu_Vehicle_Type, Me.mnu_Manuf_Co, Me.mnu_Fuel_Type, Me.mnu_Department, Me.mnu_Empl_Status, Me.mnu_Dr_LicenceCateg, Me.mnu_Action_Type, Me.mnu_Route, Me.mnu_Event_Type, Me.mnu_Works, Me.mnu_Insur_Co, Me.mnu_Garage, Me.mnu_Gaz_Station, Me.mnu_Doy, Me.mnu_Sep05, Me.mnu_ParamsOTA, Me.mnu_Settings, Me.mnu_Actions, Me.mnu_Sep06, Me.mnu_Pro_Timol_Cat})
        Me.mnu_Tables.Text = "&Παράμετροι"
        '
        'mnu_Vehicle_Categ
        '
        Me.mnu_Vehicle_Categ.Index = 0
        Me.mnu_Vehicle_Categ.Text = "Κατηγορίες Οχημάτων"
        '
        'mnu_Vehicle_Type
        '
        Me.mnu_Vehicle_Type.Index = 1
        Me.mnu_Vehicle_Type.Text = "Τύποι Οχημάτων"
        '
        'mnu_Manuf_Co
        '
        Me.mnu_Manuf_Co.Index = 2
        Me.mnu_Manuf_Co.Text = "Κατασκευαστές Οχημάτων"
        '
        'mnu_Fuel_Type
        '
        Me.mnu_Fuel_Type.Index = 3
        Me.mnu_Fuel_Type.Text = "Τύποι Καυσίμων"
        '
        'mnu_Department
        '
        Me.mnu_Department.Index = 4
        Me.mnu_Department.Text = "Υπηρεσίες"
        '
        'mnu_Empl_Status
        '
        Me.mnu_Empl_Status.Index = 5
        Me.mnu_Empl_Status.Text = "Εργασιακές Σχέσεις"
        '
        'mnu_Dr_LicenceCateg
        '
        Me.mnu_Dr_LicenceCateg.Index = 6
        Me.mnu_Dr_LicenceCateg.Text = "Κατηγορίες Αδειών Οδήγησης"
        '
        'mnu_Action_Type
        '
        Me.mnu_Action_Type.Index = 7
        Me.mnu_Action_Type.Text = "Είδη Κινήσεων"
        '
        'mnu_Route
        '
        Me.mnu_Route.Index = 8
        Me.mnu_Route.Text = "Δρομολόγια"
        '
        'mnu_Event_Type
        '
        Me.mnu_Event_Type.Index = 9
        Me.mnu_Event_Type.Text = "Συμβάντα"
        '
        'mnu_Works
        '
        Me.mnu_Works.Index = 10
        Me.mnu_Works.Text = "Εργασίες Συντήρησης"
        '
        'mnu_Insur_Co
        '
        Me.mnu_Insur_Co.Index = 11
        Me.mnu_Insur_Co.Text = "Ασφαλιστικές Εταιρείες"
        '
        'mnu_Garage
        '
        Me.mnu_Garage.Index = 12
        Me.mnu_Garage.Text = "Συνεργεία"
        '
        'mnu_Gaz_Station
        '
        Me.mnu_Gaz_Station.Index = 13
        Me.mnu_Gaz_Station.Text = "Πρατήρια Καυσίμων"
        '
        'mnu_Doy
        '
        Me.mnu_Doy.Index = 14
        Me.mnu_Doy.Text = "ΔΟΥ"
        '
        'mnu_Sep05
        '
        Me.mnu_Sep05.Index = 15
        Me.mnu_Sep05.Text = "-"
        '
        'mnu_ParamsOTA
        '
        Me.mnu_ParamsOTA.Index = 16
        Me.mnu_ParamsOTA.Text = "Παράμετροι ΟΤΑ - Εφαρμογής"
        '
        'mnu_Settings
        '
        Me.mnu_Settings.Index = 17
        Me.mnu_Settings.Text = "Προεπιλεγμένες Τιμές"
        '
        'mnu_Actions
        '
        Me.mnu_Actions.Index = 18
        Me.mnu_Actions.Text = "Ενέργειες"
        '
        'mnu_Sep06
        '
        Me.mnu_Sep06.Index = 19
        Me.mnu_Sep06.Text = "-"
        '
        'mnu_Pro_Timol_Cat
        '
        Me.mnu_Pro_Timol_Cat.Index = 20
        Me.mnu_Pro_Timol_Cat.Text = "Παράμετροι Προτιμολόγησης"
        '
        'mnu_Tools
        '
        Me.mnu_Tools.Index = 2
        Me.mnu_Tools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_ManageDB, Me.mnu_Applications})
        Me.mnu_Tools.Text = "&Εργαλεία"
        '
        'mnu_ManageDB
        '
        Me.mnu_ManageDB.Index = 0
        Me.mnu_ManageDB.Text = "Διαχείριση Βάσης Δεδομένων"
        '
        'mnu_Applications
        '
        Me.mnu_Applications.Index = 1
        Me.mnu_Applications.Text = "Εφαρμογές"
        '
        'mnu_Windows
        '
        Me.mnu_Windows.Index = 3
        Me.mnu_Windows.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Cascade, Me.mnu_TileH, Me.mnu_TileV})
        Me.mnu_Windows.MdiList = True
        Me.mnu_Windows.Text = "Πα&ράθυρα"
        '
        'mnu_Cascade
        '
        Me.mnu_Cascade.Index = 0
        Me.mnu_Cascade.Text = "Διαδοχικά"
        '
        'mnu_TileH
        '
        Me.mnu_TileH.Index = 1
        Me.mnu_TileH.Text = "Οριζόντια"
        '
        'mnu_TileV
        '
        Me.mnu_TileV.Index = 2
        Me.mnu_TileV.Text = "Κατακόρυφα"
        '
        'Prirovo_Banner1
        '
        Me.Prirovo_Banner1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Prirovo_Banner1.Location = New System.Drawing.Point(0, 0)
        Me.Prirovo_Banner1.Name = "Prirovo_Banner1"
        Me.Prirovo_Banner1.Size = New System.Drawing.Size(792, 57)
        Me.Prirovo_Banner1.TabIndex = 1
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 524)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(792, 22)
        Me.StatusBar1.TabIndex = 2
        '
        'frm_Main
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 546)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Prirovo_Banner1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "frm_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Διαχείριση Στόλου Οχημάτων"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

End Class
