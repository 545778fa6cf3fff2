
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_FleetManage_Settings
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmd_GazStation As TorlafenSelectTextBox
    Friend WithEvents txt_Days_B_Expiration As Torlafen_NumericTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_Place As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_FleetManage_Settings))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmd_GazStation = New TorlafenSelectTextBox
        Me.txt_Days_B_Expiration = New Torlafen_NumericTextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txt_Place = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.cmd_GazStation)
        Me.GroupBox2.Controls.Add(Me.txt_Days_B_Expiration)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txt_Place)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(564, 120)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Προεπιλεγμένες Τιμές"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(132, 92)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(152, 16)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Προεπιλεγμένο Βενζινάδικο"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmd_GazStation
        '
        Me.cmd_GazStation.BoundID = Nothing
        Me.cmd_GazStation.BoundText = ""
        Me.cmd_GazStation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cmd_GazStation.Location = New System.Drawing.Point(292, 88)
        Me.cmd_GazStation.Name = "cmd_GazStation"
        Me.cmd_GazStation.ReadOnly = False
        Me.cmd_GazStation.Size = New System.Drawing.Size(200, 24)
        Me.cmd_GazStation.TabIndex = 5
        '
        'txt_Days_B_Expiration
        '
        Me.txt_Days_B_Expiration.Location = New System.Drawing.Point(292, 56)
        Me.txt_Days_B_Expiration.Name = "txt_Days_B_Expiration"
        Me.txt_Days_B_Expiration.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Days_B_Expiration.Num_Decimal_Points = Torlafen_NumericTextBox.Decimal_Digits.Zero
        Me.txt_Days_B_Expiration.Num_Format_Thousands = False
        Me.txt_Days_B_Expiration.Num_Range_Max = 0
        Me.txt_Days_B_Expiration.Num_Range_Min = 0
        Me.txt_Days_B_Expiration.Num_Size = 0
        Me.txt_Days_B_Expiration.Num_Text = ""
        Me.txt_Days_B_Expiration.Num_Type = Torlafen_NumericTextBox.NType.Num_Integer
        Me.txt_Days_B_Expiration.ReadOnly = False
        Me.txt_Days_B_Expiration.Size = New System.Drawing.Size(112, 24)
        Me.txt_Days_B_Expiration.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(52, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(232, 36)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Ημέρες Προειδοποίησης για λήξη Ασφάλειας  / ΚΤΕΟ / Κάρτας Καυσαερίων"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(100, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(184, 23)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Τόπος  Αναχώρησης / Επιστροφής"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Place
        '
        Me.txt_Place.Location = New System.Drawing.Point(292, 20)
        Me.txt_Place.Name = "txt_Place"
        Me.txt_Place.Size = New System.Drawing.Size(200, 20)
        Me.txt_Place.TabIndex = 1
        Me.txt_Place.Text = ""
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button2.Location = New System.Drawing.Point(488, 140)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.TabIndex = 11
        Me.Button2.Text = "Ακύρωση"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button1.Location = New System.Drawing.Point(12, 140)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Αποθήκευση"
        '
        'frm_FleetManage_Settings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(586, 176)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_FleetManage_Settings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Προεπιλεγμένες Τιμές"
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
