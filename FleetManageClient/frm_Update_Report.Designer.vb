<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Update_Report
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

    Friend WithEvents lbl_Version As System.Windows.Forms.Label
    Friend WithEvents grd_Scripts As System.Windows.Forms.DataGridView
    Friend WithEvents bt_Close As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl_Version = New System.Windows.Forms.Label
        Me.grd_Scripts = New System.Windows.Forms.DataGridView
        Me.bt_Close = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_Version
        '
        Me.lbl_Version.Name = "lbl_Version"
        Me.lbl_Version.Location = New System.Drawing.Point(8, 8)
        Me.lbl_Version.Size = New System.Drawing.Size(560, 21)
        Me.lbl_Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grd_Scripts
        '
        Me.grd_Scripts.Name = "grd_Scripts"
        Me.grd_Scripts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grd_Scripts.AllowUserToAddRows = False
        Me.grd_Scripts.AllowUserToDeleteRows = False
        Me.grd_Scripts.ReadOnly = True
        Me.grd_Scripts.RowHeadersVisible = False
        Me.grd_Scripts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grd_Scripts.Location = New System.Drawing.Point(8, 34)
        Me.grd_Scripts.Size = New System.Drawing.Size(560, 300)
        Me.grd_Scripts.TabIndex = 0
        '
        'bt_Close
        '
        Me.bt_Close.Name = "bt_Close"
        Me.bt_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bt_Close.Location = New System.Drawing.Point(476, 342)
        Me.bt_Close.Size = New System.Drawing.Size(92, 24)
        Me.bt_Close.TabIndex = 1
        Me.bt_Close.Text = "Κλείσιμο"
        '
        'frm_Update_Report
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(576, 374)
        Me.CancelButton = Me.bt_Close
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.Add(Me.lbl_Version)
        Me.Controls.Add(Me.grd_Scripts)
        Me.Controls.Add(Me.bt_Close)
        Me.Name = "frm_Update_Report"
        Me.Text = "Αναφορά Αναβαθμίσεων"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
