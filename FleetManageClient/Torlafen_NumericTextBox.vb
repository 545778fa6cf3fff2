Imports System.Globalization

''' <summary>
''' A text box for numbers: it takes only digits, and for Num_Decimal one decimal separator. On
''' leaving it, the number is shown with Num_Decimal_Points decimals and, if Num_Format_Thousands,
''' with group separators, and kept within Num_Range_Min..Num_Range_Max (both 0 = no range).
''' Num_Text is the number as text without group separators ("" when empty).
''' </summary>
Public Class Torlafen_NumericTextBox
    Inherits System.Windows.Forms.TextBox

    Public Enum NType
        Num_Integer
        Num_Decimal
    End Enum

    Public Enum Decimal_Digits
        Zero = 0
        Two = 2
    End Enum

    Private m_Type As NType = NType.Num_Integer
    Private m_Decimals As Decimal_Digits = Decimal_Digits.Zero
    Private m_Thousands As Boolean = False
    Private m_Min As Decimal = 0
    Private m_Max As Decimal = 0

    Public Property Num_Type() As NType
        Get
            Return m_Type
        End Get
        Set(ByVal value As NType)
            m_Type = value
        End Set
    End Property

    Public Property Num_Decimal_Points() As Decimal_Digits
        Get
            Return m_Decimals
        End Get
        Set(ByVal value As Decimal_Digits)
            m_Decimals = value
        End Set
    End Property

    Public Property Num_Format_Thousands() As Boolean
        Get
            Return m_Thousands
        End Get
        Set(ByVal value As Boolean)
            m_Thousands = value
        End Set
    End Property

    Public Property Num_Range_Min() As Decimal
        Get
            Return m_Min
        End Get
        Set(ByVal value As Decimal)
            m_Min = value
        End Set
    End Property

    Public Property Num_Range_Max() As Decimal
        Get
            Return m_Max
        End Get
        Set(ByVal value As Decimal)
            m_Max = value
        End Set
    End Property

    ''' <summary>Most characters typed; 0 = no limit.</summary>
    Public Property Num_Size() As Integer
        Get
            Return Me.MaxLength
        End Get
        Set(ByVal value As Integer)
            If value > 0 Then Me.MaxLength = value Else Me.MaxLength = 32767
        End Set
    End Property

    Public Property Num_Border_Style() As BorderStyle
        Get
            Return Me.BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            Me.BorderStyle = value
        End Set
    End Property

    Public Property Num_Text() As String
        Get
            Return Me.Text.Replace(NumberFormatInfo.CurrentInfo.NumberGroupSeparator, "")
        End Get
        Set(ByVal value As String)
            Me.Text = value
            If Not Me.Focused Then FormatNumber()
        End Set
    End Property

    ' Lets through digits, control keys and, for decimals, one separator ('.' or ',' typed becomes
    ' the culture's decimal separator).
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) Then Exit Sub
        Dim sep As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        If m_Type = NType.Num_Decimal AndAlso (e.KeyChar = "."c OrElse e.KeyChar = ","c) _
           AndAlso Not Me.Text.Contains(sep) Then
            e.Handled = True
            Me.SelectedText = sep
            Exit Sub
        End If
        e.Handled = True
    End Sub

    ' Shows group separators only outside editing.
    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        If m_Thousands AndAlso Not Me.ReadOnly Then Me.Text = Num_Text
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        FormatNumber()
        MyBase.OnLeave(e)
    End Sub

    Private Sub FormatNumber()
        Dim s As String = Num_Text
        If s = "" Then Exit Sub
        Dim d As Decimal
        If Not Decimal.TryParse(s, NumberStyles.Number, CultureInfo.CurrentCulture, d) Then Exit Sub
        If m_Max <> 0 OrElse m_Min <> 0 Then
            If d < m_Min Then d = m_Min
            If d > m_Max Then d = m_Max
        End If
        Dim iDecimals As Integer = 0
        If m_Type = NType.Num_Decimal Then iDecimals = CInt(m_Decimals)
        If m_Thousands Then
            Me.Text = d.ToString("N" & iDecimals, CultureInfo.CurrentCulture)
        ElseIf m_Type = NType.Num_Decimal Then
            Me.Text = d.ToString("F" & iDecimals, CultureInfo.CurrentCulture)
        End If
        ' An integer without group separators stays as typed, so leading zeros (a tax number) remain.
    End Sub

End Class
