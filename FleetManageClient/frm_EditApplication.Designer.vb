<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_EditApplication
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
    Friend WithEvents txt_AppID As System.Windows.Forms.TextBox
    Friend WithEvents chk_IsActive As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_AppName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_AppVer As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dt_AppDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_AppText As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txt_ID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txt_AppID = New System.Windows.Forms.TextBox
        Me.chk_IsActive = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_AppName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txt_AppVer = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.dt_AppDate = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.txt_AppText = New System.Windows.Forms.TextBox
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
        Me.Label1.Size = New System.Drawing.Size(80, 21)
        Me.Label1.Text = "Κωδικός"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_AppID
        '
        Me.txt_AppID.Name = "txt_AppID"
        Me.txt_AppID.Location = New System.Drawing.Point(88, 40)
        Me.txt_AppID.Size = New System.Drawing.Size(80, 21)
        Me.txt_AppID.TabIndex = 1
        '
        'chk_IsActive
        '
        Me.chk_IsActive.Name = "chk_IsActive"
        Me.chk_IsActive.Location = New System.Drawing.Point(300, 40)
        Me.chk_IsActive.Size = New System.Drawing.Size(100, 21)
        Me.chk_IsActive.TabIndex = 2
        Me.chk_IsActive.Text = "Ενεργή"
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(4, 68)
        Me.Label2.Size = New System.Drawing.Size(80, 21)
        Me.Label2.Text = "Όνομα"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_AppName
        '
        Me.txt_AppName.Name = "txt_AppName"
        Me.txt_AppName.Location = New System.Drawing.Point(88, 68)
        Me.txt_AppName.Size = New System.Drawing.Size(340, 21)
        Me.txt_AppName.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(4, 96)
        Me.Label3.Size = New System.Drawing.Size(80, 21)
        Me.Label3.Text = "Έκδοση"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_AppVer
        '
        Me.txt_AppVer.Name = "txt_AppVer"
        Me.txt_AppVer.Location = New System.Drawing.Point(88, 96)
        Me.txt_AppVer.Size = New System.Drawing.Size(80, 21)
        Me.txt_AppVer.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(200, 96)
        Me.Label4.Size = New System.Drawing.Size(96, 21)
        Me.Label4.Text = "Ημ/νία"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dt_AppDate
        '
        Me.dt_AppDate.Name = "dt_AppDate"
        Me.dt_AppDate.CustomFormat = "dd/MM/yyyy"
        Me.dt_AppDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_AppDate.Location = New System.Drawing.Point(300, 96)
        Me.dt_AppDate.Size = New System.Drawing.Size(110, 21)
        Me.dt_AppDate.TabIndex = 5
        Me.dt_AppDate.ShowCheckBox = True
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(4, 124)
        Me.Label5.Size = New System.Drawing.Size(80, 21)
        Me.Label5.Text = "Περιγραφή"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_AppText
        '
        Me.txt_AppText.Name = "txt_AppText"
        Me.txt_AppText.Location = New System.Drawing.Point(88, 124)
        Me.txt_AppText.Size = New System.Drawing.Size(340, 21)
        Me.txt_AppText.TabIndex = 6
        Me.txt_AppText.Multiline = True
        Me.txt_AppText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_AppText.Height = 80
        '
        'frm_EditApplication
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(440, 216)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Controls.Add(Me.txt_ID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_AppID)
        Me.Controls.Add(Me.chk_IsActive)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_AppName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_AppVer)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dt_AppDate)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txt_AppText)
        Me.Name = "frm_EditApplication"
        Me.Text = "Εφαρμογή"
        Me.Controls.SetChildIndex(Me.Toolbar1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
