<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_EditRepair
    Inherits Fleet_Manage.Client.frm_EditBase

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmb_Vehicle As Fleet_Manage.Client.TorlafenSelectTextBoxVehicle
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cmb_Garage As Fleet_Manage.Client.TorlafenSelectTextBox
	Friend WithEvents dt_Date As Janus.Windows.CalendarCombo.CalendarCombo
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents txt_InvoiceNo As System.Windows.Forms.TextBox
	Friend WithEvents txt_Comment As System.Windows.Forms.TextBox
	Friend WithEvents txt_ID As System.Windows.Forms.TextBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents ubt_Select As Janus.Windows.EditControls.UIButton
	Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
	Friend WithEvents txt_Amount_Parts As Janus.Windows.GridEX.EditControls.NumericEditBox
	Friend WithEvents txt_Amount_Work As Janus.Windows.GridEX.EditControls.NumericEditBox
	Friend WithEvents txt_Amount As Janus.Windows.GridEX.EditControls.NumericEditBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents txt_R_AA As Fleet_Manage.Client.Torlafen_NumericTextBox
	Friend WithEvents txt_R_Group As System.Windows.Forms.TextBox
	Friend WithEvents txt_R_KA As System.Windows.Forms.TextBox
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents ubt_Add_RepairsText As Janus.Windows.EditControls.UIButton
	Friend WithEvents txt_Num_Repair_Km As Fleet_Manage.Client.Torlafen_NumericTextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_EditRepair))
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.cmb_Vehicle = New Fleet_Manage.Client.TorlafenSelectTextBoxVehicle
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmb_Garage = New Fleet_Manage.Client.TorlafenSelectTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.dt_Date = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txt_InvoiceNo = New System.Windows.Forms.TextBox
        Me.txt_Comment = New System.Windows.Forms.TextBox
        Me.txt_ID = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ubt_Select = New Janus.Windows.EditControls.UIButton
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.txt_Amount_Parts = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.txt_Amount_Work = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.txt_Amount = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txt_R_AA = New Fleet_Manage.Client.Torlafen_NumericTextBox
        Me.txt_R_Group = New System.Windows.Forms.TextBox
        Me.txt_R_KA = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txt_Num_Repair_Km = New Fleet_Manage.Client.Torlafen_NumericTextBox
        Me.ubt_Add_RepairsText = New Janus.Windows.EditControls.UIButton
        Me.GroupBox1.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Toolbar1.Size = New System.Drawing.Size(580, 30)
        '
        'cmb_Vehicle
        '
        Me.cmb_Vehicle.BoundID = Nothing
        Me.cmb_Vehicle.BoundText = ""
        Me.cmb_Vehicle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Vehicle.Location = New System.Drawing.Point(100, 68)
        Me.cmb_Vehicle.Name = "cmb_Vehicle"
        Me.cmb_Vehicle.ReadOnly = False
        Me.cmb_Vehicle.Size = New System.Drawing.Size(216, 24)
        Me.cmb_Vehicle.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(52, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 16)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Όχημα"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Garage
        '
        Me.cmb_Garage.BoundID = Nothing
        Me.cmb_Garage.BoundText = ""
        Me.cmb_Garage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Garage.Location = New System.Drawing.Point(392, 68)
        Me.cmb_Garage.Name = "cmb_Garage"
        Me.cmb_Garage.ReadOnly = False
        Me.cmb_Garage.Size = New System.Drawing.Size(168, 24)
        Me.cmb_Garage.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(324, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Συνεργείο"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_Date
        '
        Me.dt_Date.CustomFormat = "dd/MM/yyyy"
        Me.dt_Date.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        '
        '
        '
        Me.dt_Date.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_Date.DropDownCalendar.Name = ""
        Me.dt_Date.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_Date.DropDownCalendar.TabIndex = 0
        Me.dt_Date.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_Date.Location = New System.Drawing.Point(100, 92)
        Me.dt_Date.Name = "dt_Date"
        Me.dt_Date.NullButtonText = "Κενή"
        Me.dt_Date.ShowNullButton = True
        Me.dt_Date.Size = New System.Drawing.Size(100, 21)
        Me.dt_Date.TabIndex = 3
        Me.dt_Date.TodayButtonText = "Σήμερα"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 24)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Ημ/νία Επισκευής"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(296, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 16)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Συνολικό Κόστος"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 16)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Αρ.Παραστατικού"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(32, 164)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "Σχόλια"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_InvoiceNo
        '
        Me.txt_InvoiceNo.Location = New System.Drawing.Point(100, 116)
        Me.txt_InvoiceNo.Name = "txt_InvoiceNo"
        Me.txt_InvoiceNo.Size = New System.Drawing.Size(120, 21)
        Me.txt_InvoiceNo.TabIndex = 4
        '
        'txt_Comment
        '
        Me.txt_Comment.AcceptsTab = True
        Me.txt_Comment.Location = New System.Drawing.Point(100, 164)
        Me.txt_Comment.Multiline = True
        Me.txt_Comment.Name = "txt_Comment"
        Me.txt_Comment.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt_Comment.Size = New System.Drawing.Size(412, 40)
        Me.txt_Comment.TabIndex = 9
        '
        'txt_ID
        '
        Me.txt_ID.Location = New System.Drawing.Point(352, 36)
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(48, 21)
        Me.txt_ID.TabIndex = 44
        Me.txt_ID.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(20, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 16)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "Χιλιομετρητής"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(284, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 16)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "Κόστος Ανταλ/κών"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(292, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 16)
        Me.Label9.TabIndex = 49
        Me.Label9.Text = "Κόστος Εργασίας"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ubt_Select)
        Me.GroupBox1.Controls.Add(Me.GridEX1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 240)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(544, 200)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Εργασίες"
        '
        'ubt_Select
        '
        Me.ubt_Select.Location = New System.Drawing.Point(477, 20)
        Me.ubt_Select.Name = "ubt_Select"
        Me.ubt_Select.Size = New System.Drawing.Size(56, 28)
        Me.ubt_Select.TabIndex = 1
        Me.ubt_Select.Text = "Επιλογή"
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.AlternatingColors = True
        Me.GridEX1.AlternatingRowFormatStyle.BackColor = System.Drawing.Color.Lavender
        GridEXLayout1.LayoutString = resources.GetString("GridEXLayout1.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEXLayout1
        Me.GridEX1.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.None
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX1.Location = New System.Drawing.Point(8, 20)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(463, 172)
        Me.GridEX1.TabIndex = 0
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlToControl
        '
        'txt_Amount_Parts
        '
        Me.txt_Amount_Parts.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_Amount_Parts.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_Amount_Parts.Location = New System.Drawing.Point(392, 92)
        Me.txt_Amount_Parts.Name = "txt_Amount_Parts"
        Me.txt_Amount_Parts.Size = New System.Drawing.Size(120, 21)
        Me.txt_Amount_Parts.TabIndex = 6
        Me.txt_Amount_Parts.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_Amount_Parts.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'txt_Amount_Work
        '
        Me.txt_Amount_Work.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_Amount_Work.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_Amount_Work.Location = New System.Drawing.Point(392, 116)
        Me.txt_Amount_Work.Name = "txt_Amount_Work"
        Me.txt_Amount_Work.Size = New System.Drawing.Size(120, 21)
        Me.txt_Amount_Work.TabIndex = 7
        Me.txt_Amount_Work.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_Amount_Work.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'txt_Amount
        '
        Me.txt_Amount.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_Amount.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_Amount.Location = New System.Drawing.Point(392, 140)
        Me.txt_Amount.Name = "txt_Amount"
        Me.txt_Amount.Size = New System.Drawing.Size(120, 21)
        Me.txt_Amount.TabIndex = 8
        Me.txt_Amount.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_Amount.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(44, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 16)
        Me.Label13.TabIndex = 62
        Me.Label13.Text = "A/A"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_R_AA
        '
        Me.txt_R_AA.Location = New System.Drawing.Point(100, 44)
        Me.txt_R_AA.Name = "txt_R_AA"
        Me.txt_R_AA.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_R_AA.Num_Decimal_Points = Fleet_Manage.Client.Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_R_AA.Num_Format_Thousands = False
        Me.txt_R_AA.Num_Range_Max = 0
        Me.txt_R_AA.Num_Range_Min = 0
        Me.txt_R_AA.Num_Size = 0
        Me.txt_R_AA.Num_Text = ""
        Me.txt_R_AA.Num_Type = Fleet_Manage.Client.Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_R_AA.ReadOnly = False
        Me.txt_R_AA.Size = New System.Drawing.Size(76, 24)
        Me.txt_R_AA.TabIndex = 0
        '
        'txt_R_Group
        '
        Me.txt_R_Group.Location = New System.Drawing.Point(384, 208)
        Me.txt_R_Group.Name = "txt_R_Group"
        Me.txt_R_Group.Size = New System.Drawing.Size(176, 21)
        Me.txt_R_Group.TabIndex = 5
        '
        'txt_R_KA
        '
        Me.txt_R_KA.Location = New System.Drawing.Point(100, 208)
        Me.txt_R_KA.Name = "txt_R_KA"
        Me.txt_R_KA.Size = New System.Drawing.Size(120, 21)
        Me.txt_R_KA.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(64, 212)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Κ.Α."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(340, 212)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 16)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "Ομάδα"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Num_Repair_Km
        '
        Me.txt_Num_Repair_Km.Location = New System.Drawing.Point(100, 140)
        Me.txt_Num_Repair_Km.Name = "txt_Num_Repair_Km"
        Me.txt_Num_Repair_Km.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Num_Repair_Km.Num_Decimal_Points = Fleet_Manage.Client.Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_Num_Repair_Km.Num_Format_Thousands = True
        Me.txt_Num_Repair_Km.Num_Range_Max = 0
        Me.txt_Num_Repair_Km.Num_Range_Min = 0
        Me.txt_Num_Repair_Km.Num_Size = 0
        Me.txt_Num_Repair_Km.Num_Text = ""
        Me.txt_Num_Repair_Km.Num_Type = Fleet_Manage.Client.Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Num_Repair_Km.ReadOnly = False
        Me.txt_Num_Repair_Km.Size = New System.Drawing.Size(120, 24)
        Me.txt_Num_Repair_Km.TabIndex = 5
        '
        'ubt_Add_RepairsText
        '
        Me.ubt_Add_RepairsText.Image = CType(resources.GetObject("ubt_Add_RepairsText.Image"), System.Drawing.Image)
        Me.ubt_Add_RepairsText.ImageSize = New System.Drawing.Size(32, 32)
        Me.ubt_Add_RepairsText.Location = New System.Drawing.Point(518, 164)
        Me.ubt_Add_RepairsText.Name = "ubt_Add_RepairsText"
        Me.ubt_Add_RepairsText.Size = New System.Drawing.Size(42, 40)
        Me.ubt_Add_RepairsText.TabIndex = 63
        Me.ubt_Add_RepairsText.ToolTipText = "Προσθήκη Εργασιών"
        '
        'frm_EditRepair
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(580, 448)
        Me.Controls.Add(Me.ubt_Add_RepairsText)
        Me.Controls.Add(Me.txt_Num_Repair_Km)
        Me.Controls.Add(Me.txt_R_AA)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txt_Amount)
        Me.Controls.Add(Me.txt_Amount_Work)
        Me.Controls.Add(Me.txt_Amount_Parts)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txt_ID)
        Me.Controls.Add(Me.txt_Comment)
        Me.Controls.Add(Me.txt_InvoiceNo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dt_Date)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmb_Garage)
        Me.Controls.Add(Me.cmb_Vehicle)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_R_Group)
        Me.Controls.Add(Me.txt_R_KA)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(586, 480)
        Me.MinimizeBox = False
        Me.Name = "frm_EditRepair"
        Me.Text = "Συντήρηση Οχήματος"
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.txt_R_KA, 0)
        Me.Controls.SetChildIndex(Me.txt_R_Group, 0)
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmb_Vehicle, 0)
        Me.Controls.SetChildIndex(Me.cmb_Garage, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.dt_Date, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.txt_InvoiceNo, 0)
        Me.Controls.SetChildIndex(Me.txt_Comment, 0)
        Me.Controls.SetChildIndex(Me.txt_ID, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.txt_Amount_Parts, 0)
        Me.Controls.SetChildIndex(Me.txt_Amount_Work, 0)
        Me.Controls.SetChildIndex(Me.txt_Amount, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.txt_R_AA, 0)
        Me.Controls.SetChildIndex(Me.txt_Num_Repair_Km, 0)
        Me.Controls.SetChildIndex(Me.ubt_Add_RepairsText, 0)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
