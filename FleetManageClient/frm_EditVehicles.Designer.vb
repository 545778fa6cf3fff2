Option Strict Off
Option Explicit On
Partial Class frm_EditVehicles
#Region "Windows Form Designer generated code "
    Inherits frm_EditBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txt_V_EngineNo As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_PlaisioNo As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_SeatNo As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_TaxHP As System.Windows.Forms.TextBox
    Friend WithEvents txt_HP As System.Windows.Forms.TextBox
    Friend WithEvents label100 As System.Windows.Forms.Label
    Friend WithEvents txt_V_EngineManuf As System.Windows.Forms.TextBox
    Friend WithEvents label101 As System.Windows.Forms.Label
    Friend WithEvents label102 As System.Windows.Forms.Label
    Friend WithEvents label103 As System.Windows.Forms.Label
    Friend WithEvents label104 As System.Windows.Forms.Label
    Friend WithEvents txt_V_PlaisioManuf As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_TireManuf As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_TireNo As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_TireDimen As System.Windows.Forms.TextBox
    Friend WithEvents label105 As System.Windows.Forms.Label
    Friend WithEvents label106 As System.Windows.Forms.Label
    Friend WithEvents txt_V_Gaz_Capac As System.Windows.Forms.TextBox
    Friend WithEvents txt_Mikto As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_Ofelimo As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_Apovaro As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_Taxinomisi As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_Comment As System.Windows.Forms.TextBox
    Friend WithEvents txt_Vehicle_ID As System.Windows.Forms.TextBox
    Friend WithEvents ubt_Insurance As Janus.Windows.EditControls.UIButton
    Friend WithEvents dt_FLicen As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents dt_AqDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents ubt_Repair As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Fuel As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Kteo As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_F_Actions As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmb_Dep_ID As TorlafenSelectTextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmb_Fuel As TorlafenSelectTextBox
    Friend WithEvents cmb_Driver As TorlafenSelectTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmb_Type As TorlafenSelectTextBox
    Friend WithEvents cmb_IsActive As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents txt_V_Plate As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_Color As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_Model As System.Windows.Forms.TextBox
    Friend WithEvents txt_V_Descr As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmb_Manuf As TorlafenSelectTextBox
    Friend WithEvents cmb_Categ As TorlafenSelectTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txt_FirstApof As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txt_Num_Vehicle_End_Km As Torlafen_NumericTextBox
    Friend WithEvents txt_Num_ChangeOils As Torlafen_NumericTextBox
    Friend WithEvents txt_Num_ChangeOils_Sec As Torlafen_NumericTextBox
    Friend WithEvents txt_Num_Service_Master As Torlafen_NumericTextBox
    Friend WithEvents txt_Num_Service_Sec As Torlafen_NumericTextBox
    Friend WithEvents txt_Max_Fuel As Torlafen_NumericTextBox
    Friend WithEvents ubt_ExhaustGas_Card As Janus.Windows.EditControls.UIButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_EditVehicles))
        Dim stringFormat1 As System.Drawing.StringFormat = New System.Drawing.StringFormat
        Me.cmb_Dep_ID = New TorlafenSelectTextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.dt_FLicen = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.dt_AqDate = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.txt_Vehicle_ID = New System.Windows.Forms.TextBox
        Me.txt_V_Comment = New System.Windows.Forms.TextBox
        Me.txt_V_Taxinomisi = New System.Windows.Forms.TextBox
        Me.txt_V_Apovaro = New System.Windows.Forms.TextBox
        Me.txt_V_Ofelimo = New System.Windows.Forms.TextBox
        Me.txt_Mikto = New System.Windows.Forms.TextBox
        Me.txt_V_Gaz_Capac = New System.Windows.Forms.TextBox
        Me.txt_V_TireDimen = New System.Windows.Forms.TextBox
        Me.txt_V_TireNo = New System.Windows.Forms.TextBox
        Me.txt_V_TireManuf = New System.Windows.Forms.TextBox
        Me.txt_V_PlaisioManuf = New System.Windows.Forms.TextBox
        Me.txt_V_EngineManuf = New System.Windows.Forms.TextBox
        Me.txt_HP = New System.Windows.Forms.TextBox
        Me.txt_V_TaxHP = New System.Windows.Forms.TextBox
        Me.txt_V_SeatNo = New System.Windows.Forms.TextBox
        Me.txt_V_PlaisioNo = New System.Windows.Forms.TextBox
        Me.txt_V_EngineNo = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.label106 = New System.Windows.Forms.Label
        Me.label105 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.label104 = New System.Windows.Forms.Label
        Me.label103 = New System.Windows.Forms.Label
        Me.label102 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.label101 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.label100 = New System.Windows.Forms.Label
        Me.ubt_Insurance = New Janus.Windows.EditControls.UIButton
        Me.ubt_F_Actions = New Janus.Windows.EditControls.UIButton
        Me.ubt_Fuel = New Janus.Windows.EditControls.UIButton
        Me.ubt_Repair = New Janus.Windows.EditControls.UIButton
        Me.ubt_Kteo = New Janus.Windows.EditControls.UIButton
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txt_Max_Fuel = New Torlafen_NumericTextBox
        Me.txt_Num_Vehicle_End_Km = New Torlafen_NumericTextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.txt_Num_Service_Master = New Torlafen_NumericTextBox
        Me.txt_Num_Service_Sec = New Torlafen_NumericTextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txt_Num_ChangeOils = New Torlafen_NumericTextBox
        Me.txt_Num_ChangeOils_Sec = New Torlafen_NumericTextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.cmb_Fuel = New TorlafenSelectTextBox
        Me.cmb_Driver = New TorlafenSelectTextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmb_Type = New TorlafenSelectTextBox
        Me.cmb_IsActive = New Janus.Windows.EditControls.UIComboBox
        Me.txt_V_Plate = New System.Windows.Forms.TextBox
        Me.txt_V_Color = New System.Windows.Forms.TextBox
        Me.txt_V_Model = New System.Windows.Forms.TextBox
        Me.txt_V_Descr = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmb_Manuf = New TorlafenSelectTextBox
        Me.cmb_Categ = New TorlafenSelectTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.txt_FirstApof = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.ubt_ExhaustGas_Card = New Janus.Windows.EditControls.UIButton
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "")
        Me.ImageList1.Images.SetKeyName(12, "")
        Me.ImageList1.Images.SetKeyName(13, "")
        Me.ImageList1.Images.SetKeyName(14, "")
        Me.ImageList1.Images.SetKeyName(15, "")
        Me.ImageList1.Images.SetKeyName(16, "")
        '
        'Toolbar1
        '
        Me.Toolbar1.DeleteEnabled = False
        Me.Toolbar1.EditEnabled = False
        Me.Toolbar1.NewEnabled = False
        Me.Toolbar1.Size = New System.Drawing.Size(712, 28)
        '
        'cmb_Dep_ID
        '
        Me.cmb_Dep_ID.BoundID = Nothing
        Me.cmb_Dep_ID.BoundText = ""
        Me.cmb_Dep_ID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Dep_ID.Location = New System.Drawing.Point(444, 52)
        Me.cmb_Dep_ID.Name = "cmb_Dep_ID"
        Me.cmb_Dep_ID.ReadOnly = False
        Me.cmb_Dep_ID.Size = New System.Drawing.Size(144, 23)
        Me.cmb_Dep_ID.TabIndex = 14
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(384, 54)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 16)
        Me.Label12.TabIndex = 60
        Me.Label12.Text = "Υπηρεσία"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_FLicen
        '
        Me.dt_FLicen.CustomFormat = "dd/MM/yyyy"
        Me.dt_FLicen.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        '
        'dt_FLicen.DropDownCalendar
        '
        Me.dt_FLicen.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_FLicen.DropDownCalendar.Name = ""
        Me.dt_FLicen.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_FLicen.DropDownCalendar.TabIndex = 0
        Me.dt_FLicen.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_FLicen.Location = New System.Drawing.Point(128, 304)
        Me.dt_FLicen.Name = "dt_FLicen"
        Me.dt_FLicen.NullButtonText = "Κενή"
        Me.dt_FLicen.ShowNullButton = True
        Me.dt_FLicen.Size = New System.Drawing.Size(100, 21)
        Me.dt_FLicen.TabIndex = 12
        Me.dt_FLicen.TodayButtonText = "Σήμερα"
        '
        'dt_AqDate
        '
        Me.dt_AqDate.CustomFormat = "dd/MM/yyyy"
        Me.dt_AqDate.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        '
        'dt_AqDate.DropDownCalendar
        '
        Me.dt_AqDate.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_AqDate.DropDownCalendar.Name = ""
        Me.dt_AqDate.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_AqDate.DropDownCalendar.TabIndex = 0
        Me.dt_AqDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_AqDate.Location = New System.Drawing.Point(128, 276)
        Me.dt_AqDate.Name = "dt_AqDate"
        Me.dt_AqDate.NullButtonText = "Κενή"
        Me.dt_AqDate.ShowNullButton = True
        Me.dt_AqDate.Size = New System.Drawing.Size(100, 21)
        Me.dt_AqDate.TabIndex = 11
        Me.dt_AqDate.TodayButtonText = "Σήμερα"
        '
        'txt_Vehicle_ID
        '
        Me.txt_Vehicle_ID.Location = New System.Drawing.Point(636, 340)
        Me.txt_Vehicle_ID.Name = "txt_Vehicle_ID"
        Me.txt_Vehicle_ID.ReadOnly = True
        Me.txt_Vehicle_ID.Size = New System.Drawing.Size(56, 21)
        Me.txt_Vehicle_ID.TabIndex = 59
        Me.txt_Vehicle_ID.Visible = False
        '
        'txt_V_Comment
        '
        Me.txt_V_Comment.AcceptsTab = True
        Me.txt_V_Comment.Location = New System.Drawing.Point(128, 336)
        Me.txt_V_Comment.Multiline = True
        Me.txt_V_Comment.Name = "txt_V_Comment"
        Me.txt_V_Comment.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt_V_Comment.Size = New System.Drawing.Size(460, 44)
        Me.txt_V_Comment.TabIndex = 21
        '
        'txt_V_Taxinomisi
        '
        Me.txt_V_Taxinomisi.Location = New System.Drawing.Point(440, 236)
        Me.txt_V_Taxinomisi.Name = "txt_V_Taxinomisi"
        Me.txt_V_Taxinomisi.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_Taxinomisi.TabIndex = 31
        '
        'txt_V_Apovaro
        '
        Me.txt_V_Apovaro.Location = New System.Drawing.Point(156, 208)
        Me.txt_V_Apovaro.Name = "txt_V_Apovaro"
        Me.txt_V_Apovaro.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_Apovaro.TabIndex = 23
        '
        'txt_V_Ofelimo
        '
        Me.txt_V_Ofelimo.Location = New System.Drawing.Point(156, 180)
        Me.txt_V_Ofelimo.Name = "txt_V_Ofelimo"
        Me.txt_V_Ofelimo.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_Ofelimo.TabIndex = 22
        '
        'txt_Mikto
        '
        Me.txt_Mikto.Location = New System.Drawing.Point(156, 152)
        Me.txt_Mikto.Name = "txt_Mikto"
        Me.txt_Mikto.Size = New System.Drawing.Size(144, 21)
        Me.txt_Mikto.TabIndex = 21
        '
        'txt_V_Gaz_Capac
        '
        Me.txt_V_Gaz_Capac.Location = New System.Drawing.Point(156, 124)
        Me.txt_V_Gaz_Capac.Name = "txt_V_Gaz_Capac"
        Me.txt_V_Gaz_Capac.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_Gaz_Capac.TabIndex = 20
        '
        'txt_V_TireDimen
        '
        Me.txt_V_TireDimen.Location = New System.Drawing.Point(156, 96)
        Me.txt_V_TireDimen.Name = "txt_V_TireDimen"
        Me.txt_V_TireDimen.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_TireDimen.TabIndex = 19
        '
        'txt_V_TireNo
        '
        Me.txt_V_TireNo.Location = New System.Drawing.Point(156, 68)
        Me.txt_V_TireNo.Name = "txt_V_TireNo"
        Me.txt_V_TireNo.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_TireNo.TabIndex = 18
        '
        'txt_V_TireManuf
        '
        Me.txt_V_TireManuf.Location = New System.Drawing.Point(156, 40)
        Me.txt_V_TireManuf.Name = "txt_V_TireManuf"
        Me.txt_V_TireManuf.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_TireManuf.TabIndex = 17
        '
        'txt_V_PlaisioManuf
        '
        Me.txt_V_PlaisioManuf.Location = New System.Drawing.Point(440, 124)
        Me.txt_V_PlaisioManuf.Name = "txt_V_PlaisioManuf"
        Me.txt_V_PlaisioManuf.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_PlaisioManuf.TabIndex = 27
        '
        'txt_V_EngineManuf
        '
        Me.txt_V_EngineManuf.Location = New System.Drawing.Point(440, 68)
        Me.txt_V_EngineManuf.Name = "txt_V_EngineManuf"
        Me.txt_V_EngineManuf.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_EngineManuf.TabIndex = 25
        '
        'txt_HP
        '
        Me.txt_HP.Location = New System.Drawing.Point(440, 208)
        Me.txt_HP.Name = "txt_HP"
        Me.txt_HP.Size = New System.Drawing.Size(144, 21)
        Me.txt_HP.TabIndex = 30
        '
        'txt_V_TaxHP
        '
        Me.txt_V_TaxHP.Location = New System.Drawing.Point(440, 180)
        Me.txt_V_TaxHP.Name = "txt_V_TaxHP"
        Me.txt_V_TaxHP.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_TaxHP.TabIndex = 29
        '
        'txt_V_SeatNo
        '
        Me.txt_V_SeatNo.Location = New System.Drawing.Point(440, 152)
        Me.txt_V_SeatNo.Name = "txt_V_SeatNo"
        Me.txt_V_SeatNo.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_SeatNo.TabIndex = 28
        '
        'txt_V_PlaisioNo
        '
        Me.txt_V_PlaisioNo.Location = New System.Drawing.Point(440, 96)
        Me.txt_V_PlaisioNo.Name = "txt_V_PlaisioNo"
        Me.txt_V_PlaisioNo.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_PlaisioNo.TabIndex = 26
        '
        'txt_V_EngineNo
        '
        Me.txt_V_EngineNo.Location = New System.Drawing.Point(440, 40)
        Me.txt_V_EngineNo.Name = "txt_V_EngineNo"
        Me.txt_V_EngineNo.Size = New System.Drawing.Size(144, 21)
        Me.txt_V_EngineNo.TabIndex = 24
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(84, 336)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(40, 16)
        Me.Label28.TabIndex = 29
        Me.Label28.Text = "Σχόλια"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(368, 240)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(68, 16)
        Me.Label26.TabIndex = 27
        Me.Label26.Text = "Ταξινόμηση"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(4, 306)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(120, 16)
        Me.Label25.TabIndex = 26
        Me.Label25.Text = "Ημ/νία Έκδοσης Άδειας"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(52, 280)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(72, 16)
        Me.Label24.TabIndex = 25
        Me.Label24.Text = "Ημ/νία Αγοράς"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(88, 212)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(60, 16)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "Απόβαρο"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(64, 184)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(84, 16)
        Me.Label22.TabIndex = 23
        Me.Label22.Text = "Ωφέλιμο Βάρος"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label106
        '
        Me.label106.Location = New System.Drawing.Point(68, 156)
        Me.label106.Name = "label106"
        Me.label106.Size = New System.Drawing.Size(80, 16)
        Me.label106.TabIndex = 22
        Me.label106.Text = "Μικτό Βάρος"
        Me.label106.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label105
        '
        Me.label105.Location = New System.Drawing.Point(4, 128)
        Me.label105.Name = "label105"
        Me.label105.Size = New System.Drawing.Size(144, 16)
        Me.label105.TabIndex = 21
        Me.label105.Text = "Χωρητικότητα Ρεζερβουάρ"
        Me.label105.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(340, 212)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 16)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "Ιπποδύναμη"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(348, 184)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(88, 16)
        Me.Label18.TabIndex = 19
        Me.Label18.Text = "Φορολογ. Ίπποι"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label104
        '
        Me.label104.Location = New System.Drawing.Point(32, 100)
        Me.label104.Name = "label104"
        Me.label104.Size = New System.Drawing.Size(116, 16)
        Me.label104.TabIndex = 18
        Me.label104.Text = "Διαστάσεις Ελαστικών"
        Me.label104.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label103
        '
        Me.label103.Location = New System.Drawing.Point(28, 72)
        Me.label103.Name = "label103"
        Me.label103.Size = New System.Drawing.Size(120, 16)
        Me.label103.TabIndex = 17
        Me.label103.Text = "Νούμερο Ελαστικών"
        Me.label103.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label102
        '
        Me.label102.Location = New System.Drawing.Point(8, 44)
        Me.label102.Name = "label102"
        Me.label102.Size = New System.Drawing.Size(140, 16)
        Me.label102.TabIndex = 16
        Me.label102.Text = "Κατασκευαστής Ελαστικών"
        Me.label102.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(360, 156)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 16)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "Αρ.Θέσεων"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(356, 100)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 16)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Αρ.Πλαισίου"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label101
        '
        Me.label101.Location = New System.Drawing.Point(312, 128)
        Me.label101.Name = "label101"
        Me.label101.Size = New System.Drawing.Size(124, 16)
        Me.label101.TabIndex = 13
        Me.label101.Text = "Κατσκευαστής Πλαισίου"
        Me.label101.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(348, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 16)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Αρ.Μηχανής"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label100
        '
        Me.label100.Location = New System.Drawing.Point(304, 72)
        Me.label100.Name = "label100"
        Me.label100.Size = New System.Drawing.Size(132, 16)
        Me.label100.TabIndex = 11
        Me.label100.Text = "Κατασκευαστής Μηχανής"
        Me.label100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ubt_Insurance
        '
        Me.ubt_Insurance.Location = New System.Drawing.Point(625, 52)
        Me.ubt_Insurance.Name = "ubt_Insurance"
        Me.ubt_Insurance.Size = New System.Drawing.Size(75, 32)
        Me.ubt_Insurance.TabIndex = 2
        Me.ubt_Insurance.Text = "Ασφάλειες"
        '
        'ubt_F_Actions
        '
        Me.ubt_F_Actions.Location = New System.Drawing.Point(625, 92)
        Me.ubt_F_Actions.Name = "ubt_F_Actions"
        Me.ubt_F_Actions.Size = New System.Drawing.Size(75, 32)
        Me.ubt_F_Actions.TabIndex = 3
        Me.ubt_F_Actions.Text = "Κινήσεις"
        '
        'ubt_Fuel
        '
        Me.ubt_Fuel.Location = New System.Drawing.Point(625, 132)
        Me.ubt_Fuel.Name = "ubt_Fuel"
        Me.ubt_Fuel.Size = New System.Drawing.Size(75, 32)
        Me.ubt_Fuel.TabIndex = 4
        Me.ubt_Fuel.Text = "Καύσιμα"
        '
        'ubt_Repair
        '
        Me.ubt_Repair.Location = New System.Drawing.Point(625, 172)
        Me.ubt_Repair.Name = "ubt_Repair"
        Me.ubt_Repair.Size = New System.Drawing.Size(75, 32)
        Me.ubt_Repair.TabIndex = 5
        Me.ubt_Repair.Text = "Συντήρηση"
        '
        'ubt_Kteo
        '
        Me.ubt_Kteo.Location = New System.Drawing.Point(625, 212)
        Me.ubt_Kteo.Name = "ubt_Kteo"
        Me.ubt_Kteo.Size = New System.Drawing.Size(75, 32)
        Me.ubt_Kteo.TabIndex = 6
        Me.ubt_Kteo.Text = "ΚΤΕΟ"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(4, 32)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(612, 416)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txt_Max_Fuel)
        Me.TabPage1.Controls.Add(Me.txt_Num_Vehicle_End_Km)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.cmb_Fuel)
        Me.TabPage1.Controls.Add(Me.cmb_Driver)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.cmb_Type)
        Me.TabPage1.Controls.Add(Me.cmb_IsActive)
        Me.TabPage1.Controls.Add(Me.txt_V_Plate)
        Me.TabPage1.Controls.Add(Me.txt_V_Color)
        Me.TabPage1.Controls.Add(Me.txt_V_Model)
        Me.TabPage1.Controls.Add(Me.txt_V_Descr)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cmb_Manuf)
        Me.TabPage1.Controls.Add(Me.cmb_Categ)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.dt_FLicen)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.cmb_Dep_ID)
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.txt_V_Comment)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.dt_AqDate)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(604, 390)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Όχημα"
        '
        'txt_Max_Fuel
        '
        Me.txt_Max_Fuel.Location = New System.Drawing.Point(500, 276)
        Me.txt_Max_Fuel.Name = "txt_Max_Fuel"
        Me.txt_Max_Fuel.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Max_Fuel.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.Two
        Me.txt_Max_Fuel.Num_Format_Thousands = True
        Me.txt_Max_Fuel.Num_Range_Max = 0
        Me.txt_Max_Fuel.Num_Range_Min = 0
        Me.txt_Max_Fuel.Num_Size = 0
        Me.txt_Max_Fuel.Num_Text = ""
        Me.txt_Max_Fuel.Num_Type = Torlafen_NumericTextBox.NType.Num_Decimal
        Me.txt_Max_Fuel.ReadOnly = False
        Me.txt_Max_Fuel.Size = New System.Drawing.Size(88, 24)
        Me.txt_Max_Fuel.TabIndex = 20
        '
        'txt_Num_Vehicle_End_Km
        '
        Me.txt_Num_Vehicle_End_Km.Location = New System.Drawing.Point(500, 304)
        Me.txt_Num_Vehicle_End_Km.Name = "txt_Num_Vehicle_End_Km"
        Me.txt_Num_Vehicle_End_Km.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Num_Vehicle_End_Km.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_Num_Vehicle_End_Km.Num_Format_Thousands = True
        Me.txt_Num_Vehicle_End_Km.Num_Range_Max = 0
        Me.txt_Num_Vehicle_End_Km.Num_Range_Min = 0
        Me.txt_Num_Vehicle_End_Km.Num_Size = 0
        Me.txt_Num_Vehicle_End_Km.Num_Text = ""
        Me.txt_Num_Vehicle_End_Km.Num_Type = Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Num_Vehicle_End_Km.ReadOnly = True
        Me.txt_Num_Vehicle_End_Km.Size = New System.Drawing.Size(88, 24)
        Me.txt_Num_Vehicle_End_Km.TabIndex = 79
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.txt_Num_Service_Master)
        Me.GroupBox2.Controls.Add(Me.txt_Num_Service_Sec)
        Me.GroupBox2.Location = New System.Drawing.Point(312, 178)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(276, 84)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Επόμενο Service"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(48, 28)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(52, 16)
        Me.Label20.TabIndex = 76
        Me.Label20.Text = "Κύριος"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(32, 55)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(68, 16)
        Me.Label21.TabIndex = 76
        Me.Label21.Text = "Βοηθητικός"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Num_Service_Master
        '
        Me.txt_Num_Service_Master.Location = New System.Drawing.Point(104, 24)
        Me.txt_Num_Service_Master.Name = "txt_Num_Service_Master"
        Me.txt_Num_Service_Master.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Num_Service_Master.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_Num_Service_Master.Num_Format_Thousands = True
        Me.txt_Num_Service_Master.Num_Range_Max = 0
        Me.txt_Num_Service_Master.Num_Range_Min = 0
        Me.txt_Num_Service_Master.Num_Size = 0
        Me.txt_Num_Service_Master.Num_Text = ""
        Me.txt_Num_Service_Master.Num_Type = Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Num_Service_Master.ReadOnly = False
        Me.txt_Num_Service_Master.Size = New System.Drawing.Size(144, 24)
        Me.txt_Num_Service_Master.TabIndex = 1
        '
        'txt_Num_Service_Sec
        '
        Me.txt_Num_Service_Sec.Location = New System.Drawing.Point(104, 52)
        Me.txt_Num_Service_Sec.Name = "txt_Num_Service_Sec"
        Me.txt_Num_Service_Sec.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Num_Service_Sec.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_Num_Service_Sec.Num_Format_Thousands = True
        Me.txt_Num_Service_Sec.Num_Range_Max = 0
        Me.txt_Num_Service_Sec.Num_Range_Min = 0
        Me.txt_Num_Service_Sec.Num_Size = 0
        Me.txt_Num_Service_Sec.Num_Text = ""
        Me.txt_Num_Service_Sec.Num_Type = Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Num_Service_Sec.ReadOnly = False
        Me.txt_Num_Service_Sec.Size = New System.Drawing.Size(144, 24)
        Me.txt_Num_Service_Sec.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.txt_Num_ChangeOils)
        Me.GroupBox1.Controls.Add(Me.txt_Num_ChangeOils_Sec)
        Me.GroupBox1.Location = New System.Drawing.Point(312, 84)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(276, 84)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Αλλαγή Λαδιών"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(48, 28)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 16)
        Me.Label15.TabIndex = 76
        Me.Label15.Text = "Κύριος"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(32, 54)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(68, 16)
        Me.Label17.TabIndex = 76
        Me.Label17.Text = "Βοηθητικός"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Num_ChangeOils
        '
        Me.txt_Num_ChangeOils.Location = New System.Drawing.Point(104, 24)
        Me.txt_Num_ChangeOils.Name = "txt_Num_ChangeOils"
        Me.txt_Num_ChangeOils.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Num_ChangeOils.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_Num_ChangeOils.Num_Format_Thousands = True
        Me.txt_Num_ChangeOils.Num_Range_Max = 0
        Me.txt_Num_ChangeOils.Num_Range_Min = 0
        Me.txt_Num_ChangeOils.Num_Size = 0
        Me.txt_Num_ChangeOils.Num_Text = ""
        Me.txt_Num_ChangeOils.Num_Type = Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Num_ChangeOils.ReadOnly = False
        Me.txt_Num_ChangeOils.Size = New System.Drawing.Size(144, 24)
        Me.txt_Num_ChangeOils.TabIndex = 1
        '
        'txt_Num_ChangeOils_Sec
        '
        Me.txt_Num_ChangeOils_Sec.Location = New System.Drawing.Point(104, 52)
        Me.txt_Num_ChangeOils_Sec.Name = "txt_Num_ChangeOils_Sec"
        Me.txt_Num_ChangeOils_Sec.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Num_ChangeOils_Sec.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_Num_ChangeOils_Sec.Num_Format_Thousands = True
        Me.txt_Num_ChangeOils_Sec.Num_Range_Max = 0
        Me.txt_Num_ChangeOils_Sec.Num_Range_Min = 0
        Me.txt_Num_ChangeOils_Sec.Num_Size = 0
        Me.txt_Num_ChangeOils_Sec.Num_Text = ""
        Me.txt_Num_ChangeOils_Sec.Num_Type = Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Num_ChangeOils_Sec.ReadOnly = False
        Me.txt_Num_ChangeOils_Sec.Size = New System.Drawing.Size(144, 24)
        Me.txt_Num_ChangeOils_Sec.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(378, 272)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(118, 27)
        Me.Label16.TabIndex = 78
        Me.Label16.Text = "Δικαιούμενα Καύσιμα (Lt/1.200Km)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Fuel
        '
        Me.cmb_Fuel.BoundID = Nothing
        Me.cmb_Fuel.BoundText = ""
        Me.cmb_Fuel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Fuel.Location = New System.Drawing.Point(128, 248)
        Me.cmb_Fuel.Name = "cmb_Fuel"
        Me.cmb_Fuel.ReadOnly = False
        Me.cmb_Fuel.Size = New System.Drawing.Size(167, 24)
        Me.cmb_Fuel.TabIndex = 10
        '
        'cmb_Driver
        '
        Me.cmb_Driver.BoundID = Nothing
        Me.cmb_Driver.BoundText = ""
        Me.cmb_Driver.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Driver.Location = New System.Drawing.Point(128, 16)
        Me.cmb_Driver.Name = "cmb_Driver"
        Me.cmb_Driver.ReadOnly = False
        Me.cmb_Driver.Size = New System.Drawing.Size(236, 25)
        Me.cmb_Driver.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(24, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 21)
        Me.Label10.TabIndex = 75
        Me.Label10.Text = "Υπεύθυνος Οδηγός"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Type
        '
        Me.cmb_Type.BoundID = Nothing
        Me.cmb_Type.BoundText = ""
        Me.cmb_Type.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Type.Location = New System.Drawing.Point(128, 224)
        Me.cmb_Type.Name = "cmb_Type"
        Me.cmb_Type.ReadOnly = False
        Me.cmb_Type.Size = New System.Drawing.Size(167, 24)
        Me.cmb_Type.TabIndex = 9
        '
        'cmb_IsActive
        '
        Me.cmb_IsActive.Location = New System.Drawing.Point(128, 200)
        Me.cmb_IsActive.Name = "cmb_IsActive"
        Me.cmb_IsActive.Size = New System.Drawing.Size(167, 21)
        stringFormat1.Alignment = System.Drawing.StringAlignment.Near
        stringFormat1.FormatFlags = CType(((System.Drawing.StringFormatFlags.FitBlackBox Or System.Drawing.StringFormatFlags.NoWrap) _
                    Or System.Drawing.StringFormatFlags.NoClip), System.Drawing.StringFormatFlags)
        stringFormat1.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None
        stringFormat1.LineAlignment = System.Drawing.StringAlignment.Center
        stringFormat1.Trimming = System.Drawing.StringTrimming.Character
        Me.cmb_IsActive.StringFormat = stringFormat1
        Me.cmb_IsActive.TabIndex = 8
        '
        'txt_V_Plate
        '
        Me.txt_V_Plate.Location = New System.Drawing.Point(128, 172)
        Me.txt_V_Plate.Name = "txt_V_Plate"
        Me.txt_V_Plate.Size = New System.Drawing.Size(167, 21)
        Me.txt_V_Plate.TabIndex = 7
        '
        'txt_V_Color
        '
        Me.txt_V_Color.Location = New System.Drawing.Point(128, 148)
        Me.txt_V_Color.Name = "txt_V_Color"
        Me.txt_V_Color.Size = New System.Drawing.Size(167, 21)
        Me.txt_V_Color.TabIndex = 6
        '
        'txt_V_Model
        '
        Me.txt_V_Model.Location = New System.Drawing.Point(128, 124)
        Me.txt_V_Model.Name = "txt_V_Model"
        Me.txt_V_Model.Size = New System.Drawing.Size(167, 21)
        Me.txt_V_Model.TabIndex = 5
        '
        'txt_V_Descr
        '
        Me.txt_V_Descr.Location = New System.Drawing.Point(128, 51)
        Me.txt_V_Descr.Name = "txt_V_Descr"
        Me.txt_V_Descr.Size = New System.Drawing.Size(236, 21)
        Me.txt_V_Descr.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(36, 251)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 73
        Me.Label9.Text = "Καύσιμο"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(36, 226)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 16)
        Me.Label8.TabIndex = 71
        Me.Label8.Text = "Τύπος"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(44, 203)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 69
        Me.Label7.Text = "Κατάσταση"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(36, 174)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 66
        Me.Label6.Text = "Αρ.Κυκλοφορίας"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(52, 151)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 64
        Me.Label5.Text = "Χρώμα"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(36, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "Κατασκευαστής"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(52, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 60
        Me.Label3.Text = "Κατηγορία"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Manuf
        '
        Me.cmb_Manuf.BoundID = Nothing
        Me.cmb_Manuf.BoundText = ""
        Me.cmb_Manuf.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Manuf.Location = New System.Drawing.Point(128, 100)
        Me.cmb_Manuf.Name = "cmb_Manuf"
        Me.cmb_Manuf.ReadOnly = False
        Me.cmb_Manuf.Size = New System.Drawing.Size(167, 24)
        Me.cmb_Manuf.TabIndex = 4
        '
        'cmb_Categ
        '
        Me.cmb_Categ.BoundID = Nothing
        Me.cmb_Categ.BoundText = ""
        Me.cmb_Categ.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Categ.Location = New System.Drawing.Point(128, 76)
        Me.cmb_Categ.Name = "cmb_Categ"
        Me.cmb_Categ.ReadOnly = False
        Me.cmb_Categ.Size = New System.Drawing.Size(167, 24)
        Me.cmb_Categ.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(60, 127)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "Μοντέλο"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(60, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "Περιγραφή"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(412, 306)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(84, 16)
        Me.Label29.TabIndex = 78
        Me.Label29.Text = "Χιλιομετρητής"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txt_FirstApof)
        Me.TabPage2.Controls.Add(Me.Label27)
        Me.TabPage2.Controls.Add(Me.txt_Mikto)
        Me.TabPage2.Controls.Add(Me.txt_V_Gaz_Capac)
        Me.TabPage2.Controls.Add(Me.txt_V_TireDimen)
        Me.TabPage2.Controls.Add(Me.txt_V_TireNo)
        Me.TabPage2.Controls.Add(Me.txt_V_TireManuf)
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.label106)
        Me.TabPage2.Controls.Add(Me.label105)
        Me.TabPage2.Controls.Add(Me.label104)
        Me.TabPage2.Controls.Add(Me.label103)
        Me.TabPage2.Controls.Add(Me.txt_V_Apovaro)
        Me.TabPage2.Controls.Add(Me.label102)
        Me.TabPage2.Controls.Add(Me.txt_V_Ofelimo)
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.txt_V_Taxinomisi)
        Me.TabPage2.Controls.Add(Me.txt_V_PlaisioNo)
        Me.TabPage2.Controls.Add(Me.label101)
        Me.TabPage2.Controls.Add(Me.txt_V_EngineNo)
        Me.TabPage2.Controls.Add(Me.label100)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.txt_V_PlaisioManuf)
        Me.TabPage2.Controls.Add(Me.txt_V_EngineManuf)
        Me.TabPage2.Controls.Add(Me.txt_HP)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.txt_V_TaxHP)
        Me.TabPage2.Controls.Add(Me.txt_V_SeatNo)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(604, 390)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Στοιχεία Άδειας"
        '
        'txt_FirstApof
        '
        Me.txt_FirstApof.Location = New System.Drawing.Point(440, 344)
        Me.txt_FirstApof.Name = "txt_FirstApof"
        Me.txt_FirstApof.Size = New System.Drawing.Size(144, 21)
        Me.txt_FirstApof.TabIndex = 32
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(124, 344)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(312, 24)
        Me.Label27.TabIndex = 33
        Me.Label27.Text = "1η Απόφαση Δημοτικού Συμβουλίου για απόκτηση οχήματος"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ubt_ExhaustGas_Card
        '
        Me.ubt_ExhaustGas_Card.Location = New System.Drawing.Point(625, 252)
        Me.ubt_ExhaustGas_Card.Name = "ubt_ExhaustGas_Card"
        Me.ubt_ExhaustGas_Card.Size = New System.Drawing.Size(75, 44)
        Me.ubt_ExhaustGas_Card.TabIndex = 60
        Me.ubt_ExhaustGas_Card.Text = "Κάρτα Καυσαερίων"
        '
        'frm_EditVehicles
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(712, 452)
        Me.Controls.Add(Me.ubt_ExhaustGas_Card)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ubt_Kteo)
        Me.Controls.Add(Me.ubt_Repair)
        Me.Controls.Add(Me.ubt_Fuel)
        Me.Controls.Add(Me.ubt_F_Actions)
        Me.Controls.Add(Me.ubt_Insurance)
        Me.Controls.Add(Me.txt_Vehicle_ID)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(718, 484)
        Me.MinimizeBox = False
        Me.Name = "frm_EditVehicles"
        Me.Text = "Όχημα"
        Me.Controls.SetChildIndex(Me.txt_Vehicle_ID, 0)
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.Controls.SetChildIndex(Me.ubt_Insurance, 0)
        Me.Controls.SetChildIndex(Me.ubt_F_Actions, 0)
        Me.Controls.SetChildIndex(Me.ubt_Fuel, 0)
        Me.Controls.SetChildIndex(Me.ubt_Repair, 0)
        Me.Controls.SetChildIndex(Me.ubt_Kteo, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.ubt_ExhaustGas_Card, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
