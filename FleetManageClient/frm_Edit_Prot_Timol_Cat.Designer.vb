Imports System.ComponentModel
Partial Class frm_Edit_Prot_Timol_Cat
    Inherits frm_EditBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txt_ID As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cmb_Exoda As Fleet_Manage.Client.TorlafenSelectTextBox
    Friend WithEvents txt_P_Cat_Descr As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Edit_Prot_Timol_Cat))
        Me.txt_P_Cat_Descr = New System.Windows.Forms.TextBox
        Me.txt_ID = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.cmb_Exoda = New Fleet_Manage.Client.TorlafenSelectTextBox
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
        Me.Toolbar1.Size = New System.Drawing.Size(510, 28)
        '
        'txt_P_Cat_Descr
        '
        Me.txt_P_Cat_Descr.Location = New System.Drawing.Point(136, 56)
        Me.txt_P_Cat_Descr.Name = "txt_P_Cat_Descr"
        Me.txt_P_Cat_Descr.Size = New System.Drawing.Size(280, 21)
        Me.txt_P_Cat_Descr.TabIndex = 1
        '
        'txt_ID
        '
        Me.txt_ID.Location = New System.Drawing.Point(320, 36)
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(80, 21)
        Me.txt_ID.TabIndex = 14
        Me.txt_ID.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(60, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 24)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Περιγραφή"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(92, 96)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(40, 16)
        Me.Label19.TabIndex = 76
        Me.Label19.Text = "Κ.Α."
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Exoda
        '
        Me.cmb_Exoda.BoundID = Nothing
        Me.cmb_Exoda.BoundText = ""
        Me.cmb_Exoda.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Exoda.Location = New System.Drawing.Point(136, 92)
        Me.cmb_Exoda.Name = "cmb_Exoda"
        Me.cmb_Exoda.ReadOnly = False
        Me.cmb_Exoda.Size = New System.Drawing.Size(136, 23)
        Me.cmb_Exoda.TabIndex = 3
        '
        'frm_Edit_Prot_Timol_Cat
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(508, 130)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.cmb_Exoda)
        Me.Controls.Add(Me.txt_P_Cat_Descr)
        Me.Controls.Add(Me.txt_ID)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(516, 164)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(516, 164)
        Me.Name = "frm_Edit_Prot_Timol_Cat"
        Me.Text = "Παράμετροι Προτιμολόγησης"
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.txt_ID, 0)
        Me.Controls.SetChildIndex(Me.txt_P_Cat_Descr, 0)
        Me.Controls.SetChildIndex(Me.cmb_Exoda, 0)
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
