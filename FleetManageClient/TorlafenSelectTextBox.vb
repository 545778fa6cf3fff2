''' <summary>
''' Picks one record of a reference list (Driver, Route, Fuel_Type, DOY, Garage, ...): a read-only
''' box with the chosen text and a button that opens frm_LookUp for the list named in Init. The
''' chosen row's id is BoundID (Nothing when none), its text BoundText. Delete clears the choice.
''' </summary>
Public Class TorlafenSelectTextBox
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents txt_Text As New TextBox
    Friend WithEvents bt_Select As New Button

    Private ObjectName As String = ""
    Private bDouble As Boolean = False
    Private sFilter As String = ""
    Private m_BoundID As Object = Nothing
    Private m_ReadOnly As Boolean = False

    Public Sub New()
        MyBase.New()
        bt_Select.Text = "..."
        bt_Select.Dock = DockStyle.Right
        bt_Select.Width = 24
        bt_Select.TabStop = False
        txt_Text.Dock = DockStyle.Fill
        txt_Text.ReadOnly = True
        txt_Text.BackColor = SystemColors.Window
        Me.Controls.Add(txt_Text)
        Me.Controls.Add(bt_Select)
        Me.Size = New Size(212, 21)
    End Sub

    ''' <summary>
    ''' Names the list that frm_LookUp shows; pDouble returns two columns as the text (e.g. the
    ''' driver's surname and name). sFilter is the look-up's first filter; every caller passes "".
    ''' The last two are accepted and unused.
    ''' </summary>
    Public Sub Init(ByVal sObjectName As String, ByVal pDouble As Boolean, _
                    Optional ByVal pFilter As String = "", Optional ByVal s2 As String = "", _
                    Optional ByVal s3 As String = "")
        ObjectName = sObjectName
        bDouble = pDouble
        sFilter = pFilter
    End Sub

    Public Property BoundID() As Object
        Get
            Return m_BoundID
        End Get
        Set(ByVal value As Object)
            If value Is DBNull.Value Then value = Nothing
            m_BoundID = value
        End Set
    End Property

    Public Property BoundText() As String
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
            bt_Select.Enabled = Not value
        End Set
    End Property

    Private Sub SelectRecord()
        If m_ReadOnly OrElse ObjectName = "" Then Exit Sub
        Dim f As New frm_LookUp
        f.Init(ObjectName, sFilter, bDouble)
        If f.ShowDialog(Me) = DialogResult.OK Then
            BoundID = f.RetID
            BoundText = f.RetText
        End If
        f.Dispose()
    End Sub

    Private Sub bt_Select_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_Select.Click
        SelectRecord()
    End Sub

    Private Sub txt_Text_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txt_Text.DoubleClick
        SelectRecord()
    End Sub

    Private Sub txt_Text_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt_Text.KeyDown
        If m_ReadOnly Then Exit Sub
        If e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back Then
            BoundID = Nothing
            BoundText = ""
            e.Handled = True
        ElseIf e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.F4 Then
            SelectRecord()
            e.Handled = True
        End If
    End Sub

End Class
