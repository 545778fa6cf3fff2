<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_EditF_Event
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
    Friend WithEvents cmb_Event_Type As Fleet_Manage.Client.TorlafenSelectTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dt_Date As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dt_Time As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_Text As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txt_ID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmb_Event_Type = New Fleet_Manage.Client.TorlafenSelectTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.dt_Date = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.dt_Time = New System.Windows.Forms.DateTimePicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.txt_Text = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Toolbar1
        '
        Me.Toolbar1.Name = "Toolbar1"
        '
        'txt_ID
        '
        Me.txt_ID.Name = "txt_ID"
        Me.txt_ID.Location = New System.Drawing.Point(400, 32)
        Me.txt_ID.ReadOnly = True
        Me.txt_ID.Size = New System.Drawing.Size(32, 21)
        Me.txt_ID.Visible = False
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(4, 40)
        Me.Label1.Size = New System.Drawing.Size(110, 21)
        Me.Label1.Text = "Τύπος Συμβάντος"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Event_Type
        '
        Me.cmb_Event_Type.Name = "cmb_Event_Type"
        Me.cmb_Event_Type.BoundID = Nothing
        Me.cmb_Event_Type.BoundText = ""
        Me.cmb_Event_Type.Location = New System.Drawing.Point(118, 40)
        Me.cmb_Event_Type.ReadOnly = False
        Me.cmb_Event_Type.Size = New System.Drawing.Size(230, 21)
        Me.cmb_Event_Type.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(4, 68)
        Me.Label2.Size = New System.Drawing.Size(110, 21)
        Me.Label2.Text = "Ημ/νία"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_Date
        '
        Me.dt_Date.Name = "dt_Date"
        Me.dt_Date.CustomFormat = "dd/MM/yyyy"
        Me.dt_Date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_Date.Location = New System.Drawing.Point(118, 68)
        Me.dt_Date.Size = New System.Drawing.Size(110, 21)
        Me.dt_Date.TabIndex = 2
        Me.dt_Date.ShowCheckBox = True
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(230, 68)
        Me.Label3.Size = New System.Drawing.Size(50, 21)
        Me.Label3.Text = "Ώρα"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_Time
        '
        Me.dt_Time.Name = "dt_Time"
        Me.dt_Time.CustomFormat = "HH:mm"
        Me.dt_Time.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_Time.Location = New System.Drawing.Point(284, 68)
        Me.dt_Time.Size = New System.Drawing.Size(80, 21)
        Me.dt_Time.TabIndex = 3
        Me.dt_Time.ShowCheckBox = True
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(4, 96)
        Me.Label4.Size = New System.Drawing.Size(110, 21)
        Me.Label4.Text = "Περιγραφή"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Text
        '
        Me.txt_Text.Name = "txt_Text"
        Me.txt_Text.Location = New System.Drawing.Point(118, 96)
        Me.txt_Text.Size = New System.Drawing.Size(320, 21)
        Me.txt_Text.TabIndex = 4
        Me.txt_Text.Multiline = True
        Me.txt_Text.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_Text.Height = 80
        '
        'frm_EditF_Event
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(448, 188)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Controls.Add(Me.txt_ID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmb_Event_Type)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dt_Date)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dt_Time)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_Text)
        Me.Name = "frm_EditF_Event"
        Me.Text = "Συμβάν Κίνησης"
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
