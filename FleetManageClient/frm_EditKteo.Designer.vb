<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_EditKteo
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
    Friend WithEvents cmb_Vehicle As Fleet_Manage.Client.TorlafenSelectTextBoxVehicle
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dt_CDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dt_EDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dt_ADate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Comment As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txt_ID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmb_Vehicle = New Fleet_Manage.Client.TorlafenSelectTextBoxVehicle
        Me.Label2 = New System.Windows.Forms.Label
        Me.dt_CDate = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.dt_EDate = New System.Windows.Forms.DateTimePicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.dt_ADate = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.txt_Comment = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Toolbar1
        '
        Me.Toolbar1.Name = "Toolbar1"
        '
        'txt_ID
        '
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.Location = New System.Drawing.Point(512, 32)
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(32, 21)
        Me.txt_ID.Visible = False
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(4, 40)
        Me.Label1.Size = New System.Drawing.Size(130, 21)
        Me.Label1.Text = "Όχημα"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Vehicle
        '
        Me.cmb_Vehicle.Name = "cmb_Vehicle"
        Me.cmb_Vehicle.BoundID = Nothing
        Me.cmb_Vehicle.BoundText = ""
        Me.cmb_Vehicle.Location = New System.Drawing.Point(138, 40)
        Me.cmb_Vehicle.ReadOnly = False
        Me.cmb_Vehicle.Size = New System.Drawing.Size(230, 21)
        Me.cmb_Vehicle.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(4, 68)
        Me.Label2.Size = New System.Drawing.Size(130, 21)
        Me.Label2.Text = "Ημ/νία Ελέγχου"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_CDate
        '
        Me.dt_CDate.Name = "dt_CDate"
        Me.dt_CDate.CustomFormat = "dd/MM/yyyy"
        Me.dt_CDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_CDate.Location = New System.Drawing.Point(138, 68)
        Me.dt_CDate.Size = New System.Drawing.Size(110, 21)
        Me.dt_CDate.TabIndex = 2
        Me.dt_CDate.ShowCheckBox = True
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(254, 68)
        Me.Label3.Size = New System.Drawing.Size(170, 21)
        Me.Label3.Text = "Ημ/νία Επόμενου Ελέγχου"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_EDate
        '
        Me.dt_EDate.Name = "dt_EDate"
        Me.dt_EDate.CustomFormat = "dd/MM/yyyy"
        Me.dt_EDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_EDate.Location = New System.Drawing.Point(428, 68)
        Me.dt_EDate.Size = New System.Drawing.Size(110, 21)
        Me.dt_EDate.TabIndex = 3
        Me.dt_EDate.ShowCheckBox = True
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(4, 96)
        Me.Label4.Size = New System.Drawing.Size(130, 21)
        Me.Label4.Text = "Ημ/νία Ραντεβού"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_ADate
        '
        Me.dt_ADate.Name = "dt_ADate"
        Me.dt_ADate.CustomFormat = "dd/MM/yyyy"
        Me.dt_ADate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_ADate.Location = New System.Drawing.Point(138, 96)
        Me.dt_ADate.Size = New System.Drawing.Size(110, 21)
        Me.dt_ADate.TabIndex = 4
        Me.dt_ADate.ShowCheckBox = True
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(4, 124)
        Me.Label5.Size = New System.Drawing.Size(130, 21)
        Me.Label5.Text = "Σχόλια"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Comment
        '
        Me.txt_Comment.Name = "txt_Comment"
        Me.txt_Comment.Location = New System.Drawing.Point(138, 124)
        Me.txt_Comment.Size = New System.Drawing.Size(400, 21)
        Me.txt_Comment.TabIndex = 5
        Me.txt_Comment.Multiline = True
        Me.txt_Comment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_Comment.Height = 80
        '
        'frm_EditKteo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(552, 216)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Controls.Add(Me.txt_ID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmb_Vehicle)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dt_CDate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dt_EDate)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dt_ADate)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txt_Comment)
        Me.Name = "frm_EditKteo"
        Me.Text = "ΚΤΕΟ"
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
