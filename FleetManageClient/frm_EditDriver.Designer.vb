<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_EditDriver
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txt_ID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_LName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_FName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_FatherName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmb_EmplStat As Fleet_Manage.Client.TorlafenSelectTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_LicenceNo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmb_LCateg As Fleet_Manage.Client.TorlafenSelectTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dt_IssDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dt_ExpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmb_Addr As Fleet_Manage.Client.TorlafenSelectAddress_Zip
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_Tel As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_TelMobile As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txt_ID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txt_LName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_FName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txt_FatherName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmb_EmplStat = New Fleet_Manage.Client.TorlafenSelectTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txt_LicenceNo = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmb_LCateg = New Fleet_Manage.Client.TorlafenSelectTextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.dt_IssDate = New System.Windows.Forms.DateTimePicker
        Me.Label8 = New System.Windows.Forms.Label
        Me.dt_ExpDate = New System.Windows.Forms.DateTimePicker
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmb_Addr = New Fleet_Manage.Client.TorlafenSelectAddress_Zip
        Me.Label10 = New System.Windows.Forms.Label
        Me.txt_Tel = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txt_TelMobile = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Toolbar1
        '
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.Size = New System.Drawing.Size(560, 28)
        '
        'txt_ID
        '
        Me.txt_ID.Location = New System.Drawing.Point(520, 32)
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(32, 21)
        Me.txt_ID.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 21)
        Me.Label1.Text = "Επώνυμο"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_LName
        '
        Me.txt_LName.Location = New System.Drawing.Point(108, 40)
        Me.txt_LName.Name = "txt_LName"
        Me.txt_LName.Size = New System.Drawing.Size(170, 21)
        Me.txt_LName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(280, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 21)
        Me.Label2.Text = "Όνομα"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_FName
        '
        Me.txt_FName.Location = New System.Drawing.Point(380, 40)
        Me.txt_FName.Name = "txt_FName"
        Me.txt_FName.Size = New System.Drawing.Size(170, 21)
        Me.txt_FName.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 21)
        Me.Label3.Text = "Πατρώνυμο"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_FatherName
        '
        Me.txt_FatherName.Location = New System.Drawing.Point(108, 66)
        Me.txt_FatherName.Name = "txt_FatherName"
        Me.txt_FatherName.Size = New System.Drawing.Size(170, 21)
        Me.txt_FatherName.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(280, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 21)
        Me.Label4.Text = "Εργασιακή Σχέση"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_EmplStat
        '
        Me.cmb_EmplStat.BoundID = Nothing
        Me.cmb_EmplStat.BoundText = ""
        Me.cmb_EmplStat.Location = New System.Drawing.Point(380, 66)
        Me.cmb_EmplStat.Name = "cmb_EmplStat"
        Me.cmb_EmplStat.ReadOnly = False
        Me.cmb_EmplStat.Size = New System.Drawing.Size(170, 21)
        Me.cmb_EmplStat.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 21)
        Me.Label5.Text = "Αρ. Διπλώματος"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_LicenceNo
        '
        Me.txt_LicenceNo.Location = New System.Drawing.Point(108, 92)
        Me.txt_LicenceNo.Name = "txt_LicenceNo"
        Me.txt_LicenceNo.Size = New System.Drawing.Size(170, 21)
        Me.txt_LicenceNo.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(280, 92)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 21)
        Me.Label6.Text = "Κατηγορία"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_LCateg
        '
        Me.cmb_LCateg.BoundID = Nothing
        Me.cmb_LCateg.BoundText = ""
        Me.cmb_LCateg.Location = New System.Drawing.Point(380, 92)
        Me.cmb_LCateg.Name = "cmb_LCateg"
        Me.cmb_LCateg.ReadOnly = False
        Me.cmb_LCateg.Size = New System.Drawing.Size(170, 21)
        Me.cmb_LCateg.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 118)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 21)
        Me.Label7.Text = "Ημ/νία Έκδοσης"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_IssDate
        '
        Me.dt_IssDate.CustomFormat = "dd/MM/yyyy"
        Me.dt_IssDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_IssDate.Location = New System.Drawing.Point(108, 118)
        Me.dt_IssDate.Name = "dt_IssDate"
        Me.dt_IssDate.ShowCheckBox = True
        Me.dt_IssDate.Size = New System.Drawing.Size(120, 21)
        Me.dt_IssDate.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(280, 118)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 21)
        Me.Label8.Text = "Ημ/νία Λήξης"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_ExpDate
        '
        Me.dt_ExpDate.CustomFormat = "dd/MM/yyyy"
        Me.dt_ExpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_ExpDate.Location = New System.Drawing.Point(380, 118)
        Me.dt_ExpDate.Name = "dt_ExpDate"
        Me.dt_ExpDate.ShowCheckBox = True
        Me.dt_ExpDate.Size = New System.Drawing.Size(120, 21)
        Me.dt_ExpDate.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(4, 150)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 21)
        Me.Label9.Text = "Οδός"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(4, 174)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 21)
        Me.Label12.Text = "Αριθμός"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(4, 198)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 21)
        Me.Label13.Text = "Πόλη"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(4, 222)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 21)
        Me.Label14.Text = "Νομός"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(4, 246)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 21)
        Me.Label15.Text = "Χώρα"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(4, 270)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 21)
        Me.Label16.Text = "ΤΚ"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Addr
        '
        Me.cmb_Addr.AddrCity = ""
        Me.cmb_Addr.AddrCountry = ""
        Me.cmb_Addr.AddrNo = ""
        Me.cmb_Addr.AddrNomos = ""
        Me.cmb_Addr.AddrRoad = ""
        Me.cmb_Addr.AddrZip = ""
        Me.cmb_Addr.Location = New System.Drawing.Point(108, 148)
        Me.cmb_Addr.Name = "cmb_Addr"
        Me.cmb_Addr.ReadOnly = False
        Me.cmb_Addr.Size = New System.Drawing.Size(170, 144)
        Me.cmb_Addr.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(280, 148)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 21)
        Me.Label10.Text = "Τηλέφωνο"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Tel
        '
        Me.txt_Tel.Location = New System.Drawing.Point(380, 148)
        Me.txt_Tel.Name = "txt_Tel"
        Me.txt_Tel.Size = New System.Drawing.Size(170, 21)
        Me.txt_Tel.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(280, 174)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 21)
        Me.Label11.Text = "Κινητό"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_TelMobile
        '
        Me.txt_TelMobile.Location = New System.Drawing.Point(380, 174)
        Me.txt_TelMobile.Name = "txt_TelMobile"
        Me.txt_TelMobile.Size = New System.Drawing.Size(170, 21)
        Me.txt_TelMobile.TabIndex = 11
        '
        'frm_EditDriver
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(560, 300)
        Me.Controls.Add(Me.txt_ID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_LName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_FName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_FatherName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmb_EmplStat)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txt_LicenceNo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmb_LCateg)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.dt_IssDate)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.dt_ExpDate)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmb_Addr)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txt_Tel)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txt_TelMobile)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_EditDriver"
        Me.Text = "Οδηγός"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
