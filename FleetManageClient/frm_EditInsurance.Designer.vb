<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_EditInsurance
    Inherits frm_EditBase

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
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_ContractNo As System.Windows.Forms.TextBox
    Friend WithEvents txt_Type As System.Windows.Forms.TextBox
    Friend WithEvents txt_BonusMal As System.Windows.Forms.TextBox
    Friend WithEvents dt_FromDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents dt_ToDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents cmb_Insur_Co As Fleet_Manage.Client.TorlafenSelectTextBox
    Friend WithEvents cmb_Vehicle As Fleet_Manage.Client.TorlafenSelectTextBoxVehicle
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_Price As Janus.Windows.GridEX.EditControls.NumericEditBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_EditInsurance))
        Me.txt_ID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_ContractNo = New System.Windows.Forms.TextBox()
        Me.txt_Type = New System.Windows.Forms.TextBox()
        Me.txt_BonusMal = New System.Windows.Forms.TextBox()
        Me.dt_FromDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.dt_ToDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.cmb_Insur_Co = New Fleet_Manage.Client.TorlafenSelectTextBox()
        Me.cmb_Vehicle = New Fleet_Manage.Client.TorlafenSelectTextBoxVehicle()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_Price = New Janus.Windows.GridEX.EditControls.NumericEditBox()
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
        Me.Toolbar1.Size = New System.Drawing.Size(574, 28)
        '
        'txt_ID
        '
        Me.txt_ID.Location = New System.Drawing.Point(480, 40)
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(40, 21)
        Me.txt_ID.TabIndex = 1
        Me.txt_ID.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Ασφαλιστική Εταιρεία"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(304, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Όχημα"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(272, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Αρ.Συμβολαίου"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(328, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 24)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Έως"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 24)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Ισχύς Συμβολαίου  Από"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(48, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 24)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Είδος Ασφάλειας"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(80, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 20)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Κόστος"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_ContractNo
        '
        Me.txt_ContractNo.Location = New System.Drawing.Point(364, 88)
        Me.txt_ContractNo.Name = "txt_ContractNo"
        Me.txt_ContractNo.Size = New System.Drawing.Size(128, 21)
        Me.txt_ContractNo.TabIndex = 4
        '
        'txt_Type
        '
        Me.txt_Type.Location = New System.Drawing.Point(140, 88)
        Me.txt_Type.Name = "txt_Type"
        Me.txt_Type.Size = New System.Drawing.Size(124, 21)
        Me.txt_Type.TabIndex = 3
        '
        'txt_BonusMal
        '
        Me.txt_BonusMal.Location = New System.Drawing.Point(364, 148)
        Me.txt_BonusMal.Name = "txt_BonusMal"
        Me.txt_BonusMal.Size = New System.Drawing.Size(128, 21)
        Me.txt_BonusMal.TabIndex = 8
        '
        'dt_FromDate
        '
        Me.dt_FromDate.CustomFormat = "dd/MM/yyyy"
        Me.dt_FromDate.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        '
        '
        '
        Me.dt_FromDate.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_FromDate.DropDownCalendar.Name = ""
        Me.dt_FromDate.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_FromDate.DropDownCalendar.TabIndex = 0
        Me.dt_FromDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_FromDate.Location = New System.Drawing.Point(140, 120)
        Me.dt_FromDate.Name = "dt_FromDate"
        Me.dt_FromDate.NullButtonText = "Κενή"
        Me.dt_FromDate.ShowNullButton = True
        Me.dt_FromDate.Size = New System.Drawing.Size(100, 21)
        Me.dt_FromDate.TabIndex = 5
        Me.dt_FromDate.TodayButtonText = "Σήμερα"
        '
        'dt_ToDate
        '
        Me.dt_ToDate.CustomFormat = "dd/MM/yyyy"
        Me.dt_ToDate.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        '
        '
        '
        Me.dt_ToDate.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_ToDate.DropDownCalendar.Name = ""
        Me.dt_ToDate.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_ToDate.DropDownCalendar.TabIndex = 0
        Me.dt_ToDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_ToDate.Location = New System.Drawing.Point(364, 120)
        Me.dt_ToDate.Name = "dt_ToDate"
        Me.dt_ToDate.NullButtonText = "Κενή"
        Me.dt_ToDate.ShowNullButton = True
        Me.dt_ToDate.Size = New System.Drawing.Size(100, 21)
        Me.dt_ToDate.TabIndex = 6
        Me.dt_ToDate.TodayButtonText = "Σήμερα"
        '
        'cmb_Insur_Co
        '
        Me.cmb_Insur_Co.BoundID = Nothing
        Me.cmb_Insur_Co.BoundText = ""
        Me.cmb_Insur_Co.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Insur_Co.Location = New System.Drawing.Point(140, 60)
        Me.cmb_Insur_Co.Name = "cmb_Insur_Co"
        Me.cmb_Insur_Co.ReadOnly = False
        Me.cmb_Insur_Co.Size = New System.Drawing.Size(168, 24)
        Me.cmb_Insur_Co.TabIndex = 1
        '
        'cmb_Vehicle
        '
        Me.cmb_Vehicle.BoundID = Nothing
        Me.cmb_Vehicle.BoundText = ""
        Me.cmb_Vehicle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Vehicle.Location = New System.Drawing.Point(364, 60)
        Me.cmb_Vehicle.Name = "cmb_Vehicle"
        Me.cmb_Vehicle.ReadOnly = False
        Me.cmb_Vehicle.Size = New System.Drawing.Size(200, 24)
        Me.cmb_Vehicle.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(292, 151)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 20)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "Bonus Malus"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Price
        '
        Me.txt_Price.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.txt_Price.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.txt_Price.Location = New System.Drawing.Point(140, 148)
        Me.txt_Price.Name = "txt_Price"
        Me.txt_Price.Size = New System.Drawing.Size(124, 21)
        Me.txt_Price.TabIndex = 7
        Me.txt_Price.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txt_Price.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'frm_EditInsurance
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(574, 202)
        Me.Controls.Add(Me.txt_Price)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmb_Vehicle)
        Me.Controls.Add(Me.cmb_Insur_Co)
        Me.Controls.Add(Me.dt_ToDate)
        Me.Controls.Add(Me.dt_FromDate)
        Me.Controls.Add(Me.txt_BonusMal)
        Me.Controls.Add(Me.txt_Type)
        Me.Controls.Add(Me.txt_ContractNo)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_ID)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(580, 234)
        Me.MinimizeBox = False
        Me.Name = "frm_EditInsurance"
        Me.Text = "Ασφάλεια Οχήματος"
        Me.Controls.SetChildIndex(Me.txt_ID, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.txt_ContractNo, 0)
        Me.Controls.SetChildIndex(Me.txt_Type, 0)
        Me.Controls.SetChildIndex(Me.txt_BonusMal, 0)
        Me.Controls.SetChildIndex(Me.dt_FromDate, 0)
        Me.Controls.SetChildIndex(Me.dt_ToDate, 0)
        Me.Controls.SetChildIndex(Me.cmb_Insur_Co, 0)
        Me.Controls.SetChildIndex(Me.cmb_Vehicle, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.txt_Price, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
