Imports Fleet_Manage.Objects

''' <summary>
''' A name typed freely or taken from a list: a text box and a button that opens frm_LookUp_OikProm
''' (suppliers of the financial database) with the typed text as the name filter. The chosen
''' supplier's name goes into BoundText and the supplier itself into o_Ret_OikProm (Nothing until
''' one is chosen, and again after the text is typed over).
''' </summary>
Public Class TorlafenParamTextBox
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents txt_Text As New TextBox
    Friend WithEvents bt_Select As New Button

    Public o_Ret_OikProm As OikProm = Nothing

    Private ObjectName As String = ""
    Private m_ReadOnly As Boolean = False
    Private bSetting As Boolean = False

    Public Sub New()
        MyBase.New()
        bt_Select.Text = "..."
        bt_Select.Dock = DockStyle.Right
        bt_Select.Width = 24
        bt_Select.TabStop = False
        txt_Text.Dock = DockStyle.Fill
        Me.Controls.Add(txt_Text)
        Me.Controls.Add(bt_Select)
        Me.Size = New Size(212, 21)
    End Sub

    ''' <summary>Names the list the look-up shows ("OikProm").</summary>
    Public Sub Init(ByVal sObjectName As String)
        ObjectName = sObjectName
    End Sub

    Public Property BoundText() As String
        Get
            Return txt_Text.Text
        End Get
        Set(ByVal value As String)
            bSetting = True
            txt_Text.Text = value
            bSetting = False
        End Set
    End Property

    ''' <summary>The box's text, as a form hands a typed name over (frm_LookUp's New).</summary>
    Public Overrides Property Text() As String
        Get
            Return txt_Text.Text
        End Get
        Set(ByVal value As String)
            txt_Text.Text = value
        End Set
    End Property

    Public Property [ReadOnly]() As Boolean
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            m_ReadOnly = value
            txt_Text.ReadOnly = value
            bt_Select.Enabled = Not value
        End Set
    End Property

    Private Sub SelectRecord()
        If m_ReadOnly OrElse ObjectName = "" Then Exit Sub
        Dim f As New frm_LookUp_OikProm
        f.Init(ObjectName, txt_Text.Text, "")
        If f.ShowDialog(Me) = DialogResult.OK Then
            BoundText = f.RetText
            o_Ret_OikProm = TryCast(f.RetObject, OikProm)
        End If
        f.Dispose()
    End Sub

    Private Sub bt_Select_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_Select.Click
        SelectRecord()
        txt_Text.Focus()
    End Sub

    Private Sub txt_Text_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt_Text.KeyDown
        If e.KeyCode = Keys.F4 Then
            SelectRecord()
            e.Handled = True
        End If
    End Sub

    ' A name typed by hand no longer belongs to the supplier chosen before.
    Private Sub txt_Text_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_Text.TextChanged
        If Not bSetting Then o_Ret_OikProm = Nothing
    End Sub

End Class
