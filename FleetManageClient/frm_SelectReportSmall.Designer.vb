<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_SelectReportSmall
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

    Friend WithEvents grd_Reports As Janus.Windows.GridEX.GridEX
    Friend WithEvents grd_Parameters As Janus.Windows.GridEX.GridEX
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_PrintPre As Janus.Windows.EditControls.UIButton
    Friend WithEvents bt_Close As Janus.Windows.EditControls.UIButton
    Friend WithEvents bt_Select As Janus.Windows.EditControls.UIButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_SelectReportSmall))
        Dim GridEXLayout2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.grd_Reports = New Janus.Windows.GridEX.GridEX
        Me.grd_Parameters = New Janus.Windows.GridEX.GridEX
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_PrintPre = New Janus.Windows.EditControls.UIButton
        Me.bt_Select = New Janus.Windows.EditControls.UIButton
        Me.bt_Close = New Janus.Windows.EditControls.UIButton
        CType(Me.grd_Reports, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grd_Parameters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grd_Reports
        '
        Me.grd_Reports.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.grd_Reports.AlternatingColors = True
        Me.grd_Reports.AlternatingRowFormatStyle.BackColor = System.Drawing.Color.Lavender
        Me.grd_Reports.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        GridEXLayout1.LayoutString = resources.GetString("GridEXLayout1.LayoutString")
        Me.grd_Reports.DesignTimeLayout = GridEXLayout1
        Me.grd_Reports.GroupByBoxVisible = False
        Me.grd_Reports.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.grd_Reports.Location = New System.Drawing.Point(4, 4)
        Me.grd_Reports.Name = "grd_Reports"
        Me.grd_Reports.Size = New System.Drawing.Size(356, 124)
        Me.grd_Reports.TabIndex = 0
        '
        'grd_Parameters
        '
        Me.grd_Parameters.AlternatingColors = True
        Me.grd_Parameters.AlternatingRowFormatStyle.BackColor = System.Drawing.Color.Lavender
        Me.grd_Parameters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grd_Parameters.CardCaptionFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.grd_Parameters.CardColumnHeaderFormatStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grd_Parameters.CardColumnHeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.grd_Parameters.CardWidth = 320
        GridEXLayout2.LayoutString = resources.GetString("GridEXLayout2.LayoutString")
        Me.grd_Parameters.DesignTimeLayout = GridEXLayout2
        Me.grd_Parameters.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.grd_Parameters.GroupByBoxVisible = False
        Me.grd_Parameters.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.grd_Parameters.Location = New System.Drawing.Point(8, 148)
        Me.grd_Parameters.Name = "grd_Parameters"
        Me.grd_Parameters.Size = New System.Drawing.Size(348, 228)
        Me.grd_Parameters.TabIndex = 2
        Me.grd_Parameters.View = Janus.Windows.GridEX.View.CardView
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 132)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Παράμετροι"
        '
        'bt_PrintPre
        '
        Me.bt_PrintPre.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_PrintPre.Image = CType(resources.GetObject("bt_PrintPre.Image"), System.Drawing.Image)
        Me.bt_PrintPre.Location = New System.Drawing.Point(110, 384)
        Me.bt_PrintPre.Name = "bt_PrintPre"
        Me.bt_PrintPre.Size = New System.Drawing.Size(112, 23)
        Me.bt_PrintPre.TabIndex = 8
        Me.bt_PrintPre.Text = "Προεπισκόπιση"
        '
        'bt_Select
        '
        Me.bt_Select.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_Select.Image = CType(resources.GetObject("bt_Select.Image"), System.Drawing.Image)
        Me.bt_Select.Location = New System.Drawing.Point(8, 384)
        Me.bt_Select.Name = "bt_Select"
        Me.bt_Select.Size = New System.Drawing.Size(92, 23)
        Me.bt_Select.TabIndex = 6
        Me.bt_Select.Text = "Εκτύπωση"
        '
        'bt_Close
        '
        Me.bt_Close.Location = New System.Drawing.Point(288, 384)
        Me.bt_Close.Name = "bt_Close"
        Me.bt_Close.Size = New System.Drawing.Size(68, 23)
        Me.bt_Close.TabIndex = 10
        Me.bt_Close.Text = "Κλείσιμο"
        '
        'frm_SelectReportSmall
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(364, 414)
        Me.Controls.Add(Me.bt_Close)
        Me.Controls.Add(Me.bt_Select)
        Me.Controls.Add(Me.bt_PrintPre)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grd_Parameters)
        Me.Controls.Add(Me.grd_Reports)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frm_SelectReportSmall"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Επιλογή Εκτύπωσης"
        CType(Me.grd_Reports, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grd_Parameters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
