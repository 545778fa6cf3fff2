<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_EditParamsOTA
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
    Friend WithEvents chkB_IsDimos As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_OTAPerigr As System.Windows.Forms.TextBox
    Friend WithEvents txt_Onomastiki As System.Windows.Forms.TextBox
    Friend WithEvents txt_Geniki As System.Windows.Forms.TextBox
    Friend WithEvents TorlafenSelectOtaDD1 As Fleet_Manage.Client.TorlafenSelectOtaDD
    Friend WithEvents txt_Perifereia As System.Windows.Forms.TextBox
    Friend WithEvents txt_Nomarxia As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim sf As New System.Drawing.StringFormat
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_EditParamsOTA))
        Me.chkB_IsDimos = New System.Windows.Forms.CheckBox
        Me.txt_OTAPerigr = New System.Windows.Forms.TextBox
        Me.txt_Onomastiki = New System.Windows.Forms.TextBox
        Me.txt_Geniki = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.TorlafenSelectOtaDD1 = New Fleet_Manage.Client.TorlafenSelectOtaDD
        Me.txt_Perifereia = New System.Windows.Forms.TextBox
        Me.txt_Nomarxia = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.txt_Num_FPA = New Fleet_Manage.Client.Torlafen_NumericTextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmb_Vardies = New Janus.Windows.EditControls.UIComboBox
        Me.ubt_Add_Vardia = New Janus.Windows.EditControls.UIButton
        Me.ubt_Del_Vardia = New Janus.Windows.EditControls.UIButton
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkB_IsDimos
        '
        Me.chkB_IsDimos.Location = New System.Drawing.Point(88, 24)
        Me.chkB_IsDimos.Name = "chkB_IsDimos"
        Me.chkB_IsDimos.Size = New System.Drawing.Size(56, 24)
        Me.chkB_IsDimos.TabIndex = 0
        Me.chkB_IsDimos.Text = "Δήμος"
        '
        'txt_OTAPerigr
        '
        Me.txt_OTAPerigr.Location = New System.Drawing.Point(88, 52)
        Me.txt_OTAPerigr.Name = "txt_OTAPerigr"
        Me.txt_OTAPerigr.Size = New System.Drawing.Size(160, 20)
        Me.txt_OTAPerigr.TabIndex = 1
        '
        'txt_Onomastiki
        '
        Me.txt_Onomastiki.Location = New System.Drawing.Point(380, 24)
        Me.txt_Onomastiki.Name = "txt_Onomastiki"
        Me.txt_Onomastiki.Size = New System.Drawing.Size(176, 20)
        Me.txt_Onomastiki.TabIndex = 2
        '
        'txt_Geniki
        '
        Me.txt_Geniki.Location = New System.Drawing.Point(380, 52)
        Me.txt_Geniki.Name = "txt_Geniki"
        Me.txt_Geniki.Size = New System.Drawing.Size(176, 20)
        Me.txt_Geniki.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 23)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Τύπος"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(244, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 23)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Ονομασία (Ονομαστική)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(268, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 23)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Ονομασία (Γενική)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button1.Location = New System.Drawing.Point(8, 212)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Αποθήκευση"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button2.Location = New System.Drawing.Point(496, 212)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Ακύρωση"
        '
        'TorlafenSelectOtaDD1
        '
        Me.TorlafenSelectOtaDD1.DDID = Nothing
        Me.TorlafenSelectOtaDD1.DDName = ""
        Me.TorlafenSelectOtaDD1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TorlafenSelectOtaDD1.Location = New System.Drawing.Point(380, 100)
        Me.TorlafenSelectOtaDD1.Name = "TorlafenSelectOtaDD1"
        Me.TorlafenSelectOtaDD1.NomosDescr = ""
        Me.TorlafenSelectOtaDD1.OtaID = Nothing
        Me.TorlafenSelectOtaDD1.OtaName = ""
        Me.TorlafenSelectOtaDD1.ReadOnly = False
        Me.TorlafenSelectOtaDD1.Size = New System.Drawing.Size(176, 44)
        Me.TorlafenSelectOtaDD1.TabIndex = 6
        '
        'txt_Perifereia
        '
        Me.txt_Perifereia.Location = New System.Drawing.Point(88, 124)
        Me.txt_Perifereia.Name = "txt_Perifereia"
        Me.txt_Perifereia.Size = New System.Drawing.Size(160, 20)
        Me.txt_Perifereia.TabIndex = 5
        '
        'txt_Nomarxia
        '
        Me.txt_Nomarxia.Location = New System.Drawing.Point(88, 104)
        Me.txt_Nomarxia.Name = "txt_Nomarxia"
        Me.txt_Nomarxia.Size = New System.Drawing.Size(160, 20)
        Me.txt_Nomarxia.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 23)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Περιφέρεια"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 23)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Νομαρχία"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(344, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 24)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Τ.Δ."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(344, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 24)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "ΟΤΑ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 52)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Περιγραφή"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(576, 196)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txt_Onomastiki)
        Me.TabPage1.Controls.Add(Me.txt_OTAPerigr)
        Me.TabPage1.Controls.Add(Me.txt_Geniki)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txt_Perifereia)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txt_Nomarxia)
        Me.TabPage1.Controls.Add(Me.TorlafenSelectOtaDD1)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.chkB_IsDimos)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(568, 170)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "ΟΤΑ"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txt_Num_FPA)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.cmb_Vardies)
        Me.TabPage2.Controls.Add(Me.ubt_Add_Vardia)
        Me.TabPage2.Controls.Add(Me.ubt_Del_Vardia)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(568, 170)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Εφαρμογής"
        '
        'txt_Num_FPA
        '
        Me.txt_Num_FPA.Location = New System.Drawing.Point(108, 114)
        Me.txt_Num_FPA.Name = "txt_Num_FPA"
        Me.txt_Num_FPA.Num_Border_Style = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txt_Num_FPA.Num_Decimal_Points = Fleet_Manage.Client.Torlafen_NumericTextBox.Decimal_Digits.Two
        Me.txt_Num_FPA.Num_Format_Thousands = True
        Me.txt_Num_FPA.Num_Range_Max = 0
        Me.txt_Num_FPA.Num_Range_Min = 0
        Me.txt_Num_FPA.Num_Size = 0
        Me.txt_Num_FPA.Num_Text = ""
        Me.txt_Num_FPA.Num_Type = Fleet_Manage.Client.Torlafen_NumericTextBox.NType.Num_Decimal
        Me.txt_Num_FPA.ReadOnly = False
        Me.txt_Num_FPA.Size = New System.Drawing.Size(70, 24)
        Me.txt_Num_FPA.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(64, 116)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Φ.Π.Α."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(32, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 20)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Βάρδιες"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_Vardies
        '
        Me.cmb_Vardies.Location = New System.Drawing.Point(108, 24)
        Me.cmb_Vardies.Name = "cmb_Vardies"
        Me.cmb_Vardies.Size = New System.Drawing.Size(164, 20)
        Me.cmb_Vardies.Sorted = True
        sf.Alignment = System.Drawing.StringAlignment.Near
        sf.FormatFlags = (System.Drawing.StringFormatFlags.NoClip Or (System.Drawing.StringFormatFlags.NoWrap Or System.Drawing.StringFormatFlags.FitBlackBox))
        sf.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None
        sf.LineAlignment = System.Drawing.StringAlignment.Center
        sf.Trimming = System.Drawing.StringTrimming.Character
        Me.cmb_Vardies.StringFormat = sf
        Me.cmb_Vardies.TabIndex = 1
        '
        'ubt_Add_Vardia
        '
        Me.ubt_Add_Vardia.Location = New System.Drawing.Point(108, 52)
        Me.ubt_Add_Vardia.Name = "ubt_Add_Vardia"
        Me.ubt_Add_Vardia.Size = New System.Drawing.Size(72, 24)
        Me.ubt_Add_Vardia.TabIndex = 3
        Me.ubt_Add_Vardia.Text = "Προσθήκη"
        '
        'ubt_Del_Vardia
        '
        Me.ubt_Del_Vardia.Location = New System.Drawing.Point(200, 52)
        Me.ubt_Del_Vardia.Name = "ubt_Del_Vardia"
        Me.ubt_Del_Vardia.Size = New System.Drawing.Size(72, 24)
        Me.ubt_Del_Vardia.TabIndex = 5
        Me.ubt_Del_Vardia.Text = "Διαγραφή"
        '
        'frm_EditParamsOTA
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(590, 248)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(596, 364)
        Me.MinimizeBox = False
        Me.Name = "frm_EditParamsOTA"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Παράμετροι"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmb_Vardies As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents ubt_Add_Vardia As Janus.Windows.EditControls.UIButton
    Friend WithEvents txt_Num_FPA As Fleet_Manage.Client.Torlafen_NumericTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ubt_Del_Vardia As Janus.Windows.EditControls.UIButton
End Class
