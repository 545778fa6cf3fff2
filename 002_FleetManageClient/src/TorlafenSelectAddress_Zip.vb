''' <summary>
''' An address in six boxes: road, number, city, post code, prefecture (Nomos) and country.
''' </summary>
Public Class TorlafenSelectAddress_Zip
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents txt_Road As New TextBox
    Friend WithEvents txt_No As New TextBox
    Friend WithEvents txt_City As New TextBox
    Friend WithEvents txt_Zip As New TextBox
    Friend WithEvents txt_Nomos As New TextBox
    Friend WithEvents txt_Country As New TextBox

    Public Sub New()
        MyBase.New()
        Me.Size = New Size(188, 144)
        AddRow("Οδός", txt_Road, 0)
        AddRow("Αριθμός", txt_No, 1)
        AddRow("Πόλη", txt_City, 2)
        AddRow("Τ.Κ.", txt_Zip, 3)
        AddRow("Νομός", txt_Nomos, 4)
        AddRow("Χώρα", txt_Country, 5)
    End Sub

    Private Sub AddRow(ByVal sLabel As String, ByVal t As TextBox, ByVal iRow As Integer)
        Dim l As New Label
        l.Text = sLabel
        l.TextAlign = ContentAlignment.MiddleRight
        l.Location = New Point(0, iRow * 24)
        l.Size = New Size(58, 21)
        t.Location = New Point(62, iRow * 24)
        t.Size = New Size(126, 21)
        t.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        t.TabIndex = iRow
        Me.Controls.Add(l)
        Me.Controls.Add(t)
    End Sub

    Public Property AddrRoad() As String
        Get
            Return txt_Road.Text
        End Get
        Set(ByVal value As String)
            txt_Road.Text = value
        End Set
    End Property

    Public Property AddrNo() As String
        Get
            Return txt_No.Text
        End Get
        Set(ByVal value As String)
            txt_No.Text = value
        End Set
    End Property

    Public Property AddrCity() As String
        Get
            Return txt_City.Text
        End Get
        Set(ByVal value As String)
            txt_City.Text = value
        End Set
    End Property

    Public Property AddrZip() As String
        Get
            Return txt_Zip.Text
        End Get
        Set(ByVal value As String)
            txt_Zip.Text = value
        End Set
    End Property

    Public Property AddrNomos() As String
        Get
            Return txt_Nomos.Text
        End Get
        Set(ByVal value As String)
            txt_Nomos.Text = value
        End Set
    End Property

    Public Property AddrCountry() As String
        Get
            Return txt_Country.Text
        End Get
        Set(ByVal value As String)
            txt_Country.Text = value
        End Set
    End Property

    Public Property [ReadOnly]() As Boolean
        Get
            Return txt_Road.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            For Each t As TextBox In New TextBox() {txt_Road, txt_No, txt_City, txt_Zip, txt_Nomos, txt_Country}
                t.ReadOnly = value
            Next
        End Set
    End Property

End Class
