Partial Class frm_EditEmployee
    Inherits frm_EditBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents txt_TelMobile As System.Windows.Forms.TextBox
    Friend WithEvents txt_Tel As System.Windows.Forms.TextBox
    Friend WithEvents cmb_EmplStat As Fleet_Manage.Client.TorlafenSelectTextBox
    Friend WithEvents txt_FatherName As System.Windows.Forms.TextBox
    Friend WithEvents txt_LName As System.Windows.Forms.TextBox
    Friend WithEvents txt_Name As System.Windows.Forms.TextBox
    Friend WithEvents txt_ID As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_Expertise As System.Windows.Forms.TextBox
    Friend WithEvents cmb_Addr As Fleet_Manage.Client.TorlafenSelectAddress_Zip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_EditEmployee))
        Me.txt_TelMobile = New System.Windows.Forms.TextBox
        Me.txt_Tel = New System.Windows.Forms.TextBox
        Me.cmb_EmplStat = New Fleet_Manage.Client.TorlafenSelectTextBox
        Me.txt_FatherName = New System.Windows.Forms.TextBox
        Me.txt_LName = New System.Windows.Forms.TextBox
        Me.txt_Name = New System.Windows.Forms.TextBox
        Me.txt_ID = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txt_Expertise = New System.Windows.Forms.TextBox
        Me.cmb_Addr = New Fleet_Manage.Client.TorlafenSelectAddress_Zip
        Me.SuspendLayout()
        '
        'Toolbar1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.Size = New System.Drawing.Size(576, 28)
        '
        'txt_TelMobile
        '
        Me.txt_TelMobile.Location = New System.Drawing.Point(384, 128)
        Me.txt_TelMobile.Name = "txt_TelMobile"
        Me.txt_TelMobile.Size = New System.Drawing.Size(136, 21)
        Me.txt_TelMobile.TabIndex = 8
        Me.txt_TelMobile.Text = ""
        '
        'txt_Tel
        '
        Me.txt_Tel.Location = New System.Drawing.Point(384, 100)
        Me.txt_Tel.Name = "txt_Tel"
        Me.txt_Tel.Size = New System.Drawing.Size(136, 21)
        Me.txt_Tel.TabIndex = 7
        Me.txt_Tel.Text = ""
        '
        'cmb_EmplStat
        '
        Me.cmb_EmplStat.BoundID = Nothing
        Me.cmb_EmplStat.BoundText = ""
        Me.cmb_EmplStat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_EmplStat.Location = New System.Drawing.Point(384, 74)
        Me.cmb_EmplStat.Name = "cmb_EmplStat"
        Me.cmb_EmplStat.ReadOnly = False
        Me.cmb_EmplStat.Size = New System.Drawing.Size(136, 21)
        Me.cmb_EmplStat.TabIndex = 5
        '
        'txt_FatherName
        '
        Me.txt_FatherName.Location = New System.Drawing.Point(84, 74)
        Me.txt_FatherName.Name = "txt_FatherName"
        Me.txt_FatherName.Size = New System.Drawing.Size(132, 21)
        Me.txt_FatherName.TabIndex = 4
        Me.txt_FatherName.Text = ""
        '
        'txt_LName
        '
        Me.txt_LName.Location = New System.Drawing.Point(384, 48)
        Me.txt_LName.Name = "txt_LName"
        Me.txt_LName.Size = New System.Drawing.Size(180, 21)
        Me.txt_LName.TabIndex = 3
        Me.txt_LName.Text = ""
        '
        'txt_Name
        '
        Me.txt_Name.Location = New System.Drawing.Point(84, 48)
        Me.txt_Name.Name = "txt_Name"
        Me.txt_Name.Size = New System.Drawing.Size(132, 21)
        Me.txt_Name.TabIndex = 2
        Me.txt_Name.Text = ""
        '
        'txt_ID
        '
        Me.txt_ID.Location = New System.Drawing.Point(556, 32)
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(36, 21)
        Me.txt_ID.TabIndex = 91
        Me.txt_ID.Text = ""
        Me.txt_ID.Visible = False
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(288, 132)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(92, 16)
        Me.Label16.TabIndex = 90
        Me.Label16.Text = "Αρ. Κινητού"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(288, 102)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(92, 20)
        Me.Label15.TabIndex = 89
        Me.Label15.Text = "Αρ. Τηλεφώνου"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(36, 222)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(44, 20)
        Me.Label14.TabIndex = 88
        Me.Label14.Text = "ΤΚ"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(24, 200)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 16)
        Me.Label13.TabIndex = 87
        Me.Label13.Text = "Χώρα"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 177)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 16)
        Me.Label12.TabIndex = 86
        Me.Label12.Text = "Νομός"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(20, 153)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 16)
        Me.Label11.TabIndex = 85
        Me.Label11.Text = "Πόλη"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(20, 129)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 16)
        Me.Label10.TabIndex = 84
        Me.Label10.Text = "Αριθμός"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(24, 105)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 12)
        Me.Label9.TabIndex = 83
        Me.Label9.Text = "Οδός"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(284, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 16)
        Me.Label8.TabIndex = 82
        Me.Label8.Text = "Εργασιακή Σχέση"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "Πατρώνυμο"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(308, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 76
        Me.Label2.Text = "Επώνυμο"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 16)
        Me.Label1.TabIndex = 75
        Me.Label1.Text = "Όνομα"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(288, 158)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 16)
        Me.Label4.TabIndex = 104
        Me.Label4.Text = "Ειδικότητα"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Expertise
        '
        Me.txt_Expertise.Location = New System.Drawing.Point(384, 156)
        Me.txt_Expertise.Name = "txt_Expertise"
        Me.txt_Expertise.Size = New System.Drawing.Size(180, 21)
        Me.txt_Expertise.TabIndex = 9
        Me.txt_Expertise.Text = ""
        '
        'cmb_Addr
        '
        Me.cmb_Addr.AddrCity = ""
        Me.cmb_Addr.AddrCountry = ""
        Me.cmb_Addr.AddrNo = ""
        Me.cmb_Addr.AddrNomos = ""
        Me.cmb_Addr.AddrRoad = ""
        Me.cmb_Addr.AddrZip = ""
        Me.cmb_Addr.Location = New System.Drawing.Point(84, 100)
        Me.cmb_Addr.Name = "cmb_Addr"
        Me.cmb_Addr.ReadOnly = False
        Me.cmb_Addr.Size = New System.Drawing.Size(188, 144)
        Me.cmb_Addr.TabIndex = 6
        '
        'frm_EditEmployee
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(576, 270)
        Me.Controls.Add(Me.cmb_Addr)
        Me.Controls.Add(Me.txt_Expertise)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_TelMobile)
        Me.Controls.Add(Me.txt_Tel)
        Me.Controls.Add(Me.cmb_EmplStat)
        Me.Controls.Add(Me.txt_FatherName)
        Me.Controls.Add(Me.txt_LName)
        Me.Controls.Add(Me.txt_Name)
        Me.Controls.Add(Me.txt_ID)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(582, 302)
        Me.MinimizeBox = False
        Me.Name = "frm_EditEmployee"
        Me.Text = "Προσωπικό"
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.Label14, 0)
        Me.Controls.SetChildIndex(Me.Label15, 0)
        Me.Controls.SetChildIndex(Me.Label16, 0)
        Me.Controls.SetChildIndex(Me.txt_ID, 0)
        Me.Controls.SetChildIndex(Me.txt_Name, 0)
        Me.Controls.SetChildIndex(Me.txt_LName, 0)
        Me.Controls.SetChildIndex(Me.txt_FatherName, 0)
        Me.Controls.SetChildIndex(Me.cmb_EmplStat, 0)
        Me.Controls.SetChildIndex(Me.txt_Tel, 0)
        Me.Controls.SetChildIndex(Me.txt_TelMobile, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.txt_Expertise, 0)
        Me.Controls.SetChildIndex(Me.cmb_Addr, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
