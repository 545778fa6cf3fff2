''' <summary>
''' An address in six boxes, one under the other: road, number, city, prefecture (Nomos), country and
''' post code. The forms put their own labels beside the rows; the control has none.
''' </summary>
Public Class TorlafenSelectAddress_Zip
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The fields are declared in a different order from the rows; New puts the post code last (row
    ''' 5), after prefecture and country, and the layout and tab order follow AddRow, not the
    ''' declarations.
    ''' </summary>
    Friend WithEvents txt_Road As New TextBox
    Friend WithEvents txt_No As New TextBox
    Friend WithEvents txt_City As New TextBox
    Friend WithEvents txt_Zip As New TextBox
    Friend WithEvents txt_Nomos As New TextBox
    Friend WithEvents txt_Country As New TextBox

    Public Sub New()
        MyBase.New()
        ' 144 is six rows of 24 pixels; each box is 21 high, which leaves a 3-pixel gap between
        ' rows.
        Me.Size = New Size(188, 144)
        AddRow(txt_Road, 0)
        AddRow(txt_No, 1)
        AddRow(txt_City, 2)
        AddRow(txt_Nomos, 3)
        AddRow(txt_Country, 4)
        AddRow(txt_Zip, 5)
    End Sub

    Private Sub AddRow(ByVal t As TextBox, ByVal iRow As Integer)
        ' Row iRow starts at iRow*24+2. For example, the post code (row 5) starts at y=122 and
        ' ends at 143, inside the 144 height.
        t.Location = New Point(0, iRow * 24 + 2)
        t.Size = New Size(188, 21)
        ' Anchoring left and right makes every box stretch when a form widens the control.
        t.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        ' TabIndex equals the row, so Tab moves down the column from road to post code.
        t.TabIndex = iRow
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
            ' The getter reads only the road box. The setter below changes all six together, so
            ' the value holds for all of them unless a form sets one box's ReadOnly directly
            ' through its Friend field.
            Return txt_Road.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            For Each t As TextBox In New TextBox() {txt_Road, txt_No, txt_City, txt_Zip, txt_Nomos, txt_Country}
                t.ReadOnly = value
            Next
        End Set
    End Property

End Class
