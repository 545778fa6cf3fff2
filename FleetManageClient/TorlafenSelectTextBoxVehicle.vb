''' <summary>
''' Picks a vehicle: a read-only box with "plate - description" and a button that opens
''' frm_LookUpVehicle. BoundID is the vehicle's id (Nothing when none); SelectionChanged is raised
''' after a new choice or a clear. Delete clears the choice.
''' </summary>
Public Class TorlafenSelectTextBoxVehicle
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised only after the look-up returns OK or a Delete/Backspace clear. Setting BoundID or
    ''' BoundText from code, or cancelling the look-up, does not raise it.
    ''' </summary>
    Public Event SelectionChanged()

    Friend WithEvents txt_Text As New TextBox
    Friend WithEvents bt_Select As New Button

    Private ObjectName As String = "Vehicle"
    Private bDouble As Boolean = True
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

    ''' <summary>Forms that never call it get ("Vehicle", True).</summary>
    Public Sub Init(ByVal sObjectName As String, ByVal pDouble As Boolean)
        ObjectName = sObjectName
        bDouble = pDouble
    End Sub

    Public Property BoundID() As Object
        Get
            Return m_BoundID
        End Get
        Set(ByVal value As Object)
            ' A DBNull from a data row becomes Nothing, so callers test a single empty value.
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
            ' The text box stays read-only in every mode. Disabling the button stops only clicks,
            ' so double-click and the keys rely on the m_ReadOnly checks in SelectVehicle and
            ' KeyDown.
            m_ReadOnly = value
            bt_Select.Enabled = Not value
        End Set
    End Property

    Private Sub SelectVehicle()
        If m_ReadOnly Then Exit Sub
        Dim f As New frm_LookUpVehicle
        f.Init(ObjectName, bDouble, "")
        ' On Cancel, the previous id and text stay and no event is raised.
        If f.ShowDialog(Me) = DialogResult.OK Then
            BoundID = f.RetID
            BoundText = f.RetText
            RaiseEvent SelectionChanged()
        End If
        ' A form shown with ShowDialog is not disposed when it closes. It is disposed here only
        ' after RetID and RetText have been read.
        f.Dispose()
    End Sub

    Private Sub bt_Select_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_Select.Click
        SelectVehicle()
    End Sub

    Private Sub txt_Text_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txt_Text.DoubleClick
        SelectVehicle()
    End Sub

    Private Sub txt_Text_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt_Text.KeyDown
        If m_ReadOnly Then Exit Sub
        ' Delete or Backspace clears both id and text and raises the event, even when nothing was
        ' chosen.
        If e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back Then
            BoundID = Nothing
            BoundText = ""
            e.Handled = True
            ' Raised after the clear, so handlers already see BoundID as Nothing and BoundText as
            ' "".
            RaiseEvent SelectionChanged()
        ElseIf e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.F4 Then
            SelectVehicle()
            e.Handled = True
        End If
    End Sub

End Class
