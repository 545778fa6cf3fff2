' Holds one fuel purchase record as loosely typed values and converts them when they are read.
' Setters store whatever they are given, such as raw values from a query built on SQL_Script. Each
' getter turns the stored value into a Long, Decimal, Date or String, and reads as Nothing when
' the value is missing or won't convert. Item and Value expose the purchase table's own sixteen
' columns by a shared index, giving name and text value side by side, and Length gives the count.
' The joined description columns, the driver names and the computed total are readable only as
' properties.
Imports Fleet_Manage

<Serializable()> _
Public Class Fuel_Purchase
    Implements Fleet_Manage.Interfaces.IFuel_Purchase
    ''' <summary>
    ''' Each property is reset through its setter, which only stores Nothing. The Object backing
    ''' fields already start as Nothing, so a new instance reads as empty in every getter.
    ''' </summary>
    Public Sub New()
        F_Purchase_TorlafenOik_ID = Nothing
        F_Purchase_Date = Nothing
        F_Purchase_ID = Nothing
        F_Purchase_InvoiceNo = Nothing
        F_Purchase_price_lt = Nothing
        F_Purchase_Price_misc = Nothing
        F_Purchase_Text = Nothing
        F_Purchase_volume = Nothing
        Fuel_Type_ID = Nothing
        GazSt_ID = Nothing
        Vehicle_ID = Nothing
        Vehicle_Descr = Nothing
        Vehicle_PlateNo = Nothing
        Fuel_Type_Descr = Nothing
        GazSt_Descr = Nothing
        F_Purchase_Km = Nothing
        F_AA = Nothing
        Driver_ID = Nothing
        Dr_FName = Nothing
        Dr_LName = Nothing
        F_Approv_Price = Nothing
        Synolo = Nothing
        F_KA = Nothing
    End Sub
    ''' <summary>
    ''' The text begins at the column list and has no SELECT keyword, so it must be preceded by one;
    ''' a WHERE or ORDER BY clause can follow it. Left joins keep a purchase whose vehicle, fuel
    ''' type, station or driver has no match, with that row's description and name columns null.
    ''' Synolo is price per litre times volume plus the miscellaneous charge, rounded to two
    ''' decimals: 1.455 × 40 + 2 = 60.20. Under SQL null rules, a null price, volume or misc amount
    ''' makes Synolo null, and a total of 100,000,000 or more overflows decimal(10,2).
    ''' </summary>
    Public Shared SQL_Script As String = " fp.F_Purchase_ID, fp.Vehicle_ID, fp.Fuel_Type_ID," & _
        " fp.GazSt_ID, fp.F_Purchase_Date, fp.F_Purchase_InvoiceNo, fp.F_Purchase_price_lt, " & _
        "fp.F_Purchase_volume, fp.F_Purchase_Price_misc, fp.Driver_ID, fp.F_Purchase_Text, " & _
        "fp.F_Purchase_TorlafenOik_ID, fp.F_Approv_Price, fp.F_Purchase_Km, fp.F_AA, v.Vehicle_Descr, " & _
        "v.Vehicle_PlateNo, ft.Fuel_Type_Descr, fp.F_KA, gs.GazSt_Descr, D.Dr_FName, D.Dr_LName, " & _
        "cast(((fp.F_Purchase_price_lt * fp.F_Purchase_volume) + fp.F_Purchase_Price_misc) as" & _
        " decimal(10,2)) as Synolo " & _
        "from Fuel_Purchase as fp left join Vehicle as v on fp.Vehicle_ID=v.Vehicle_ID " & _
        "left join Fuel_Type as ft on fp.Fuel_Type_ID=ft.Fuel_Type_ID " & _
        "left join Gaz_Station as gs on fp.GazSt_ID=gs.GazSt_ID " & _
        "left join Driver as D on fp.Driver_ID=D.Driver_ID"
    ''' <summary>
    ''' Backing fields are Object so they accept any input, including database nulls or text.
    ''' Nothing is converted or checked on store, only when a getter reads the value.
    ''' </summary>
    Private _F_Purchase_ID As Object
    Private _Vehicle_ID As Object
    Private _Fuel_Type_ID As Object
    Private _GazSt_ID As Object
    Private _F_Purchase_Date As Object
    Private _F_Purchase_InvoiceNo As Object
    Private _F_Purchase_price_lt As Object
    Private _F_Purchase_volume As Object
    Private _F_Purchase_Price_misc As Object
    Private _F_Purchase_Text As Object
    Private _F_Purchase_TorlafenOik_ID As Object
    Private _F_Purchase_Km As Object
    Private _F_AA As Object
    Private _Vehicle_Descr As Object
    Private _Vehicle_PlateNo As Object
    Private _Fuel_Type_Descr As Object
    Private _GazSt_Descr As Object
    Private _F_Approv_Price As Object
    Private _Driver_ID As Object
    Private _Dr_FName As Object
    Private _Dr_LName As Object

    Private _Synolo As Object

    Private f_F_KA As Object

    ''' <summary>
    ''' Returns the column name at index i, from 0 to 15, in the same order Value uses, so Item(k)
    ''' and Value(k) describe the same column. Only the second column of the 16 by 2 array is filled
    ''' and read. An index outside 0 to 15 raises IndexOutOfRangeException. Synolo and the joined
    ''' description columns are not in the list.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IFuel_Purchase.Item
        Dim ar(15, 1) As String
        ar(0, 1) = "F_Purchase_ID"
        ar(1, 1) = "Vehicle_ID"
        ar(2, 1) = "Fuel_Type_ID"
        ar(3, 1) = "GazSt_ID"
        ar(4, 1) = "F_Purchase_Date"
        ar(5, 1) = "F_Purchase_InvoiceNo"
        ar(6, 1) = "F_Purchase_price_lt"
        ar(7, 1) = "F_Purchase_volume"
        ar(8, 1) = "F_Purchase_Price_misc"
        ar(9, 1) = "F_Purchase_Text"
        ar(10, 1) = "F_Purchase_TorlafenOik_ID"
        ar(11, 1) = "F_Purchase_Km"
        ar(12, 1) = "F_AA"
        ar(13, 1) = "F_Approv_Price"
        ar(14, 1) = "Driver_ID"
        ar(15, 1) = "F_KA"
        Return ar(i, 1)
    End Function

    ''' <summary>
    ''' Builds the text for all sixteen columns on every call and returns the one at index i. Each
    ''' entry passes through its typed getter first, so an unconvertible value is already Nothing
    ''' and the text follows the getter's type. A Decimal price of 1.455 gives "1.455" with the
    ''' current culture's decimal separator, and the date is formatted by CStr under the current
    ''' culture.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IFuel_Purchase.Value
        Dim ar(15, 1) As String
        ar(0, 1) = CStr(F_Purchase_ID)
        ar(1, 1) = CStr(Vehicle_ID)
        ar(2, 1) = CStr(Fuel_Type_ID)
        ar(3, 1) = CStr(GazSt_ID)
        ar(4, 1) = CStr(F_Purchase_Date)
        ar(5, 1) = CStr(F_Purchase_InvoiceNo)
        ar(6, 1) = CStr(F_Purchase_price_lt)
        ar(7, 1) = CStr(F_Purchase_volume)
        ar(8, 1) = CStr(F_Purchase_Price_misc)
        ar(9, 1) = CStr(F_Purchase_Text)
        ar(10, 1) = CStr(F_Purchase_TorlafenOik_ID)
        ar(11, 1) = CStr(F_Purchase_Km)
        ar(12, 1) = CStr(F_AA)
        ar(13, 1) = CStr(F_Approv_Price)
        ar(14, 1) = CStr(Driver_ID)
        ar(15, 1) = CStr(F_KA)
        Return ar(i, 1)
    End Function

    ''' <summary>
    ''' This is the number of entries Item and Value serve, and it must match the array bounds in
    ''' both methods, which hold indices 0 to 15.
    ''' </summary>
    Public Length As Integer = 16
    ''' <summary>
    ''' Unlike SQL_Script, these are instance fields, not Shared, so reading them needs an object.
    ''' </summary>
    Public Table_Name As String = "Fuel_Purchase"

    ''' <summary>
    ''' Unlike most ID getters here, there is no IsNumeric check: CLng is tried directly, and a
    ''' failure such as non-numeric text or a database null is caught and reads as Nothing. CLng
    ''' rounds a fractional value to even, so 2.5 reads as 2 and 3.5 as 4.
    ''' </summary>
    Public Property F_Purchase_ID() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_Purchase_ID
        Get
            If _F_Purchase_ID Is Nothing Then
                Return Nothing
            End If
            Try
                Return CLng(_F_Purchase_ID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_Purchase_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' IsNumeric screens out text and database nulls before CLng. A numeric value beyond the Long
    ''' range still fails in CLng, and the catch turns it into Nothing.
    ''' </summary>
    Public Property Vehicle_ID() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.Vehicle_ID
        Get
            If _Vehicle_ID Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_Vehicle_ID) Then
                    Return CLng(_Vehicle_ID)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Same conversion as Vehicle_ID: numeric values become Long, and anything else reads as
    ''' Nothing.
    ''' </summary>
    Public Property Fuel_Type_ID() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.Fuel_Type_ID
        Get
            If _Fuel_Type_ID Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_Fuel_Type_ID) Then
                    Return CLng(_Fuel_Type_ID)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Fuel_Type_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Same Long conversion, with the IsNumeric screen and the catch for overflow.
    ''' </summary>
    Public Property GazSt_ID() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.GazSt_ID
        Get
            If _GazSt_ID Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_GazSt_ID) Then
                    Return CLng(_GazSt_ID)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _GazSt_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' CDate parses text under the current culture, so a day-first string can be read month-first
    ''' on another machine. Text that fails to parse, or a database null, reads as Nothing rather
    ''' than a default date.
    ''' </summary>
    Public Property F_Purchase_Date() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_Purchase_Date
        Get
            If _F_Purchase_Date Is Nothing Then
                Return Nothing
            End If
            Try
                Return CDate(_F_Purchase_Date)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_Purchase_Date = Value
        End Set
    End Property

    ''' <summary>
    ''' Returned as a String whatever type was stored, so a numeric invoice number 1042 reads as
    ''' "1042".
    ''' </summary>
    Public Property F_Purchase_InvoiceNo() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_Purchase_InvoiceNo
        Get
            If _F_Purchase_InvoiceNo Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(_F_Purchase_InvoiceNo)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_Purchase_InvoiceNo = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal keeps the exact digits of a price such as 1.455. Non-numeric input reads as Nothing.
    ''' </summary>
    Public Property F_Purchase_price_lt() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_Purchase_price_lt
        Get
            If _F_Purchase_price_lt Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_F_Purchase_price_lt) Then
                    Return CDec(_F_Purchase_price_lt)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_Purchase_price_lt = Value
        End Set
    End Property

    ''' <summary>
    ''' Same Decimal conversion as the price per litre.
    ''' </summary>
    Public Property F_Purchase_volume() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_Purchase_volume
        Get
            If _F_Purchase_volume Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_F_Purchase_volume) Then
                    Return CDec(_F_Purchase_volume)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_Purchase_volume = Value
        End Set
    End Property

    ''' <summary>
    ''' Same Decimal conversion; this value is the added term in the Synolo formula.
    ''' </summary>
    Public Property F_Purchase_Price_misc() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_Purchase_Price_misc
        Get
            If _F_Purchase_Price_misc Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_F_Purchase_Price_misc) Then
                    Return CDec(_F_Purchase_Price_misc)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_Purchase_Price_misc = Value
        End Set
    End Property

    ''' <summary>
    ''' Free text is returned through CStr, and a database null reads as Nothing.
    ''' </summary>
    Public Property F_Purchase_Text() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_Purchase_Text
        Get
            If _F_Purchase_Text Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(_F_Purchase_Text)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_Purchase_Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Numeric values become Long through the IsNumeric screen; anything else reads as Nothing.
    ''' </summary>
    Public Property F_Purchase_TorlafenOik_ID() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_Purchase_TorlafenOik_ID
        Get
            If _F_Purchase_TorlafenOik_ID Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_F_Purchase_TorlafenOik_ID) Then
                    Return CLng(_F_Purchase_TorlafenOik_ID)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_Purchase_TorlafenOik_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Returned as a String, not a number, so a stored 12345 reads as "12345". Comparing two
    ''' returned values compares text, and "900" sorts after "12345".
    ''' </summary>
    Public Property F_Purchase_Km() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_Purchase_Km
        Get
            If _F_Purchase_Km Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(_F_Purchase_Km)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_Purchase_Km = Value
        End Set
    End Property

    ''' <summary>
    ''' Same Long conversion with an IsNumeric screen.
    ''' </summary>
    Public Property F_AA() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_AA
        Get
            If _F_AA Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_F_AA) Then
                    Return CLng(_F_AA)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_AA = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal conversion as for the prices; non-numeric input reads as Nothing.
    ''' </summary>
    Public Property F_Approv_Price() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_Approv_Price
        Get
            If _F_Approv_Price Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_F_Approv_Price) Then
                    Return CDec(_F_Approv_Price)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _F_Approv_Price = Value
        End Set
    End Property

    ''' <summary>
    ''' As with F_Purchase_ID, CLng is tried without an IsNumeric check, and the catch turns any
    ''' failure into Nothing.
    ''' </summary>
    Public Property Driver_ID() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.Driver_ID
        Get
            If _Driver_ID Is Nothing Then
                Return Nothing
            End If
            Try
                Return CLng(_Driver_ID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Driver_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' This and the name and description getters below return CStr of the stored value. They match
    ''' joined columns in SQL_Script and are not part of Item or Value.
    ''' </summary>
    Public Property Dr_LName() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.Dr_LName
        Get
            If _Dr_LName Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(_Dr_LName)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_LName = Value
        End Set
    End Property

    Public Property Dr_FName() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.Dr_FName
        Get
            If _Dr_FName Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(_Dr_FName)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_FName = Value
        End Set
    End Property

    Public Property Vehicle_Descr() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.Vehicle_Descr
        Get
            If _Vehicle_Descr Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(_Vehicle_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Descr = Value
        End Set
    End Property

    Public Property Vehicle_PlateNo() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.Vehicle_PlateNo
        Get
            If _Vehicle_PlateNo Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(_Vehicle_PlateNo)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_PlateNo = Value
        End Set
    End Property

    Public Property Fuel_Type_Descr() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.Fuel_Type_Descr
        Get
            If _Fuel_Type_Descr Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(_Fuel_Type_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Fuel_Type_Descr = Value
        End Set
    End Property

    Public Property GazSt_Descr() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.GazSt_Descr
        Get
            If _GazSt_Descr Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(_GazSt_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _GazSt_Descr = Value
        End Set
    End Property

    ''' <summary>
    ''' Not among the columns Item and Value expose. It is filled
    ''' from the computed column in SQL_Script. It returns Decimal, so 123456.78 from the
    ''' decimal(10,2) column keeps its cents.
    ''' </summary>
    Public Property Synolo() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.Synolo
        Get
            If _Synolo Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_Synolo) Then
                    Return CDec(_Synolo)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Synolo = Value
        End Set
    End Property
    ''' <summary>
    ''' As in the other getters, a value CStr cannot convert, such as a database null, is caught
    ''' and reads as Nothing.
    ''' </summary>
    Public Property F_KA() As Object Implements Fleet_Manage.Interfaces.IFuel_Purchase.F_KA
        Get
            If f_F_KA Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(f_F_KA)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_F_KA = Value
        End Set
    End Property
End Class
