<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_EditFuel_Purchase
    Inherits Fleet_Manage.Client.frm_EditBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txt_ID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmb_Gaz_Station As Fleet_Manage.Client.TorlafenSelectTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmb_Fuel As Fleet_Manage.Client.TorlafenSelectTextBox
    Friend WithEvents txt_InvoiceNo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_Text As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Sum As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txt_lt As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txt_volume As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txt_FuelPrice As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txt_PriceMisc As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txt_FPA As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmb_Driver As Fleet_Manage.Client.TorlafenSelectTextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_Approv_Price As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dt_Date As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmb_Vehicle As Fleet_Manage.Client.TorlafenSelectTextBoxVehicle
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_F_AA As Fleet_Manage.Client.Torlafen_NumericTextBox
    Friend WithEvents txt_F_KA As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txt_Num_Km As Fleet_Manage.Client.Torlafen_NumericTextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_EditFuel_Purchase))
        Me.txt_ID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_Gaz_Station = New Fleet_Manage.Client.TorlafenSelectTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_Fuel = New Fleet_Manage.Client.TorlafenSelectTextBox()
        Me.txt_InvoiceNo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_Text = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_FPA = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txt_PriceMisc = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txt_FuelPrice = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txt_Sum = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txt_lt = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txt_volume = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.txt_Approv_Price = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmb_Driver = New Fleet_Manage.Client.TorlafenSelectTextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt_Num_Km = New Fleet_Manage.Client.Torlafen_NumericTextBox()
        Me.txt_F_KA = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txt_F_AA = New Fleet_Manage.Client.Torlafen_NumericTextBox()
        Me.dt_Date = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmb_Vehicle = New Fleet_Manage.Client.TorlafenSelectTextBoxVehicle()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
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
        Me.Toolbar1.ShowPrint = True
        Me.Toolbar1.Size = New System.Drawing.Size(614, 30)
        '
        'txt_ID
        '
        Me.txt_ID.Location = New System.Drawing.Point(556, 36)
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(36, 21)
        Me.txt_ID.TabIndex = 1
        Me.txt_ID.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(332, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 20)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Βενζινάδικο"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Gaz_Station
        '
        Me.cmb_Gaz_Station.BoundID = Nothing
        Me.cmb_Gaz_Station.BoundText = ""
        Me.cmb_Gaz_Station.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Gaz_Station.Location = New System.Drawing.Point(400, 20)
        Me.cmb_Gaz_Station.Name = "cmb_Gaz_Station"
        Me.cmb_Gaz_Station.ReadOnly = False
        Me.cmb_Gaz_Station.Size = New System.Drawing.Size(164, 24)
        Me.cmb_Gaz_Station.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 20)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "Τύπος Καυσίμου"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Fuel
        '
        Me.cmb_Fuel.BoundID = Nothing
        Me.cmb_Fuel.BoundText = ""
        Me.cmb_Fuel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Fuel.Location = New System.Drawing.Point(112, 52)
        Me.cmb_Fuel.Name = "cmb_Fuel"
        Me.cmb_Fuel.ReadOnly = False
        Me.cmb_Fuel.Size = New System.Drawing.Size(164, 24)
        Me.cmb_Fuel.TabIndex = 6
        '
        'txt_InvoiceNo
        '
        Me.txt_InvoiceNo.Location = New System.Drawing.Point(136, 28)
        Me.txt_InvoiceNo.Name = "txt_InvoiceNo"
        Me.txt_InvoiceNo.Size = New System.Drawing.Size(136, 21)
        Me.txt_InvoiceNo.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(28, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "Αρ.Παραστατικού"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Text
        '
        Me.txt_Text.AcceptsTab = True
        Me.txt_Text.Location = New System.Drawing.Point(112, 112)
        Me.txt_Text.Multiline = True
        Me.txt_Text.Name = "txt_Text"
        Me.txt_Text.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt_Text.Size = New System.Drawing.Size(452, 72)
        Me.txt_Text.TabIndex = 13
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(64, 108)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 20)
        Me.Label9.TabIndex = 51
        Me.Label9.Text = "Σχόλια"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(36, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(92, 20)
        Me.Label12.TabIndex = 58
        Me.Label12.Text = "Ενδ.Χιλιομετρητή"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(142, 164)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 24)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "Μηδενισμός Τιμών"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txt_FPA)
        Me.GroupBox1.Controls.Add(Me.txt_PriceMisc)
        Me.GroupBox1.Controls.Add(Me.txt_FuelPrice)
        Me.GroupBox1.Controls.Add(Me.txt_Sum)
        Me.GroupBox1.Controls.Add(Me.txt_lt)
        Me.GroupBox1.Controls.Add(Me.txt_volume)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Location = New System.Drawing.Point(312, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(272, 196)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(52, 112)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 20)
        Me.Label16.TabIndex = 66
        Me.Label16.Text = "Φ.Π.Α."
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(56, 136)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 20)
        Me.Label11.TabIndex = 65
        Me.Label11.Text = "Γενικό Σύνολο"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(48, 68)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 16)
        Me.Label10.TabIndex = 64
        Me.Label10.Text = "Σύνολο Καυσίμου"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(64, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 20)
        Me.Label8.TabIndex = 63
        Me.Label8.Text = "Ποσότητα (Lt)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 20)
        Me.Label7.TabIndex = 62
        Me.Label7.Text = "Προτ. Φ.Π.Α."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(72, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 20)
        Me.Label6.TabIndex = 61
        Me.Label6.Text = "Τιμή Λίτρου"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_FPA
        '
        Me.txt_FPA.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_FPA.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_FPA.Enabled = False
        Me.txt_FPA.Location = New System.Drawing.Point(142, 88)
        Me.txt_FPA.Name = "txt_FPA"
        Me.txt_FPA.Size = New System.Drawing.Size(112, 21)
        Me.txt_FPA.TabIndex = 60
        Me.txt_FPA.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_FPA.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'txt_PriceMisc
        '
        Me.txt_PriceMisc.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_PriceMisc.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_PriceMisc.Location = New System.Drawing.Point(142, 112)
        Me.txt_PriceMisc.Name = "txt_PriceMisc"
        Me.txt_PriceMisc.Size = New System.Drawing.Size(112, 21)
        Me.txt_PriceMisc.TabIndex = 10
        Me.txt_PriceMisc.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_PriceMisc.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'txt_FuelPrice
        '
        Me.txt_FuelPrice.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_FuelPrice.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_FuelPrice.Location = New System.Drawing.Point(142, 64)
        Me.txt_FuelPrice.Name = "txt_FuelPrice"
        Me.txt_FuelPrice.Size = New System.Drawing.Size(112, 21)
        Me.txt_FuelPrice.TabIndex = 9
        Me.txt_FuelPrice.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_FuelPrice.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'txt_Sum
        '
        Me.txt_Sum.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_Sum.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_Sum.Enabled = False
        Me.txt_Sum.Location = New System.Drawing.Point(142, 136)
        Me.txt_Sum.Name = "txt_Sum"
        Me.txt_Sum.ReadOnly = True
        Me.txt_Sum.Size = New System.Drawing.Size(112, 21)
        Me.txt_Sum.TabIndex = 12
        Me.txt_Sum.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_Sum.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'txt_lt
        '
        Me.txt_lt.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_lt.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_lt.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Number
        Me.txt_lt.FormatString = "0.00000"
        Me.txt_lt.Location = New System.Drawing.Point(142, 16)
        Me.txt_lt.Name = "txt_lt"
        Me.txt_lt.Size = New System.Drawing.Size(112, 21)
        Me.txt_lt.TabIndex = 7
        Me.txt_lt.Text = "0,00000"
        Me.txt_lt.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_lt.Value = New Decimal(New Integer() {0, 0, 0, 327680})
        '
        'txt_volume
        '
        Me.txt_volume.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_volume.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_volume.Location = New System.Drawing.Point(142, 40)
        Me.txt_volume.Name = "txt_volume"
        Me.txt_volume.Size = New System.Drawing.Size(112, 21)
        Me.txt_volume.TabIndex = 8
        Me.txt_volume.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_volume.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 84)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(612, 228)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txt_Approv_Price)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.cmb_Driver)
        Me.TabPage1.Controls.Add(Me.txt_Text)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.cmb_Gaz_Station)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cmb_Fuel)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(604, 202)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Δελτίο Παραγγελίας"
        '
        'txt_Approv_Price
        '
        Me.txt_Approv_Price.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_Approv_Price.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_Approv_Price.Location = New System.Drawing.Point(400, 52)
        Me.txt_Approv_Price.Name = "txt_Approv_Price"
        Me.txt_Approv_Price.Size = New System.Drawing.Size(76, 21)
        Me.txt_Approv_Price.TabIndex = 10
        Me.txt_Approv_Price.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_Approv_Price.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(308, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 19)
        Me.Label15.TabIndex = 64
        Me.Label15.Text = "Ποσό Έγκρισης"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(48, 20)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 20)
        Me.Label14.TabIndex = 62
        Me.Label14.Text = "Οδηγός"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Driver
        '
        Me.cmb_Driver.BoundID = Nothing
        Me.cmb_Driver.BoundText = ""
        Me.cmb_Driver.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Driver.Location = New System.Drawing.Point(112, 20)
        Me.cmb_Driver.Name = "cmb_Driver"
        Me.cmb_Driver.ReadOnly = False
        Me.cmb_Driver.Size = New System.Drawing.Size(200, 24)
        Me.cmb_Driver.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.txt_F_KA)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(604, 202)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Στοιχεία Τιμολογίου"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txt_InvoiceNo)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.txt_Num_Km)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(292, 108)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'txt_Num_Km
        '
        Me.txt_Num_Km.Location = New System.Drawing.Point(136, 56)
        Me.txt_Num_Km.Name = "txt_Num_Km"
        Me.txt_Num_Km.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Num_Km.Num_Decimal_Points = Fleet_Manage.Client.Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_Num_Km.Num_Format_Thousands = True
        Me.txt_Num_Km.Num_Range_Max = 0
        Me.txt_Num_Km.Num_Range_Min = 0
        Me.txt_Num_Km.Num_Size = 0
        Me.txt_Num_Km.Num_Text = ""
        Me.txt_Num_Km.Num_Type = Fleet_Manage.Client.Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Num_Km.ReadOnly = False
        Me.txt_Num_Km.Size = New System.Drawing.Size(136, 24)
        Me.txt_Num_Km.TabIndex = 3
        '
        'txt_F_KA
        '
        Me.txt_F_KA.Location = New System.Drawing.Point(144, 124)
        Me.txt_F_KA.Name = "txt_F_KA"
        Me.txt_F_KA.Size = New System.Drawing.Size(136, 21)
        Me.txt_F_KA.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(100, 124)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(36, 19)
        Me.Label17.TabIndex = 43
        Me.Label17.Text = "Κ.Α."
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txt_F_AA)
        Me.GroupBox3.Controls.Add(Me.dt_Date)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.cmb_Vehicle)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(604, 48)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        '
        'txt_F_AA
        '
        Me.txt_F_AA.Location = New System.Drawing.Point(44, 16)
        Me.txt_F_AA.Name = "txt_F_AA"
        Me.txt_F_AA.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_F_AA.Num_Decimal_Points = Fleet_Manage.Client.Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_F_AA.Num_Format_Thousands = False
        Me.txt_F_AA.Num_Range_Max = 0
        Me.txt_F_AA.Num_Range_Min = 0
        Me.txt_F_AA.Num_Size = 0
        Me.txt_F_AA.Num_Text = ""
        Me.txt_F_AA.Num_Type = Fleet_Manage.Client.Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_F_AA.ReadOnly = False
        Me.txt_F_AA.Size = New System.Drawing.Size(68, 24)
        Me.txt_F_AA.TabIndex = 1
        '
        'dt_Date
        '
        Me.dt_Date.CustomFormat = "dd/MM/yyyy"
        Me.dt_Date.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        '
        'dt_Date.DropDownCalendar
        '
        Me.dt_Date.DropDownCalendar.Location = New System.Drawing.Point(15, 35)
        Me.dt_Date.DropDownCalendar.Name = ""
        Me.dt_Date.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_Date.DropDownCalendar.TabIndex = 0
        Me.dt_Date.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_Date.Location = New System.Drawing.Point(492, 16)
        Me.dt_Date.Name = "dt_Date"
        Me.dt_Date.NullButtonText = "Κενή"
        Me.dt_Date.ShowNullButton = True
        Me.dt_Date.Size = New System.Drawing.Size(105, 21)
        Me.dt_Date.TabIndex = 5
        Me.dt_Date.TodayButtonText = "Σήμερα"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 19)
        Me.Label13.TabIndex = 66
        Me.Label13.Text = "A/A"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Vehicle
        '
        Me.cmb_Vehicle.BoundID = Nothing
        Me.cmb_Vehicle.BoundText = ""
        Me.cmb_Vehicle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Vehicle.Location = New System.Drawing.Point(180, 16)
        Me.cmb_Vehicle.Name = "cmb_Vehicle"
        Me.cmb_Vehicle.ReadOnly = False
        Me.cmb_Vehicle.Size = New System.Drawing.Size(184, 24)
        Me.cmb_Vehicle.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(132, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 20)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "Όχημα"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(384, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 24)
        Me.Label5.TabIndex = 65
        Me.Label5.Text = "Ημ/νία Προμήθειας"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frm_EditFuel_Purchase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(614, 312)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.txt_ID)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(620, 344)
        Me.MinimizeBox = False
        Me.Name = "frm_EditFuel_Purchase"
        Me.Text = "Καύσιμα"
        Me.Controls.SetChildIndex(Me.txt_ID, 0)
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
 
End Class
