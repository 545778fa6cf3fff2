Partial Class frm_EditGarage
    Inherits frm_EditBase

    'Overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_EditGarage))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txt_tel = New System.Windows.Forms.TextBox
        Me.txt_ID = New System.Windows.Forms.TextBox
        Me.cmb_Descr = New Fleet_Manage.Client.TorlafenParamTextBox
        Me.cmb_DOY = New Fleet_Manage.Client.TorlafenSelectTextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txt_Contact = New System.Windows.Forms.TextBox
        Me.cmb_Addr = New Fleet_Manage.Client.TorlafenSelectAddress_Zip
        Me.txt_afm = New Fleet_Manage.Client.Torlafen_NumericTextBox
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
        Me.Toolbar1.Size = New System.Drawing.Size(396, 30)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Επωνυμία"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(20, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Οδός"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(28, 124)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Αριθμός"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 148)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Πόλη"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(28, 172)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 20)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Νομός"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(32, 196)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 20)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Χώρα"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 248)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 20)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Τηλέφωνο"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(32, 272)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 20)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "ΔΟΥ"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(56, 296)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 16)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "ΑΦΜ"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_tel
        '
        Me.txt_tel.Location = New System.Drawing.Point(132, 244)
        Me.txt_tel.Name = "txt_tel"
        Me.txt_tel.Size = New System.Drawing.Size(120, 21)
        Me.txt_tel.TabIndex = 4
        '
        'txt_ID
        '
        Me.txt_ID.Location = New System.Drawing.Point(464, 48)
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(48, 21)
        Me.txt_ID.TabIndex = 13
        Me.txt_ID.Visible = False
        '
        'cmb_Descr
        '
        Me.cmb_Descr.BoundText = ""
        Me.cmb_Descr.Location = New System.Drawing.Point(132, 44)
        Me.cmb_Descr.Name = "cmb_Descr"
        Me.cmb_Descr.ReadOnly = False
        Me.cmb_Descr.Size = New System.Drawing.Size(212, 24)
        Me.cmb_Descr.TabIndex = 1
        '
        'cmb_DOY
        '
        Me.cmb_DOY.BoundID = Nothing
        Me.cmb_DOY.BoundText = ""
        Me.cmb_DOY.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_DOY.Location = New System.Drawing.Point(132, 268)
        Me.cmb_DOY.Name = "cmb_DOY"
        Me.cmb_DOY.ReadOnly = False
        Me.cmb_DOY.Size = New System.Drawing.Size(184, 24)
        Me.cmb_DOY.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(44, 220)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 20)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "ΤΚ"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(40, 76)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 16)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "Όνομα Επαφής"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Contact
        '
        Me.txt_Contact.Location = New System.Drawing.Point(132, 72)
        Me.txt_Contact.Name = "txt_Contact"
        Me.txt_Contact.Size = New System.Drawing.Size(212, 21)
        Me.txt_Contact.TabIndex = 2
        '
        'cmb_Addr
        '
        Me.cmb_Addr.AddrCity = ""
        Me.cmb_Addr.AddrCountry = ""
        Me.cmb_Addr.AddrNo = ""
        Me.cmb_Addr.AddrNomos = ""
        Me.cmb_Addr.AddrRoad = ""
        Me.cmb_Addr.AddrZip = ""
        Me.cmb_Addr.Location = New System.Drawing.Point(132, 96)
        Me.cmb_Addr.Name = "cmb_Addr"
        Me.cmb_Addr.ReadOnly = False
        Me.cmb_Addr.Size = New System.Drawing.Size(188, 144)
        Me.cmb_Addr.TabIndex = 3
        '
        'txt_afm
        '
        Me.txt_afm.Location = New System.Drawing.Point(132, 292)
        Me.txt_afm.Name = "txt_afm"
        Me.txt_afm.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_afm.Num_Decimal_Points = Fleet_Manage.Client.Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_afm.Num_Format_Thousands = False
        Me.txt_afm.Num_Range_Max = 0
        Me.txt_afm.Num_Range_Min = 0
        Me.txt_afm.Num_Size = 0
        Me.txt_afm.Num_Text = ""
        Me.txt_afm.Num_Type = Fleet_Manage.Client.Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_afm.ReadOnly = False
        Me.txt_afm.Size = New System.Drawing.Size(120, 24)
        Me.txt_afm.TabIndex = 6
        '
        'frm_EditGarage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(396, 324)
        Me.Controls.Add(Me.cmb_Descr)
        Me.Controls.Add(Me.txt_afm)
        Me.Controls.Add(Me.cmb_Addr)
        Me.Controls.Add(Me.txt_Contact)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmb_DOY)
        Me.Controls.Add(Me.txt_ID)
        Me.Controls.Add(Me.txt_tel)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(402, 356)
        Me.MinimizeBox = False
        Me.Name = "frm_EditGarage"
        Me.Text = "Συνεργείο"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.txt_tel, 0)
        Me.Controls.SetChildIndex(Me.txt_ID, 0)
        Me.Controls.SetChildIndex(Me.cmb_DOY, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.txt_Contact, 0)
        Me.Controls.SetChildIndex(Me.cmb_Addr, 0)
        Me.Controls.SetChildIndex(Me.txt_afm, 0)
        Me.Controls.SetChildIndex(Me.cmb_Descr, 0)
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_tel As System.Windows.Forms.TextBox
    Friend WithEvents txt_ID As System.Windows.Forms.TextBox
    Friend WithEvents cmb_DOY As Fleet_Manage.Client.TorlafenSelectTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_Contact As System.Windows.Forms.TextBox
    Friend WithEvents cmb_Addr As Fleet_Manage.Client.TorlafenSelectAddress_Zip
    Friend WithEvents txt_afm As Fleet_Manage.Client.Torlafen_NumericTextBox
    Friend WithEvents cmb_Descr As Fleet_Manage.Client.TorlafenParamTextBox
End Class
