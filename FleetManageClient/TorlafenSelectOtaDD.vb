Imports Fleet_Manage.DAL

''' <summary>
''' Picks a municipality (Ota) and one of its local districts (DD): the municipality's name with a
''' button that opens frm_LookUpOta, and below it a list of the districts of that municipality.
''' OtaID and DDID are Nothing when none is chosen.
''' </summary>
Public Class TorlafenSelectOtaDD
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents txt_Ota As New TextBox
    Friend WithEvents bt_Select As New Button
    Friend WithEvents cmb_DD As New ComboBox

    Private m_OtaID As Object = Nothing
    Private m_NomosDescr As String = ""
    Private m_ReadOnly As Boolean = False
    Private bFilling As Boolean = False

    Public Sub New()
        MyBase.New()
        txt_Ota.ReadOnly = True
        txt_Ota.BackColor = SystemColors.Window
        txt_Ota.Location = New Point(0, 0)
        txt_Ota.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        bt_Select.Text = "..."
        bt_Select.TabStop = False
        bt_Select.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmb_DD.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_DD.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        Me.Size = New Size(176, 44)
        txt_Ota.Size = New Size(150, 21)
        bt_Select.Location = New Point(152, 0)
        bt_Select.Size = New Size(24, 21)
        cmb_DD.Location = New Point(0, 23)
        cmb_DD.Size = New Size(176, 21)
        Me.Controls.Add(txt_Ota)
        Me.Controls.Add(bt_Select)
        Me.Controls.Add(cmb_DD)
    End Sub

    Public Property OtaID() As Object
        Get
            Return m_OtaID
        End Get
        Set(ByVal value As Object)
            If value Is DBNull.Value Then value = Nothing
            m_OtaID = value
            FillDD()
        End Set
    End Property

    Public Property OtaName() As String
        Get
            Return txt_Ota.Text
        End Get
        Set(ByVal value As String)
            txt_Ota.Text = value
        End Set
    End Property

    Public Property NomosDescr() As String
        Get
            Return m_NomosDescr
        End Get
        Set(ByVal value As String)
            m_NomosDescr = value
        End Set
    End Property

    ''' <summary>The chosen district's id, or Nothing.</summary>
    Public Property DDID() As Object
        Get
            If cmb_DD.SelectedIndex < 0 Then Return Nothing
            Return cmb_DD.SelectedValue
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse value Is DBNull.Value Then
                cmb_DD.SelectedIndex = -1
            Else
                ' The list holds DDID as Long; a value of another type matches no item.
                cmb_DD.SelectedValue = CLng(value)
            End If
        End Set
    End Property

    ''' <summary>The chosen district's name; set alone it shows the name until the list is filled.</summary>
    Public Property DDName() As String
        Get
            Return cmb_DD.Text
        End Get
        Set(ByVal value As String)
            If cmb_DD.DataSource Is Nothing Then
                cmb_DD.Items.Clear()
                If value <> "" Then
                    cmb_DD.Items.Add(value)
                    cmb_DD.SelectedIndex = 0
                End If
            End If
        End Set
    End Property

    Public Property [ReadOnly]() As Boolean
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            m_ReadOnly = value
            bt_Select.Enabled = Not value
            cmb_DD.Enabled = Not value
        End Set
    End Property

    ' Lists the districts of the chosen municipality, none selected.
    Private Sub FillDD()
        If bFilling Then Exit Sub
        bFilling = True
        cmb_DD.DataSource = Nothing
        cmb_DD.Items.Clear()
        If m_OtaID IsNot Nothing AndAlso CStr(m_OtaID) <> "" Then
            Dim dds() As Fleet_Manage.Objects.DD = _
                Load_Data.LoadAllDDFromDb("", CStr(m_OtaID), "", "", "", "", "", -1).ToArray
            cmb_DD.ValueMember = "DDID"
            cmb_DD.DisplayMember = "DDDescr"
            cmb_DD.DataSource = dds
            cmb_DD.SelectedIndex = -1
        End If
        bFilling = False
    End Sub

    Private Sub bt_Select_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_Select.Click
        If m_ReadOnly Then Exit Sub
        Dim f As New frm_LookUpOta
        f.Init(CStr(IIf(m_OtaID Is Nothing, "", m_OtaID)), txt_Ota.Text)
        If f.ShowDialog(Me) = DialogResult.OK Then
            OtaName = f.RetOtaDescr
            NomosDescr = f.RetNomosDescr
            OtaID = f.RetOtaID
        End If
        f.Dispose()
    End Sub

End Class
