<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_EditExhaustGas_Card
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

    Friend WithEvents dt_EDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dt_CDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Comment As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmb_Vehicle As TorlafenSelectTextBoxVehicle
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_ID As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_EditExhaustGas_Card))
        Me.dt_EDate = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.Label1 = New System.Windows.Forms.Label
        Me.dt_CDate = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.Label5 = New System.Windows.Forms.Label
        Me.txt_Comment = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmb_Vehicle = New TorlafenSelectTextBoxVehicle
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_ID = New System.Windows.Forms.TextBox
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
        Me.Toolbar1.Size = New System.Drawing.Size(552, 28)
        '
        'dt_EDate
        '
        Me.dt_EDate.CustomFormat = "dd/MM/yyyy"
        Me.dt_EDate.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        '
        'dt_EDate.DropDownCalendar
        '
        Me.dt_EDate.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_EDate.DropDownCalendar.Name = ""
        Me.dt_EDate.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_EDate.DropDownCalendar.TabIndex = 0
        Me.dt_EDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_EDate.Location = New System.Drawing.Point(432, 80)
        Me.dt_EDate.Name = "dt_EDate"
        Me.dt_EDate.NullButtonText = "Κενή"
        Me.dt_EDate.ShowNullButton = True
        Me.dt_EDate.Size = New System.Drawing.Size(100, 21)
        Me.dt_EDate.TabIndex = 51
        Me.dt_EDate.TodayButtonText = "Σήμερα"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(284, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 24)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "Ημ/νία Επόμενου Ελέγχου"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_CDate
        '
        Me.dt_CDate.CustomFormat = "dd/MM/yyyy"
        Me.dt_CDate.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        '
        'dt_CDate.DropDownCalendar
        '
        Me.dt_CDate.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dt_CDate.DropDownCalendar.Name = ""
        Me.dt_CDate.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.dt_CDate.DropDownCalendar.TabIndex = 0
        Me.dt_CDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.dt_CDate.Location = New System.Drawing.Point(104, 80)
        Me.dt_CDate.Name = "dt_CDate"
        Me.dt_CDate.NullButtonText = "Κενή"
        Me.dt_CDate.ShowNullButton = True
        Me.dt_CDate.Size = New System.Drawing.Size(100, 21)
        Me.dt_CDate.TabIndex = 50
        Me.dt_CDate.TodayButtonText = "Σήμερα"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 24)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Ημ/νία Ελέγχου"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Comment
        '
        Me.txt_Comment.AcceptsTab = True
        Me.txt_Comment.Location = New System.Drawing.Point(104, 112)
        Me.txt_Comment.Multiline = True
        Me.txt_Comment.Name = "txt_Comment"
        Me.txt_Comment.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt_Comment.Size = New System.Drawing.Size(428, 88)
        Me.txt_Comment.TabIndex = 52
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(52, 114)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Σχόλια"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Vehicle
        '
        Me.cmb_Vehicle.BoundID = Nothing
        Me.cmb_Vehicle.BoundText = ""
        Me.cmb_Vehicle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmb_Vehicle.Location = New System.Drawing.Point(104, 48)
        Me.cmb_Vehicle.Name = "cmb_Vehicle"
        Me.cmb_Vehicle.ReadOnly = False
        Me.cmb_Vehicle.Size = New System.Drawing.Size(212, 24)
        Me.cmb_Vehicle.TabIndex = 49
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(56, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 20)
        Me.Label2.TabIndex = 53
        Me.Label2.Text = "Όχημα"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_ID
        '
        Me.txt_ID.Location = New System.Drawing.Point(512, 28)
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(32, 21)
        Me.txt_ID.TabIndex = 57
        Me.txt_ID.Visible = False
        '
        'frm_EditExhaustGas_Card
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(552, 216)
        Me.Controls.Add(Me.txt_ID)
        Me.Controls.Add(Me.dt_EDate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dt_CDate)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txt_Comment)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmb_Vehicle)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(558, 248)
        Me.MinimizeBox = False
        Me.Name = "frm_EditExhaustGas_Card"
        Me.Text = "Κάρτα Καυσαερίων"
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmb_Vehicle, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.txt_Comment, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.dt_CDate, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.dt_EDate, 0)
        Me.Controls.SetChildIndex(Me.txt_ID, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
