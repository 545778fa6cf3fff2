Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_EditF_Action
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_ID As System.Windows.Forms.TextBox
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ubt_Select As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmb_Action_Type As TorlafenSelectTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmb_Route As TorlafenSelectTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ubt_NewEvent As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_S_Place As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txt_Destination As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_E_Place As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txt_Action_Text As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents dt_Date_Action_Start As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents dt_Time_Action_Start As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents dt_Date_Action_End As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents dt_Time_Action_End As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents dt_Date_Order_Start As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents dt_Time_Order_Start As Janus.Windows.CalendarCombo.CalendarCombo
    Public WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txt_Work_Hours As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmb_Driver As TorlafenSelectTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmb_Vehicle As TorlafenSelectTextBoxVehicle
    Friend WithEvents txt_Action_Order_No As Torlafen_NumericTextBox
    Friend WithEvents txt_Num_Start_Km As Torlafen_NumericTextBox
    Friend WithEvents txt_Num_End_Km As Torlafen_NumericTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmb_Vardies As Janus.Windows.EditControls.UIComboBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_EditF_Action))
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEXLayout2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dt_Date_Order_Start = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dt_Time_Order_Start = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmb_Route = New TorlafenSelectTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb_Action_Type = New TorlafenSelectTextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ubt_Select = New Janus.Windows.EditControls.UIButton()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.txt_ID = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.txt_Num_Start_Km = New Torlafen_NumericTextBox()
        Me.txt_Work_Hours = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.dt_Date_Action_End = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.dt_Time_Action_End = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txt_Action_Text = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_E_Place = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_Destination = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_S_Place = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dt_Date_Action_Start = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dt_Time_Action_Start = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.txt_Num_End_Km = New Torlafen_NumericTextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ubt_NewEvent = New Janus.Windows.EditControls.UIButton()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt_Action_Order_No = New Torlafen_NumericTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_Driver = New TorlafenSelectTextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmb_Vehicle = New TorlafenSelectTextBoxVehicle()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmb_Vardies = New Janus.Windows.EditControls.UIComboBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        '
        'Toolbar1
        '
        Me.Toolbar1.DeleteEnabled = False
        Me.Toolbar1.EditEnabled = False
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.NewEnabled = False
        Me.Toolbar1.Size = New System.Drawing.Size(528, 28)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(4, 140)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(520, 344)
        Me.TabControl1.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.cmb_Vardies)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.dt_Date_Order_Start)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.dt_Time_Order_Start)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.cmb_Route)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.cmb_Action_Type)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.txt_ID)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(512, 318)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Διαταγή Πορείας"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 20)
        Me.Label7.TabIndex = 60
        Me.Label7.Text = "Ημ/νία Εκκίνησης"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_Date_Order_Start
        '
        Me.dt_Date_Order_Start.CustomFormat = "dd/MM/yyyy"
        Me.dt_Date_Order_Start.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        Me.dt_Date_Order_Start.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_Date_Order_Start.DropDownCalendar.Name = ""
        Me.dt_Date_Order_Start.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_Date_Order_Start.DropDownCalendar.TabIndex = 0
        Me.dt_Date_Order_Start.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_Date_Order_Start.Location = New System.Drawing.Point(108, 56)
        Me.dt_Date_Order_Start.Name = "dt_Date_Order_Start"
        Me.dt_Date_Order_Start.NullButtonText = "Κενή"
        Me.dt_Date_Order_Start.ShowNullButton = True
        Me.dt_Date_Order_Start.Size = New System.Drawing.Size(100, 21)
        Me.dt_Date_Order_Start.TabIndex = 10
        Me.dt_Date_Order_Start.TodayButtonText = "Σήμερα"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(332, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 20)
        Me.Label8.TabIndex = 62
        Me.Label8.Text = "Ώρα Εκκίνησης"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_Time_Order_Start
        '
        Me.dt_Time_Order_Start.CustomFormat = "HH:mm"
        Me.dt_Time_Order_Start.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        Me.dt_Time_Order_Start.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_Time_Order_Start.DropDownCalendar.Name = ""
        Me.dt_Time_Order_Start.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_Time_Order_Start.DropDownCalendar.TabIndex = 0
        Me.dt_Time_Order_Start.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_Time_Order_Start.Location = New System.Drawing.Point(436, 56)
        Me.dt_Time_Order_Start.Name = "dt_Time_Order_Start"
        Me.dt_Time_Order_Start.Nullable = True
        Me.dt_Time_Order_Start.NullButtonText = "Κενή"
        Me.dt_Time_Order_Start.ShowDropDown = False
        Me.dt_Time_Order_Start.ShowNullButton = True
        Me.dt_Time_Order_Start.ShowUpDown = True
        Me.dt_Time_Order_Start.Size = New System.Drawing.Size(60, 21)
        Me.dt_Time_Order_Start.TabIndex = 12
        Me.dt_Time_Order_Start.TodayButtonText = "Σήμερα"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(36, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 20)
        Me.Label6.TabIndex = 58
        Me.Label6.Text = "Δρομολόγιο"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Route
        '
        Me.cmb_Route.BoundID = Nothing
        Me.cmb_Route.BoundText = ""
        Me.cmb_Route.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Route.Location = New System.Drawing.Point(108, 32)
        Me.cmb_Route.Name = "cmb_Route"
        Me.cmb_Route.ReadOnly = False
        Me.cmb_Route.Size = New System.Drawing.Size(184, 24)
        Me.cmb_Route.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 20)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "Αιτιολογία Κίνησης"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Action_Type
        '
        Me.cmb_Action_Type.BoundID = Nothing
        Me.cmb_Action_Type.BoundText = ""
        Me.cmb_Action_Type.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Action_Type.Location = New System.Drawing.Point(108, 8)
        Me.cmb_Action_Type.Name = "cmb_Action_Type"
        Me.cmb_Action_Type.ReadOnly = False
        Me.cmb_Action_Type.Size = New System.Drawing.Size(184, 24)
        Me.cmb_Action_Type.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ubt_Select)
        Me.GroupBox1.Controls.Add(Me.GridEX1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(484, 224)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Επιβαίνοντα Πρόσωπα"
        '
        'ubt_Select
        '
        Me.ubt_Select.Location = New System.Drawing.Point(420, 24)
        Me.ubt_Select.Name = "ubt_Select"
        Me.ubt_Select.Size = New System.Drawing.Size(56, 28)
        Me.ubt_Select.TabIndex = 8
        Me.ubt_Select.Text = "Επιλογή"
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.AlternatingColors = True
        Me.GridEX1.AlternatingRowFormatStyle.BackColor = System.Drawing.Color.Lavender
        GridEXLayout1.LayoutString = "<GridEXLayoutData><RootTable><Columns Collection=""true""><Column0 ID=""Empl_ID""><Caption>Κωδικός</Caption><DataMember>Empl_ID</DataMember><Key>Empl_ID</Key><Position>0</Position><Visible>False</Visible><Width>96</Width></Column0><Column1 ID=""Empl_LName""><Caption>Επώνυμο</Caption><DataMember>Empl_LName</DataMember><Key>Empl_LName</Key><Position>1</Position><Width>119</Width></Column1><Column2 ID=""Empl_FName""><Caption>Όνομα</Caption><DataMember>Empl_FName</DataMember><Key>Empl_FName</Key><Position>2</Position><Width>91</Width></Column2><Column3 ID=""Empl_FatherName""><Caption>Πατρώνυμο</Caption><DataMember>Empl_FatherName</DataMember><Key>Empl_FatherName</Key><Position>3</Position><Width>85</Width></Column3><Column4 ID=""Empl_Expertise""><Caption>Ειδικότητα</Caption><DataMember>Empl_Expertise</DataMember><Key>Empl_Expertise</Key><Position>4</Position></Column4></Columns><GroupCondition ID="""" /><SortKeys Collection=""true""><SortKey0 ID=""SortKey0""><ColIndex>1</ColIndex></SortKey0></SortKeys></RootTable></GridEXLayoutData>"
        Me.GridEX1.DesignTimeLayout = GridEXLayout1
        Me.GridEX1.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.TabToNextColumn
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(8, 24)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(404, 192)
        Me.GridEX1.TabIndex = 49
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextColumn
        '
        'txt_ID
        '
        Me.txt_ID.Location = New System.Drawing.Point(456, 8)
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(36, 21)
        Me.txt_ID.TabIndex = 47
        Me.txt_ID.Text = ""
        Me.txt_ID.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txt_Num_Start_Km)
        Me.TabPage2.Controls.Add(Me.txt_Work_Hours)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.dt_Date_Action_End)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.dt_Time_Action_End)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.txt_Action_Text)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.txt_E_Place)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.txt_Destination)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.txt_S_Place)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.dt_Date_Action_Start)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.dt_Time_Action_Start)
        Me.TabPage2.Controls.Add(Me.txt_Num_End_Km)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(512, 318)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Δελτίο Κίνησης"
        '
        'txt_Num_Start_Km
        '
        Me.txt_Num_Start_Km.Location = New System.Drawing.Point(160, 96)
        Me.txt_Num_Start_Km.Name = "txt_Num_Start_Km"
        Me.txt_Num_Start_Km.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Num_Start_Km.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.[Zero]
        Me.txt_Num_Start_Km.Num_Format_Thousands = True
        Me.txt_Num_Start_Km.Num_Range_Max = 0
        Me.txt_Num_Start_Km.Num_Range_Min = 0
        Me.txt_Num_Start_Km.Num_Size = 0
        Me.txt_Num_Start_Km.Num_Text = ""
        Me.txt_Num_Start_Km.Num_Type = Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Num_Start_Km.ReadOnly = False
        Me.txt_Num_Start_Km.Size = New System.Drawing.Size(92, 24)
        Me.txt_Num_Start_Km.TabIndex = 15
        '
        'txt_Work_Hours
        '
        Me.txt_Work_Hours.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_Work_Hours.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_Work_Hours.DecimalDigits = 0
        Me.txt_Work_Hours.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.General
        Me.txt_Work_Hours.FormatString = "00:00"
        Me.txt_Work_Hours.Location = New System.Drawing.Point(364, 188)
        Me.txt_Work_Hours.Name = "txt_Work_Hours"
        Me.txt_Work_Hours.NullBehavior = Janus.Windows.GridEX.NumericEditNullBehavior.NullText
        Me.txt_Work_Hours.Size = New System.Drawing.Size(52, 21)
        Me.txt_Work_Hours.TabIndex = 87
        Me.txt_Work_Hours.Text = "00:00"
        Me.txt_Work_Hours.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txt_Work_Hours.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(260, 188)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(100, 20)
        Me.Label21.TabIndex = 86
        Me.Label21.Text = "Ώρες Λειτουργίας"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(260, 136)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(100, 20)
        Me.Label19.TabIndex = 82
        Me.Label19.Text = "Ημ/νία Επιστροφής"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_Date_Action_End
        '
        Me.dt_Date_Action_End.CustomFormat = "dd/MM/yyyy"
        Me.dt_Date_Action_End.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        Me.dt_Date_Action_End.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_Date_Action_End.DropDownCalendar.Name = ""
        Me.dt_Date_Action_End.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_Date_Action_End.DropDownCalendar.TabIndex = 0
        Me.dt_Date_Action_End.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_Date_Action_End.Location = New System.Drawing.Point(364, 136)
        Me.dt_Date_Action_End.Name = "dt_Date_Action_End"
        Me.dt_Date_Action_End.NullButtonText = "Κενή"
        Me.dt_Date_Action_End.ShowNullButton = True
        Me.dt_Date_Action_End.Size = New System.Drawing.Size(96, 21)
        Me.dt_Date_Action_End.TabIndex = 19
        Me.dt_Date_Action_End.TodayButtonText = "Σήμερα"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(260, 160)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(100, 20)
        Me.Label20.TabIndex = 84
        Me.Label20.Text = "Ώρα Επιστροφής"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_Time_Action_End
        '
        Me.dt_Time_Action_End.CustomFormat = "HH:mm"
        Me.dt_Time_Action_End.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        Me.dt_Time_Action_End.DropDownCalendar.Enabled = False
        Me.dt_Time_Action_End.DropDownCalendar.Location = New System.Drawing.Point(15, 35)
        Me.dt_Time_Action_End.DropDownCalendar.Name = ""
        Me.dt_Time_Action_End.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_Time_Action_End.DropDownCalendar.TabIndex = 0
        Me.dt_Time_Action_End.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_Time_Action_End.Location = New System.Drawing.Point(364, 160)
        Me.dt_Time_Action_End.Name = "dt_Time_Action_End"
        Me.dt_Time_Action_End.Nullable = True
        Me.dt_Time_Action_End.NullButtonText = "Κενή"
        Me.dt_Time_Action_End.ShowDropDown = False
        Me.dt_Time_Action_End.ShowNullButton = True
        Me.dt_Time_Action_End.ShowUpDown = True
        Me.dt_Time_Action_End.Size = New System.Drawing.Size(64, 21)
        Me.dt_Time_Action_End.TabIndex = 20
        Me.dt_Time_Action_End.TodayButtonText = "Σήμερα"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(24, 208)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 20)
        Me.Label18.TabIndex = 80
        Me.Label18.Text = "Σχόλια"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_Action_Text
        '
        Me.txt_Action_Text.AcceptsTab = True
        Me.txt_Action_Text.Location = New System.Drawing.Point(24, 228)
        Me.txt_Action_Text.Multiline = True
        Me.txt_Action_Text.Name = "txt_Action_Text"
        Me.txt_Action_Text.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt_Action_Text.Size = New System.Drawing.Size(464, 72)
        Me.txt_Action_Text.TabIndex = 21
        Me.txt_Action_Text.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(260, 96)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(140, 20)
        Me.Label16.TabIndex = 78
        Me.Label16.Text = "Χιλιομετρητής Επιστροφής"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 96)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(140, 20)
        Me.Label17.TabIndex = 76
        Me.Label17.Text = "Χιλιομετρητής Αναχώρησης"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(12, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 20)
        Me.Label15.TabIndex = 74
        Me.Label15.Text = "Τόπος Επιστροφής"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_E_Place
        '
        Me.txt_E_Place.Location = New System.Drawing.Point(128, 64)
        Me.txt_E_Place.Name = "txt_E_Place"
        Me.txt_E_Place.Size = New System.Drawing.Size(224, 21)
        Me.txt_E_Place.TabIndex = 14
        Me.txt_E_Place.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(12, 36)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(112, 20)
        Me.Label14.TabIndex = 72
        Me.Label14.Text = "Προορισμός"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Destination
        '
        Me.txt_Destination.Location = New System.Drawing.Point(128, 36)
        Me.txt_Destination.Name = "txt_Destination"
        Me.txt_Destination.Size = New System.Drawing.Size(224, 21)
        Me.txt_Destination.TabIndex = 13
        Me.txt_Destination.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(12, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 20)
        Me.Label13.TabIndex = 70
        Me.Label13.Text = "Τόπος Αναχώρησης"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_S_Place
        '
        Me.txt_S_Place.Location = New System.Drawing.Point(128, 8)
        Me.txt_S_Place.Name = "txt_S_Place"
        Me.txt_S_Place.Size = New System.Drawing.Size(224, 21)
        Me.txt_S_Place.TabIndex = 12
        Me.txt_S_Place.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 20)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "Ημ/νία Εκκίνησης"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_Date_Action_Start
        '
        Me.dt_Date_Action_Start.CustomFormat = "dd/MM/yyyy"
        Me.dt_Date_Action_Start.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        Me.dt_Date_Action_Start.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_Date_Action_Start.DropDownCalendar.Name = ""
        Me.dt_Date_Action_Start.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_Date_Action_Start.DropDownCalendar.TabIndex = 0
        Me.dt_Date_Action_Start.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_Date_Action_Start.Location = New System.Drawing.Point(128, 136)
        Me.dt_Date_Action_Start.Name = "dt_Date_Action_Start"
        Me.dt_Date_Action_Start.NullButtonText = "Κενή"
        Me.dt_Date_Action_Start.ShowNullButton = True
        Me.dt_Date_Action_Start.Size = New System.Drawing.Size(96, 21)
        Me.dt_Date_Action_Start.TabIndex = 17
        Me.dt_Date_Action_Start.TodayButtonText = "Σήμερα"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Ώρα Εκκίνησης"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_Time_Action_Start
        '
        Me.dt_Time_Action_Start.CustomFormat = "HH:mm"
        Me.dt_Time_Action_Start.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        Me.dt_Time_Action_Start.DropDownCalendar.Enabled = False
        Me.dt_Time_Action_Start.DropDownCalendar.Location = New System.Drawing.Point(15, 35)
        Me.dt_Time_Action_Start.DropDownCalendar.Name = ""
        Me.dt_Time_Action_Start.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_Time_Action_Start.DropDownCalendar.TabIndex = 0
        Me.dt_Time_Action_Start.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_Time_Action_Start.Location = New System.Drawing.Point(128, 160)
        Me.dt_Time_Action_Start.Name = "dt_Time_Action_Start"
        Me.dt_Time_Action_Start.Nullable = True
        Me.dt_Time_Action_Start.NullButtonText = "Κενή"
        Me.dt_Time_Action_Start.ShowDropDown = False
        Me.dt_Time_Action_Start.ShowNullButton = True
        Me.dt_Time_Action_Start.ShowUpDown = True
        Me.dt_Time_Action_Start.Size = New System.Drawing.Size(64, 21)
        Me.dt_Time_Action_Start.TabIndex = 18
        Me.dt_Time_Action_Start.TodayButtonText = "Σήμερα"
        '
        'txt_Num_End_Km
        '
        Me.txt_Num_End_Km.Location = New System.Drawing.Point(404, 96)
        Me.txt_Num_End_Km.Name = "txt_Num_End_Km"
        Me.txt_Num_End_Km.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Num_End_Km.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.[Zero]
        Me.txt_Num_End_Km.Num_Format_Thousands = True
        Me.txt_Num_End_Km.Num_Range_Max = 0
        Me.txt_Num_End_Km.Num_Range_Min = 0
        Me.txt_Num_End_Km.Num_Size = 0
        Me.txt_Num_End_Km.Num_Text = ""
        Me.txt_Num_End_Km.Num_Type = Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Num_End_Km.ReadOnly = False
        Me.txt_Num_End_Km.Size = New System.Drawing.Size(92, 24)
        Me.txt_Num_End_Km.TabIndex = 16
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ubt_NewEvent)
        Me.TabPage3.Controls.Add(Me.GridEX2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(512, 318)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Συμβάντα"
        '
        'ubt_NewEvent
        '
        Me.ubt_NewEvent.ImageIndex = 20
        Me.ubt_NewEvent.ImageList = Me.ImageList2
        Me.ubt_NewEvent.Location = New System.Drawing.Point(4, 4)
        Me.ubt_NewEvent.Name = "ubt_NewEvent"
        Me.ubt_NewEvent.Size = New System.Drawing.Size(108, 24)
        Me.ubt_NewEvent.TabIndex = 22
        Me.ubt_NewEvent.Text = "Νέα Εγγραφή"
        Me.ubt_NewEvent.Visible = False
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'GridEX2
        '
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.AlternatingColors = True
        Me.GridEX2.AlternatingRowFormatStyle.BackColor = System.Drawing.Color.Lavender
        GridEXLayout2.LayoutString = "<GridEXLayoutData><RootTable><Columns Collection=""true""><Column0 ID=""Event_ID""><Caption>Κωδικός</Caption><DataMember>Event_ID</DataMember><Key>Event_ID</Key><Position>0</Position><Visible>False</Visible><Width>96</Width></Column0><Column1 ID=""Event_Type_Descr""><Caption>Συμβάν</Caption><DataMember>Event_Type_Descr</DataMember><Key>Event_Type_Descr</Key><Position>1</Position><Width>314</Width></Column1><Column2 ID=""Event_Date""><Caption>Ημ/νία Συμβάντος</Caption><DataMember>Event_Date</DataMember><FormatString>dd/MM/yyyy</FormatString><Key>Event_Date</Key><Position>2</Position></Column2><Column3 ID=""Event_Time""><Caption>Ώρα Συμβάντος</Caption><DataMember>Event_Time</DataMember><FormatString>HH:mm</FormatString><Key>Event_Time</Key><Position>3</Position><Width>92</Width></Column3></Columns><GroupCondition ID="""" /><SortKeys Collection=""true""><SortKey0 ID=""SortKey0""><ColIndex>1</ColIndex><SortOrder>Descending</SortOrder></SortKey0></SortKeys></RootTable></GridEXLayoutData>"
        Me.GridEX2.DesignTimeLayout = GridEXLayout2
        Me.GridEX2.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.GridEX2.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.TabToNextColumn
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(0, 32)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(512, 284)
        Me.GridEX2.TabIndex = 23
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextColumn
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txt_Action_Order_No)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cmb_Driver)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cmb_Vehicle)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 32)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(520, 100)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'txt_Action_Order_No
        '
        Me.txt_Action_Order_No.Location = New System.Drawing.Point(120, 16)
        Me.txt_Action_Order_No.Name = "txt_Action_Order_No"
        Me.txt_Action_Order_No.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Action_Order_No.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.[Zero]
        Me.txt_Action_Order_No.Num_Format_Thousands = False
        Me.txt_Action_Order_No.Num_Range_Max = 0
        Me.txt_Action_Order_No.Num_Range_Min = 0
        Me.txt_Action_Order_No.Num_Size = 0
        Me.txt_Action_Order_No.Num_Text = ""
        Me.txt_Action_Order_No.Num_Type = Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Action_Order_No.ReadOnly = False
        Me.txt_Action_Order_No.Size = New System.Drawing.Size(60, 24)
        Me.txt_Action_Order_No.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(64, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 20)
        Me.Label3.TabIndex = 78
        Me.Label3.Text = "Οδηγός"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Driver
        '
        Me.cmb_Driver.BoundID = Nothing
        Me.cmb_Driver.BoundText = ""
        Me.cmb_Driver.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Driver.Location = New System.Drawing.Point(120, 72)
        Me.cmb_Driver.Name = "cmb_Driver"
        Me.cmb_Driver.ReadOnly = False
        Me.cmb_Driver.Size = New System.Drawing.Size(224, 24)
        Me.cmb_Driver.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(48, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 20)
        Me.Label10.TabIndex = 77
        Me.Label10.Text = "Α/Α Εντολής"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(76, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.TabIndex = 76
        Me.Label2.Text = "Όχημα"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Vehicle
        '
        Me.cmb_Vehicle.BoundID = Nothing
        Me.cmb_Vehicle.BoundText = ""
        Me.cmb_Vehicle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Vehicle.Location = New System.Drawing.Point(120, 48)
        Me.cmb_Vehicle.Name = "cmb_Vehicle"
        Me.cmb_Vehicle.ReadOnly = False
        Me.cmb_Vehicle.Size = New System.Drawing.Size(224, 24)
        Me.cmb_Vehicle.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(296, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 20)
        Me.Label9.TabIndex = 64
        Me.Label9.Text = "Βάρδια"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Vardies
        '
        Me.cmb_Vardies.Location = New System.Drawing.Point(348, 8)
        Me.cmb_Vardies.Name = "cmb_Vardies"
        Me.cmb_Vardies.Size = New System.Drawing.Size(148, 21)
        Me.cmb_Vardies.Sorted = True
        Me.cmb_Vardies.TabIndex = 6
        '
        'frm_EditF_Action
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(528, 486)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(534, 518)
        Me.MinimizeBox = False
        Me.Name = "frm_EditF_Action"
        Me.Text = "Κινήσεις Οχημάτων"
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
