<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_SearchFuel_Purchase
    Inherits System.Windows.Forms.Form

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bt_Search As System.Windows.Forms.Button
    Friend WithEvents bt_Clear As System.Windows.Forms.Button
    Friend WithEvents cmb_Count As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents tbt_New As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbt_Edit As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbt_Card As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbt_Sep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbt_Refresh As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton8 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_PlateNo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmb_Vehicle As Fleet_Manage.Client.TorlafenSelectTextBoxVehicle
    Friend WithEvents dt_From_Date As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents dt_To_Date As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents cmb_Gaz As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmb_Fuel As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents txt_InvoiceNo As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents mnu_Delete As System.Windows.Forms.ContextMenu
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_F_AA As Torlafen_NumericTextBox
    Friend WithEvents bt_Show_Columns As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim StringFormat1 As System.Drawing.StringFormat = New System.Drawing.StringFormat
        Dim StringFormat2 As System.Drawing.StringFormat = New System.Drawing.StringFormat
        Dim StringFormat3 As System.Drawing.StringFormat = New System.Drawing.StringFormat
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_SearchFuel_Purchase))
        Me.bt_Search = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txt_F_AA = New Torlafen_NumericTextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txt_InvoiceNo = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmb_Fuel = New Janus.Windows.EditControls.UIComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmb_Vehicle = New Fleet_Manage.Client.TorlafenSelectTextBoxVehicle
        Me.Label6 = New System.Windows.Forms.Label
        Me.dt_From_Date = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.dt_To_Date = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.Label5 = New System.Windows.Forms.Label
        Me.txt_PlateNo = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmb_Gaz = New Janus.Windows.EditControls.UIComboBox
        Me.cmb_Count = New Janus.Windows.EditControls.UIComboBox
        Me.bt_Clear = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.mnu_Delete = New System.Windows.Forms.ContextMenu
        Me.tbt_New = New System.Windows.Forms.ToolBarButton
        Me.tbt_Edit = New System.Windows.Forms.ToolBarButton
        Me.tbt_Card = New System.Windows.Forms.ToolBarButton
        Me.tbt_Sep1 = New System.Windows.Forms.ToolBarButton
        Me.tbt_Refresh = New System.Windows.Forms.ToolBarButton
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton8 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.bt_Show_Columns = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bt_Search
        '
        Me.bt_Search.Location = New System.Drawing.Point(625, 382)
        Me.bt_Search.Name = "bt_Search"
        Me.bt_Search.Size = New System.Drawing.Size(75, 24)
        Me.bt_Search.TabIndex = 10
        Me.bt_Search.Text = "Αναζήτηση"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 28)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(732, 454)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txt_F_AA)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txt_InvoiceNo)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.cmb_Fuel)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.cmb_Vehicle)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.dt_From_Date)
        Me.TabPage1.Controls.Add(Me.dt_To_Date)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txt_PlateNo)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cmb_Gaz)
        Me.TabPage1.Controls.Add(Me.cmb_Count)
        Me.TabPage1.Controls.Add(Me.bt_Clear)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.bt_Search)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(724, 428)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Αναζήτηση (F8)"
        '
        'txt_F_AA
        '
        Me.txt_F_AA.Location = New System.Drawing.Point(176, 56)
        Me.txt_F_AA.Name = "txt_F_AA"
        Me.txt_F_AA.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_F_AA.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_F_AA.Num_Format_Thousands = False
        Me.txt_F_AA.Num_Range_Max = 0
        Me.txt_F_AA.Num_Range_Min = 0
        Me.txt_F_AA.Num_Size = 0
        Me.txt_F_AA.Num_Text = ""
        Me.txt_F_AA.Num_Type = Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_F_AA.ReadOnly = False
        Me.txt_F_AA.Size = New System.Drawing.Size(88, 24)
        Me.txt_F_AA.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(140, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 20)
        Me.Label9.TabIndex = 40
        Me.Label9.Text = "A/A"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_InvoiceNo
        '
        Me.txt_InvoiceNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_InvoiceNo.Location = New System.Drawing.Point(176, 156)
        Me.txt_InvoiceNo.Name = "txt_InvoiceNo"
        Me.txt_InvoiceNo.Size = New System.Drawing.Size(100, 21)
        Me.txt_InvoiceNo.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(80, 156)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(92, 20)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Αρ.Παραστατικού"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(80, 108)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 20)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Τύπος Καυσίμου"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Fuel
        '
        Me.cmb_Fuel.Location = New System.Drawing.Point(176, 108)
        Me.cmb_Fuel.Name = "cmb_Fuel"
        Me.cmb_Fuel.Size = New System.Drawing.Size(156, 21)
        StringFormat1.Alignment = System.Drawing.StringAlignment.Near
        StringFormat1.FormatFlags = System.Drawing.StringFormatFlags.FitBlackBox Or System.Drawing.StringFormatFlags.NoWrap Or System.Drawing.StringFormatFlags.NoClip
        StringFormat1.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None
        StringFormat1.LineAlignment = System.Drawing.StringAlignment.Center
        StringFormat1.Trimming = System.Drawing.StringTrimming.Character
        Me.cmb_Fuel.StringFormat = StringFormat1
        Me.cmb_Fuel.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(112, 84)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 20)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Όχημα"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Vehicle
        '
        Me.cmb_Vehicle.BoundID = Nothing
        Me.cmb_Vehicle.BoundText = ""
        Me.cmb_Vehicle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Vehicle.Location = New System.Drawing.Point(176, 84)
        Me.cmb_Vehicle.Name = "cmb_Vehicle"
        Me.cmb_Vehicle.ReadOnly = False
        Me.cmb_Vehicle.Size = New System.Drawing.Size(212, 24)
        Me.cmb_Vehicle.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(92, 132)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 20)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Ημ/νία    Από"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_From_Date
        '
        Me.dt_From_Date.CustomFormat = "dd/MM/yyyy"
        Me.dt_From_Date.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        '
        '
        '
        Me.dt_From_Date.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_From_Date.DropDownCalendar.Name = ""
        Me.dt_From_Date.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_From_Date.DropDownCalendar.TabIndex = 0
        Me.dt_From_Date.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_From_Date.Location = New System.Drawing.Point(176, 132)
        Me.dt_From_Date.Name = "dt_From_Date"
        Me.dt_From_Date.NullButtonText = "Κενή"
        Me.dt_From_Date.ShowNullButton = True
        Me.dt_From_Date.Size = New System.Drawing.Size(100, 21)
        Me.dt_From_Date.TabIndex = 5
        Me.dt_From_Date.TodayButtonText = "Σήμερα"
        '
        'dt_To_Date
        '
        Me.dt_To_Date.CustomFormat = "dd/MM/yyyy"
        Me.dt_To_Date.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        '
        '
        '
        Me.dt_To_Date.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_To_Date.DropDownCalendar.Name = ""
        Me.dt_To_Date.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_To_Date.DropDownCalendar.TabIndex = 0
        Me.dt_To_Date.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_To_Date.Location = New System.Drawing.Point(476, 132)
        Me.dt_To_Date.Name = "dt_To_Date"
        Me.dt_To_Date.NullButtonText = "Κενή"
        Me.dt_To_Date.ShowNullButton = True
        Me.dt_To_Date.Size = New System.Drawing.Size(100, 21)
        Me.dt_To_Date.TabIndex = 6
        Me.dt_To_Date.TodayButtonText = "Σήμερα"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(440, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 20)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Έως"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_PlateNo
        '
        Me.txt_PlateNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_PlateNo.Location = New System.Drawing.Point(476, 108)
        Me.txt_PlateNo.Name = "txt_PlateNo"
        Me.txt_PlateNo.Size = New System.Drawing.Size(100, 21)
        Me.txt_PlateNo.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(380, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 20)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Αρ.Κυκλοφορίας"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(408, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 20)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Βενζινάδικο"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Gaz
        '
        Me.cmb_Gaz.Location = New System.Drawing.Point(476, 84)
        Me.cmb_Gaz.Name = "cmb_Gaz"
        Me.cmb_Gaz.Size = New System.Drawing.Size(156, 21)
        StringFormat2.Alignment = System.Drawing.StringAlignment.Near
        StringFormat2.FormatFlags = System.Drawing.StringFormatFlags.FitBlackBox Or System.Drawing.StringFormatFlags.NoWrap Or System.Drawing.StringFormatFlags.NoClip
        StringFormat2.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None
        StringFormat2.LineAlignment = System.Drawing.StringAlignment.Center
        StringFormat2.Trimming = System.Drawing.StringTrimming.Character
        Me.cmb_Gaz.StringFormat = StringFormat2
        Me.cmb_Gaz.TabIndex = 2
        '
        'cmb_Count
        '
        Me.cmb_Count.Location = New System.Drawing.Point(176, 196)
        Me.cmb_Count.Name = "cmb_Count"
        Me.cmb_Count.Size = New System.Drawing.Size(88, 21)
        StringFormat3.Alignment = System.Drawing.StringAlignment.Near
        StringFormat3.FormatFlags = System.Drawing.StringFormatFlags.FitBlackBox Or System.Drawing.StringFormatFlags.NoWrap Or System.Drawing.StringFormatFlags.NoClip
        StringFormat3.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None
        StringFormat3.LineAlignment = System.Drawing.StringAlignment.Center
        StringFormat3.Trimming = System.Drawing.StringTrimming.Character
        Me.cmb_Count.StringFormat = StringFormat3
        Me.cmb_Count.TabIndex = 8
        Me.cmb_Count.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'bt_Clear
        '
        Me.bt_Clear.Location = New System.Drawing.Point(625, 350)
        Me.bt_Clear.Name = "bt_Clear"
        Me.bt_Clear.Size = New System.Drawing.Size(75, 23)
        Me.bt_Clear.TabIndex = 9
        Me.bt_Clear.Text = "Καθαρισμός"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(39, 196)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 23)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Πλήθος Αποτελεσμάτων"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GridEX1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(724, 428)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Αποτελέσματα"
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.GridEX1.AlternatingColors = True
        Me.GridEX1.AlternatingRowFormatStyle.BackColor = System.Drawing.Color.Lavender
        Me.GridEX1.AutoEdit = True
        Me.GridEX1.BuiltInTextsData = "<LocalizableData ID=""LocalizableStrings"" Collection=""true""><RecordNavigator>Εγγραφή:|Από</RecordNavigator></LocalizableData>"
        Me.GridEX1.ContextMenu = Me.mnu_Delete
        GridEXLayout1.LayoutString = resources.GetString("GridEXLayout1.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEXLayout1
        Me.GridEX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.Location = New System.Drawing.Point(0, 0)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(724, 428)
        Me.GridEX1.TabIndex = 0
        '
        'tbt_New
        '
        Me.tbt_New.ImageIndex = 0
        Me.tbt_New.Name = "tbt_New"
        Me.tbt_New.Tag = "NEW"
        Me.tbt_New.ToolTipText = "Νέο"
        '
        'tbt_Edit
        '
        Me.tbt_Edit.ImageIndex = 1
        Me.tbt_Edit.Name = "tbt_Edit"
        Me.tbt_Edit.Tag = "EDIT"
        Me.tbt_Edit.ToolTipText = "Διόρθωση"
        '
        'tbt_Card
        '
        Me.tbt_Card.ImageIndex = 3
        Me.tbt_Card.Name = "tbt_Card"
        Me.tbt_Card.Tag = "CARD"
        Me.tbt_Card.ToolTipText = "Εναλλαγή Καρτέλα-Λίστα"
        '
        'tbt_Sep1
        '
        Me.tbt_Sep1.Name = "tbt_Sep1"
        Me.tbt_Sep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbt_Refresh
        '
        Me.tbt_Refresh.ImageIndex = 4
        Me.tbt_Refresh.Name = "tbt_Refresh"
        Me.tbt_Refresh.Tag = "REFRESH"
        Me.tbt_Refresh.ToolTipText = "Ανανέωση"
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton1, Me.ToolBarButton2, Me.ToolBarButton3, Me.ToolBarButton4, Me.ToolBarButton5, Me.ToolBarButton8, Me.ToolBarButton6, Me.ToolBarButton7})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(732, 28)
        Me.ToolBar1.TabIndex = 1
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.ImageIndex = 0
        Me.ToolBarButton1.Name = "ToolBarButton1"
        Me.ToolBarButton1.Tag = "NEW"
        Me.ToolBarButton1.ToolTipText = "Νέο"
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.ImageIndex = 1
        Me.ToolBarButton2.Name = "ToolBarButton2"
        Me.ToolBarButton2.Tag = "EDIT"
        Me.ToolBarButton2.ToolTipText = "Διόρθωση"
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.ImageIndex = 3
        Me.ToolBarButton3.Name = "ToolBarButton3"
        Me.ToolBarButton3.Tag = "CARD"
        Me.ToolBarButton3.ToolTipText = "Εναλλαγή Καρτέλα-Λίστα"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.Name = "ToolBarButton4"
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.ImageIndex = 4
        Me.ToolBarButton5.Name = "ToolBarButton5"
        Me.ToolBarButton5.Tag = "REFRESH"
        Me.ToolBarButton5.ToolTipText = "Ανανέωση"
        '
        'ToolBarButton8
        '
        Me.ToolBarButton8.ImageIndex = 6
        Me.ToolBarButton8.Name = "ToolBarButton8"
        Me.ToolBarButton8.Tag = "HELP"
        Me.ToolBarButton8.ToolTipText = "Βοήθεια"
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Name = "ToolBarButton6"
        Me.ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton7
        '
        Me.ToolBarButton7.ImageIndex = 5
        Me.ToolBarButton7.Name = "ToolBarButton7"
        Me.ToolBarButton7.Tag = "CLOSE"
        Me.ToolBarButton7.ToolTipText = "Κλείσιμο"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        '
        'bt_Show_Columns
        '
        Me.bt_Show_Columns.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.bt_Show_Columns.Location = New System.Drawing.Point(616, 4)
        Me.bt_Show_Columns.Name = "bt_Show_Columns"
        Me.bt_Show_Columns.Size = New System.Drawing.Size(112, 22)
        Me.bt_Show_Columns.TabIndex = 2
        Me.bt_Show_Columns.Text = "Εμφάνιση Στηλών"
        '
        'frm_SearchFuel_Purchase
        '
        Me.AcceptButton = Me.bt_Search
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(732, 482)
        Me.Controls.Add(Me.bt_Show_Columns)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frm_SearchFuel_Purchase"
        Me.ShowInTaskbar = False
        Me.Text = "Καύσιμα Οχημάτων"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
