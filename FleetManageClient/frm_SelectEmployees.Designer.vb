<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_SelectEmployees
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
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ubt_OK As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Clear As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Cancel As Janus.Windows.EditControls.UIButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim GridEXLayout2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_SelectEmployees))
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX
        Me.ubt_OK = New Janus.Windows.EditControls.UIButton
        Me.ubt_Clear = New Janus.Windows.EditControls.UIButton
        Me.ubt_Cancel = New Janus.Windows.EditControls.UIButton
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridEX2
        '
        Me.GridEX2.AlternatingColors = True
        Me.GridEX2.AlternatingRowFormatStyle.BackColor = System.Drawing.Color.Lavender
        GridEXLayout2.LayoutString = "<GridEXLayoutData><RootTable><Columns Collection=""true""><Column0 ID=""Empl_ID""><Ca" & _
            "ption>Κωδικός</Caption><DataMember>Empl_ID</DataMember><Key>Empl_ID</Key><Positio" & _
            "n>0</Position><Visible>False</Visible><Width>96</Width></Column0><Column1 ID=""Em" & _
            "pl_LName""><Caption>Επίθετο</Caption><DataMember>Empl_LName</DataMember><Key>Empl" & _
            "_LName</Key><Position>1</Position><Selectable>False</Selectable><Width>126</Width" & _
            "></Column1><Column2 ID=""Empl_FName""><Caption>Όνομα</Caption><DataMember>Empl_FN" & _
            "ame</DataMember><Key>Empl_FName</Key><Position>2</Position><Selectable>False</Sel" & _
            "ectable><Width>102</Width></Column2><Column3 ID=""Empl_FatherName""><Caption>Πατρ" & _
            "ώνυμο</Caption><DataMember>Empl_FatherName</DataMember><Key>Empl_FatherName</Key>" & _
            "<Position>3</Position><Selectable>False</Selectable><Width>85</Width></Column3><C" & _
            "olumn4 ID=""Empl_Expertise""><Caption>Ειδικότητα</Caption><DataMember>Empl_Experti" & _
            "se</DataMember><Key>Empl_Expertise</Key><Position>4</Position><Selectable>False</" & _
            "Selectable><Width>103</Width></Column4><Column5 ID=""Selector""><Key>Selector</Ke" & _
            "y><Position>5</Position><Width>40</Width><ActAsSelector>True</ActAsSelector><UseH" & _
            "eaderSelector>False</UseHeaderSelector></Column5></Columns><GroupCondition ID="""" " & _
            "/><SortKeys Collection=""true""><SortKey0 ID=""SortKey0""><ColIndex>5</ColIndex><Sort" & _
            "Order>Descending</SortOrder></SortKey0></SortKeys></RootTable></GridEXLayoutData>"
        Me.GridEX2.DesignTimeLayout = GridEXLayout2
        Me.GridEX2.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.MoveToNextCell
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX2.Location = New System.Drawing.Point(7, 8)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(462, 380)
        Me.GridEX2.TabIndex = 1
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextControl
        '
        'ubt_OK
        '
        Me.ubt_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ubt_OK.Location = New System.Drawing.Point(478, 8)
        Me.ubt_OK.Name = "ubt_OK"
        Me.ubt_OK.Size = New System.Drawing.Size(72, 28)
        Me.ubt_OK.TabIndex = 2
        Me.ubt_OK.Text = "ΟΚ"
        '
        'ubt_Clear
        '
        Me.ubt_Clear.Location = New System.Drawing.Point(478, 44)
        Me.ubt_Clear.Name = "ubt_Clear"
        Me.ubt_Clear.Size = New System.Drawing.Size(72, 32)
        Me.ubt_Clear.TabIndex = 3
        Me.ubt_Clear.Text = "Καθαρισμός"
        '
        'ubt_Cancel
        '
        Me.ubt_Cancel.Location = New System.Drawing.Point(478, 84)
        Me.ubt_Cancel.Name = "ubt_Cancel"
        Me.ubt_Cancel.Size = New System.Drawing.Size(72, 32)
        Me.ubt_Cancel.TabIndex = 4
        Me.ubt_Cancel.Text = "Άκυρο"
        '
        'frm_SelectEmployees
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(560, 394)
        Me.Controls.Add(Me.ubt_Cancel)
        Me.Controls.Add(Me.ubt_Clear)
        Me.Controls.Add(Me.ubt_OK)
        Me.Controls.Add(Me.GridEX2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_SelectEmployees"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Προσωπικό"
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
