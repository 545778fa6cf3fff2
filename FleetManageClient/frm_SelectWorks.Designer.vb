Partial Class frm_SelectWorks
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ubt_OK As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Clear As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Cancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_New_Work As Janus.Windows.EditControls.UIButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_SelectWorks))
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.ubt_OK = New Janus.Windows.EditControls.UIButton()
        Me.ubt_Clear = New Janus.Windows.EditControls.UIButton()
        Me.ubt_Cancel = New Janus.Windows.EditControls.UIButton()
        Me.ubt_New_Work = New Janus.Windows.EditControls.UIButton()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridEX2
        '
        Me.GridEX2.AlternatingColors = True
        Me.GridEX2.AlternatingRowFormatStyle.BackColor = System.Drawing.Color.Lavender
        GridEXLayout1.LayoutString = "<GridEXLayoutData><RootTable><Columns Collection=""true""><Column0 ID=""Work_ID""><" & _
            "Caption>Κωδικός</Caption><DataMember>Work_ID</DataMember><Key>Work_ID</Key><Posit" & _
            "ion>0</Position><Visible>False</Visible><Width>96</Width></Column0><Column1 ID=""" & _
            "Work_Descr""><AllowSize>False</AllowSize><Caption>Περιγραφή</Caption><DataMember>" & _
            "Work_Descr</DataMember><Key>Work_Descr</Key><Position>1</Position><Selectable>Fa" & _
            "lse</Selectable><Width>378</Width></Column1><Column2 ID=""Selector""><Key>Selecto" & _
            "r</Key><Position>2</Position><Width>66</Width><ActAsSelector>True</ActAsSelector>" & _
            "<UseHeaderSelector>False</UseHeaderSelector></Column2></Columns><GroupCondition " & _
            "ID="""" /><SortKeys Collection=""true""><SortKey0 ID=""SortKey0""><ColIndex>1</ColInd" & _
            "ex><SortOrder>Descending</SortOrder></SortKey0></SortKeys></RootTable></GridEXLay" & _
            "outData>"
        Me.GridEX2.DesignTimeLayout = GridEXLayout1
        Me.GridEX2.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.None
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(7, 8)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(449, 380)
        Me.GridEX2.TabIndex = 1
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        '
        'ubt_OK
        '
        Me.ubt_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ubt_OK.Location = New System.Drawing.Point(464, 8)
        Me.ubt_OK.Name = "ubt_OK"
        Me.ubt_OK.Size = New System.Drawing.Size(72, 28)
        Me.ubt_OK.TabIndex = 2
        Me.ubt_OK.Text = "ΟΚ"
        '
        'ubt_Clear
        '
        Me.ubt_Clear.Location = New System.Drawing.Point(464, 43)
        Me.ubt_Clear.Name = "ubt_Clear"
        Me.ubt_Clear.Size = New System.Drawing.Size(72, 32)
        Me.ubt_Clear.TabIndex = 3
        Me.ubt_Clear.Text = "Καθαρισμός"
        '
        'ubt_Cancel
        '
        Me.ubt_Cancel.Location = New System.Drawing.Point(464, 83)
        Me.ubt_Cancel.Name = "ubt_Cancel"
        Me.ubt_Cancel.Size = New System.Drawing.Size(72, 32)
        Me.ubt_Cancel.TabIndex = 4
        Me.ubt_Cancel.Text = "Άκυρο"
        '
        'ubt_New_Work
        '
        Me.ubt_New_Work.Location = New System.Drawing.Point(464, 136)
        Me.ubt_New_Work.Name = "ubt_New_Work"
        Me.ubt_New_Work.Size = New System.Drawing.Size(72, 32)
        Me.ubt_New_Work.TabIndex = 6
        Me.ubt_New_Work.Text = "Νέα Εγγραφή"
        '
        'frm_SelectWorks
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(542, 394)
        Me.Controls.Add(Me.ubt_Cancel)
        Me.Controls.Add(Me.ubt_Clear)
        Me.Controls.Add(Me.ubt_OK)
        Me.Controls.Add(Me.GridEX2)
        Me.Controls.Add(Me.ubt_New_Work)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_SelectWorks"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Εργασίες"
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
