' Holds one Vehicle row plus descriptions from its lookup tables, exposed through the IVehicle
' interface. SQL_Script supplies the column list and left joins that produce such a row. Each
' property stores whatever raw object it is given and converts it on every read to Long, String,
' Boolean or Date; most of them turn unset or unconvertible values into Nothing. Item and Value
' form parallel indexes over the Vehicle table's own columns, so a caller can walk column names
' and current values side by side. Instances share no state except the Shared SQL_Script text.
Imports Fleet_Manage.Interfaces

''' <summary>
''' Marked Serializable, so serializers that honor the attribute copy every field, including the raw
''' Object values exactly as the setters stored them before any conversion. Those stored values must
''' themselves be serializable for that to succeed.
''' </summary>
<Serializable()> Public Class Vehicle : Implements IVehicle

    Public Length As Integer = 37
    ''' <summary>
    ''' Matches the table named in the from clause of SQL_Script.
    ''' </summary>
    Public Table_Name As String = "Vehicle"

    ''' <summary>
    ''' A select list without the SELECT keyword. It starts with a space before the first column and
    ''' ends with a space after the last join, so it needs SELECT in front of it and can take a
    ''' WHERE or ORDER BY clause after it. Left joins keep every Vehicle row even when its category,
    ''' manufacturer, type, fuel, driver or department row is missing; those description columns
    ''' then come back as database nulls. Joined columns keep their table names, such as
    ''' Manuf_Co_Descr and Dr_FName, which differ from the matching property names.
    ''' </summary>
    Public Shared SQL_Script As String = " v.Vehicle_ID, v.Vehicle_Descr, v.Vehicle_Categ_ID, v.Manuf_Co_ID, v.Vehicle_Model, " & _
            "v.Vehicle_Color, v.Vehicle_PlateNo, v.Vehicle_IsActive, v.Vehicle_Type_ID, v.Fuel_Type_ID, v.Vehicle_Engine_Manuf, " & _
            "v.Vehicle_Engine_Serial, v.Vehicle_Plaisio_Manuf, v.Vehicle_Plaisio_Serial,v.Vehicle_SeatNo, v.Vehicle_tires_Manuf, " & _
            "v.Vehicle_tires_No, v.Vehicle_tires_dimension, v.Vehicle_TAX_HP, v.Vehicle_HP, v.Vehicle_Max_Gaz_Capacity, v.Vehicle_Mikto, " & _
            "v.Vehicle_Ofelimo, v.Vehicle_Apovaro, v.Vehicle_Aq_Date, v.Vehicle_First_Licence, " & _
            "v.Vehicle_Taxinomisi, v.Vehicle_First_Apofasi, v.Vehicle_Comment, v.Driver_ID, v.Dep_ID, v.Change_Oils, v.Max_Fuel, v.Change_Oils_Sec, v.Service_Master, " & _
            "v.Service_Sec, v.Vehicle_End_Km, vc.Vehicle_Categ_Code, vc.Vehicle_Categ_Descr, mc.Manuf_Co_Descr, vt.Vehicle_Type_Descr, ft.Fuel_Type_Descr, " & _
            "d.Dr_FName, d.Dr_LName, d.Dr_FatherName, dep.Dep_Descr from Vehicle as v " & _
            "left join Vehicle_Categ as vc on v.Vehicle_Categ_ID=vc.Vehicle_Categ_ID left join Manuf_Co as mc on v.Manuf_Co_ID=mc.Manuf_Co_ID " & _
            "left join Vehicle_Type as vt on v.Vehicle_Type_ID=vt.Vehicle_Type_ID left join Fuel_Type as ft on v.Fuel_Type_ID=ft.Fuel_Type_ID " & _
            "left join Driver as d on v.Driver_ID=d.Driver_ID left join Department as dep on v.Dep_ID=dep.Dep_ID "

    ''' <summary>
    ''' Returns the column name at position i from a fixed list of the Vehicle table's own columns,
    ''' in the same order as the start of SQL_Script. The list stops at Service_Sec, so
    ''' Vehicle_End_Km and the joined description columns have no index here.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String Implements IVehicle.Item
        Dim Items As String() = {"Vehicle_ID", "Vehicle_Descr", "Vehicle_Categ_ID", "Manuf_Co_ID", "Vehicle_Model", "Vehicle_Color", "Vehicle_PlateNo", _
            "Vehicle_IsActive", "Vehicle_Type_ID", "Fuel_Type_ID", "Vehicle_Engine_Manuf", "Vehicle_Engine_Serial", "Vehicle_Plaisio_Manuf", "Vehicle_Plaisio_Serial", "Vehicle_SeatNo", "Vehicle_tires_Manuf", _
            "Vehicle_tires_No", "Vehicle_tires_dimension", "Vehicle_TAX_HP", "Vehicle_HP", "Vehicle_Max_Gaz_Capacity", "Vehicle_Mikto", _
            "Vehicle_Ofelimo", "Vehicle_Apovaro", "Vehicle_Aq_Date", "Vehicle_First_Licence", "Vehicle_Taxinomisi", "Vehicle_First_Apofasi", "Vehicle_Comment", _
            "Driver_ID", "Dep_ID", "Change_Oils", "Max_Fuel", "Change_Oils_Sec", "Service_Master", "Service_Sec"}
        ' The array is rebuilt on each call and has 36 entries, so valid indexes run from 0 to 35.
        ' For example, Item(6) is "Vehicle_PlateNo", and any index outside that range throws
        ' IndexOutOfRangeException.
        Return Items(i)
    End Function

    ''' <summary>
    ''' Reads each value through its property getter rather than the raw field, so the getter's
    ''' conversion runs first and CStr then turns that result into text. For example, a
    ''' Vehicle_IsActive stored as the integer 1 comes back from its getter as True, so Value(7)
    ''' returns "True". A Vehicle_Categ_ID stored as "abc" fails IsNumeric, so its getter returns
    ''' Nothing and Value(2) returns Nothing.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String Implements IVehicle.Value

        ' Every getter runs on each call, whatever i is, so one failing read fails the whole
        ' call. The getters of Vehicle_Mikto, Vehicle_Ofelimo, Vehicle_Apovaro,
        ' Change_Oils_Sec, Service_Master and Service_Sec have no Try. A DBNull stored in any
        ' of them reads as Nothing, but another value CStr cannot convert throws
        ' InvalidCastException here even when a different index was asked for. Entries keep
        ' the order of Item, so index k here is the value of the
        ' column named Item(k).
        Dim Items As String() = {CStr(Vehicle_ID), CStr(Vehicle_Descr), CStr(Vehicle_Categ_ID), CStr(Manuf_Co_ID), CStr(Vehicle_Model), CStr(Vehicle_Color), CStr(Vehicle_PlateNo), _
            CStr(Vehicle_IsActive), CStr(Vehicle_Type_ID), CStr(Fuel_Type_ID), CStr(Vehicle_Engine_Manuf), CStr(Vehicle_Engine_Serial), CStr(Vehicle_Plaisio_Manuf), CStr(Vehicle_Plaisio_Serial), CStr(Vehicle_SeatNo), CStr(Vehicle_tires_Manuf), _
                    CStr(Vehicle_tires_No), CStr(Vehicle_tires_dimension), CStr(Vehicle_TAX_HP), CStr(Vehicle_HP), CStr(Vehicle_Max_Gaz_Capacity), CStr(Vehicle_Mikto), _
                    CStr(Vehicle_Ofelimo), CStr(Vehicle_Apovaro), CStr(Vehicle_Aq_Date), CStr(Vehicle_First_Licence), CStr(Vehicle_Taxinomisi), CStr(Vehicle_First_Apofasi), CStr(Vehicle_Comment), _
                    CStr(Driver_ID), CStr(Dep_ID), CStr(Change_Oils), CStr(Max_Fuel), CStr(Change_Oils_Sec), CStr(Service_Master), CStr(Service_Sec)}
        ' Valid indexes are 0 to 35, as in Item. A Date from Vehicle_Aq_Date or
        ' Vehicle_First_Licence is formatted by CStr according to the current culture, so the text
        ' for the same date can differ between machines.
        Return Items(i)
    End Function

    Dim _Vehicle_ID As Object
    ''' <summary>
    ''' The setter stores the given object unchanged and the getter converts on each read, so the
    ''' field keeps its original type. Because the property type is Object, Return Nothing here
    ''' yields a null reference, not the Long default of 0.
    ''' </summary>
    Public Property Vehicle_ID() As Object Implements IVehicle.Vehicle_ID
        Get
            ' Checked before converting because CLng(Nothing) gives 0, so without this test an
            ' unset ID would read as 0 instead of Nothing. The same test in the other getters
            ' keeps an unset value from reading as False or as the minimum Date.
            If _Vehicle_ID Is Nothing Then Return Nothing

            Try
                ' There is no IsNumeric test here, so failures go through the Catch. "42" reads as
                ' 42, while a DBNull or "abc" makes CLng throw and the property reads as Nothing.
                ' CLng rounds a fractional value, so 7.5 reads as 8.
                Return CLng(_Vehicle_ID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_ID = Value
        End Set
    End Property

    Dim _Vehicle_Descr As Object
    Public Property Vehicle_Descr() As Object Implements IVehicle.Vehicle_Descr
        Get
            If _Vehicle_Descr Is Nothing Then Return Nothing

            Try
                ' CStr of a DBNull throws InvalidCastException, which the Catch turns into
                ' Nothing. An empty string stays an empty string, so callers can still tell
                ' Nothing from "".
                Return CStr(_Vehicle_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Descr = Value
        End Set
    End Property

    Dim _Vehicle_Categ_ID As Object
    Public Property Vehicle_Categ_ID() As Object Implements IVehicle.Vehicle_Categ_ID
        Get
            If _Vehicle_Categ_ID Is Nothing Then Return Nothing
            Try

                ' IsNumeric screens out DBNull, blank and non-numeric text without an exception,
                ' so "abc" reads as Nothing. The Catch still matters for text that IsNumeric
                ' accepts but a Long cannot hold: a 20-digit number passes the test, CLng
                ' overflows, and the property reads as Nothing.
                If IsNumeric(_Vehicle_Categ_ID) Then Return CLng(_Vehicle_Categ_ID) Else Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Categ_ID = Value
        End Set
    End Property

    Dim _Manuf_Co_ID As Object
    Public Property Manuf_Co_ID() As Object Implements IVehicle.Manuf_Co_ID
        Get
            If _Manuf_Co_ID Is Nothing Then Return Nothing
            Try

                If IsNumeric(_Manuf_Co_ID) Then Return CLng(_Manuf_Co_ID) Else Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Manuf_Co_ID = Value
        End Set
    End Property

    Dim _Vehicle_Model As Object
    Public Property Vehicle_Model() As Object Implements IVehicle.Vehicle_Model
        Get
            If _Vehicle_Model Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Model)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Model = Value
        End Set
    End Property

    Dim _Vehicle_Color As Object
    Public Property Vehicle_Color() As Object Implements IVehicle.Vehicle_Color
        Get
            If _Vehicle_Color Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Color)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Color = Value
        End Set
    End Property

    Dim _Vehicle_PlateNo As Object
    Public Property Vehicle_PlateNo() As Object Implements IVehicle.Vehicle_PlateNo
        Get
            If _Vehicle_PlateNo Is Nothing Then Return Nothing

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

    Dim _Vehicle_IsActive As Object
    Public Property Vehicle_IsActive() As Object Implements IVehicle.Vehicle_IsActive
        Get
            If _Vehicle_IsActive Is Nothing Then Return Nothing

            Try
                ' CBool accepts "True" or "False" text and numbers, with any nonzero number
                ' reading as True and 0 as False. Text such as "yes", or a DBNull, throws and
                ' reads as Nothing, so callers see three states: True, False or Nothing.
                Return CBool(_Vehicle_IsActive)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_IsActive = Value
        End Set
    End Property

    Dim _Vehicle_Type_ID As Object
    Public Property Vehicle_Type_ID() As Object Implements IVehicle.Vehicle_Type_ID
        Get
            If _Vehicle_Type_ID Is Nothing Then Return Nothing
            Try

                If IsNumeric(_Vehicle_Type_ID) Then Return CLng(_Vehicle_Type_ID) Else Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Type_ID = Value
        End Set
    End Property

    Dim _Fuel_Type_ID As Object
    Public Property Fuel_Type_ID() As Object Implements IVehicle.Fuel_Type_ID
        Get
            If _Fuel_Type_ID Is Nothing Then Return Nothing
            Try

                If IsNumeric(_Fuel_Type_ID) Then Return CLng(_Fuel_Type_ID) Else Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Fuel_Type_ID = Value
        End Set
    End Property

    Dim _Vehicle_Engine_Manuf As Object
    Public Property Vehicle_Engine_Manuf() As Object Implements IVehicle.Vehicle_Engine_Manuf
        Get
            If _Vehicle_Engine_Manuf Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Engine_Manuf)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Engine_Manuf = Value
        End Set
    End Property

    Dim _Vehicle_Engine_Serial As Object
    Public Property Vehicle_Engine_Serial() As Object Implements IVehicle.Vehicle_Engine_Serial
        Get
            If _Vehicle_Engine_Serial Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Engine_Serial)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Engine_Serial = Value
        End Set
    End Property

    Dim _Vehicle_Plaisio_Manuf As Object
    Public Property Vehicle_Plaisio_Manuf() As Object Implements IVehicle.Vehicle_Plaisio_Manuf
        Get
            If _Vehicle_Plaisio_Manuf Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Plaisio_Manuf)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Plaisio_Manuf = Value
        End Set
    End Property

    Dim _Vehicle_Plaisio_Serial As Object
    Public Property Vehicle_Plaisio_Serial() As Object Implements IVehicle.Vehicle_Plaisio_Serial
        Get
            If _Vehicle_Plaisio_Serial Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Plaisio_Serial)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Plaisio_Serial = Value
        End Set
    End Property

    Dim _Vehicle_SeatNo As Object
    Public Property Vehicle_SeatNo() As Object Implements IVehicle.Vehicle_SeatNo
        Get
            If _Vehicle_SeatNo Is Nothing Then Return Nothing

            Try
                ' Uses the same screening as the ID getters. A seat count of "5" reads as the Long
                ' 5, while a blank or non-numeric value reads as Nothing.
                If IsNumeric(_Vehicle_SeatNo) Then Return CLng(_Vehicle_SeatNo) Else Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_SeatNo = Value
        End Set
    End Property

    Dim _Vehicle_tires_Manuf As Object
    Public Property Vehicle_tires_Manuf() As Object Implements IVehicle.Vehicle_tires_Manuf
        Get
            If _Vehicle_tires_Manuf Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_tires_Manuf)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_tires_Manuf = Value
        End Set
    End Property

    Dim _Vehicle_tires_No As Object
    Public Property Vehicle_tires_No() As Object Implements IVehicle.Vehicle_tires_No
        Get
            If _Vehicle_tires_No Is Nothing Then Return Nothing

            Try
                ' Unlike Vehicle_SeatNo, the tire count is returned as text with no numeric test.
                ' "4" stays the string "4", and a non-numeric entry comes back unchanged.
                Return CStr(_Vehicle_tires_No)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_tires_No = Value
        End Set
    End Property

    Dim _Vehicle_tires_dimension As Object
    Public Property Vehicle_tires_dimension() As Object Implements IVehicle.Vehicle_tires_dimension
        Get
            If _Vehicle_tires_dimension Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_tires_dimension)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_tires_dimension = Value
        End Set
    End Property

    Dim _Vehicle_TAX_HP As Object
    Public Property Vehicle_TAX_HP() As Object Implements IVehicle.Vehicle_TAX_HP
        Get
            If _Vehicle_TAX_HP Is Nothing Then Return Nothing
            Try

                If IsNumeric(_Vehicle_TAX_HP) Then Return CLng(_Vehicle_TAX_HP) Else Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_TAX_HP = Value
        End Set
    End Property

    Dim _Vehicle_HP As Object
    Public Property Vehicle_HP() As Object Implements IVehicle.Vehicle_HP
        Get
            If _Vehicle_HP Is Nothing Then Return Nothing
            Try

                If IsNumeric(_Vehicle_HP) Then Return CLng(_Vehicle_HP) Else Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_HP = Value
        End Set
    End Property

    Dim _Vehicle_Max_Gaz_Capacity As Object
    Public Property Vehicle_Max_Gaz_Capacity() As Object Implements IVehicle.Vehicle_Max_Gaz_Capacity
        Get
            If _Vehicle_Max_Gaz_Capacity Is Nothing Then Return Nothing
            Try

                ' CLng rounds capacity to a whole number, with halves going to the even neighbor:
                ' a stored 45.5 reads as 46 and 44.5 reads as 44.
                If IsNumeric(_Vehicle_Max_Gaz_Capacity) Then Return CLng(_Vehicle_Max_Gaz_Capacity) Else Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Max_Gaz_Capacity = Value
        End Set
    End Property

    Dim _Vehicle_Mikto As Object
    Public Property Vehicle_Mikto() As Object Implements IVehicle.Vehicle_Mikto
        Get
            If _Vehicle_Mikto Is Nothing OrElse IsDBNull(_Vehicle_Mikto) Then Return Nothing
            ' There is no Try here. A stored DBNull reads as Nothing, but any other value CStr
            ' cannot convert throws InvalidCastException to the caller instead of reading as Nothing.
            ' Vehicle_Ofelimo and Vehicle_Apovaro behave the same way.
            Return CStr(_Vehicle_Mikto)
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Mikto = Value
        End Set
    End Property

    Dim _Vehicle_Ofelimo As Object
    Public Property Vehicle_Ofelimo() As Object Implements IVehicle.Vehicle_Ofelimo
        Get
            If _Vehicle_Ofelimo Is Nothing OrElse IsDBNull(_Vehicle_Ofelimo) Then Return Nothing
            Return CStr(_Vehicle_Ofelimo)
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Ofelimo = Value
        End Set
    End Property

    Dim _Vehicle_Apovaro As Object
    Public Property Vehicle_Apovaro() As Object Implements IVehicle.Vehicle_Apovaro
        Get
            If _Vehicle_Apovaro Is Nothing OrElse IsDBNull(_Vehicle_Apovaro) Then Return Nothing
            Return CStr(_Vehicle_Apovaro)
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Apovaro = Value
        End Set
    End Property

    Dim _Vehicle_Aq_Date As Object
    Public Property Vehicle_Aq_Date() As Object Implements IVehicle.Vehicle_Aq_Date
        Get
            If _Vehicle_Aq_Date Is Nothing Then Return Nothing
            Try
                ' Date text is parsed under the current culture, so the same string can read as a
                ' different day on machines with different regional settings. Text that does not
                ' parse, or a DBNull, reads as Nothing.
                Return CDate(_Vehicle_Aq_Date)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Aq_Date = Value
        End Set
    End Property

    Dim _Vehicle_First_Licence As Object
    Public Property Vehicle_First_Licence() As Object Implements IVehicle.Vehicle_First_Licence
        Get
            If _Vehicle_First_Licence Is Nothing Then Return Nothing
            Try
                Return CDate(_Vehicle_First_Licence)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_First_Licence = Value
        End Set
    End Property

    Dim _Vehicle_Taxinomisi As Object
    Public Property Vehicle_Taxinomisi() As Object Implements IVehicle.Vehicle_Taxinomisi
        Get
            If _Vehicle_Taxinomisi Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Taxinomisi)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Taxinomisi = Value
        End Set
    End Property

    Dim _Vehicle_First_Apofasi As Object
    Public Property Vehicle_First_Apofasi() As Object Implements IVehicle.Vehicle_First_Apofasi
        Get
            If _Vehicle_First_Apofasi Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_First_Apofasi)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_First_Apofasi = Value
        End Set
    End Property

    Dim _Vehicle_Comment As Object
    Public Property Vehicle_Comment() As Object Implements IVehicle.Vehicle_Comment
        Get
            If _Vehicle_Comment Is Nothing Then Return Nothing
            Try
                Return CStr(_Vehicle_Comment)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Comment = Value
        End Set
    End Property

    Dim _Driver_ID As Object
    Public Property Driver_ID() As Object Implements IVehicle.Driver_ID
        Get
            If _Driver_ID Is Nothing Then Return Nothing
            Try

                ' Driver_ID is the key SQL_Script joins to Driver for the three driver name
                ' properties. The getter returns a Long or Nothing, never the raw stored text.
                If IsNumeric(_Driver_ID) Then Return CLng(_Driver_ID) Else Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Driver_ID = Value
        End Set
    End Property

    Dim _Dep_ID As Object
    Public Property Dep_ID() As Object Implements IVehicle.Dep_ID
        Get
            If _Dep_ID Is Nothing Then Return Nothing
            Try

                If IsNumeric(_Dep_ID) Then Return CLng(_Dep_ID) Else Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dep_ID = Value
        End Set
    End Property

    Dim _Max_Fuel As Object
    ''' <summary>
    ''' Sits at index 32 in Item and Value, after Change_Oils at 31. Declaration order in the class
    ''' does not affect those positions.
    ''' </summary>
    Public Property Max_Fuel() As Object Implements IVehicle.Max_Fuel
        Get
            If _Max_Fuel Is Nothing Then Return Nothing

            Try
                ' Returned as text with no numeric test, even though the value is a quantity, so
                ' any arithmetic on it needs a conversion first. Change_Oils below behaves the
                ' same way.
                Return CStr(_Max_Fuel)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Max_Fuel = Value
        End Set
    End Property

    Dim _Change_Oils As Object
    Public Property Change_Oils() As Object Implements IVehicle.Change_Oils
        Get
            If _Change_Oils Is Nothing Then Return Nothing

            Try
                Return CStr(_Change_Oils)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Change_Oils = Value
        End Set
    End Property

    Dim _Vehicle_Categ_Code As Object
    ''' <summary>
    ''' This and the following description properties hold columns from the lookup tables joined in
    ''' SQL_Script. None of them has an index in Item or Value, so they are reachable only by name.
    ''' When a left join finds no lookup row the column is a DBNull, and the Catch makes the
    ''' property read as Nothing.
    ''' </summary>
    Public Property Vehicle_Categ_Code() As Object Implements IVehicle.Vehicle_Categ_Code
        Get
            If _Vehicle_Categ_Code Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Categ_Code)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Categ_Code = Value
        End Set
    End Property

    Dim _Vehicle_Categ_Descr As Object
    Public Property Vehicle_Categ_Descr() As Object Implements IVehicle.Vehicle_Categ_Descr
        Get
            If _Vehicle_Categ_Descr Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Categ_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Categ_Descr = Value
        End Set
    End Property

    Dim _Vehicle_Manuf_Co_Descr As Object
    ''' <summary>
    ''' Holds the description selected as mc.Manuf_Co_Descr; the property name carries a Vehicle_
    ''' prefix that the column lacks.
    ''' </summary>
    Public Property Vehicle_Manuf_Co_Descr() As Object Implements IVehicle.Vehicle_Manuf_Co_Descr
        Get
            If _Vehicle_Manuf_Co_Descr Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Manuf_Co_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Manuf_Co_Descr = Value
        End Set
    End Property

    Dim _Vehicle_Type_Descr As Object
    Public Property Vehicle_Type_Descr() As Object Implements IVehicle.Vehicle_Type_Descr
        Get
            If _Vehicle_Type_Descr Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Type_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Type_Descr = Value
        End Set
    End Property

    Dim _Vehicle_Fuel_Descr As Object
    ''' <summary>
    ''' Holds the description selected as ft.Fuel_Type_Descr, under a different name from that
    ''' column.
    ''' </summary>
    Public Property Vehicle_Fuel_Descr() As Object Implements IVehicle.Vehicle_Fuel_Descr
        Get
            If _Vehicle_Fuel_Descr Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Fuel_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Fuel_Descr = Value
        End Set
    End Property

    Dim _Vehicle_Dr_FName As Object
    ''' <summary>
    ''' This and the next two properties hold d.Dr_FName, d.Dr_LName and d.Dr_FatherName from the
    ''' Driver join, each under a Vehicle_ prefixed name.
    ''' </summary>
    Public Property Vehicle_Dr_FName() As Object Implements IVehicle.Vehicle_Dr_FName
        Get
            If _Vehicle_Dr_FName Is Nothing Then Return Nothing

            Try
                Return CStr(_Vehicle_Dr_FName)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Dr_FName = Value
        End Set
    End Property

    Dim _Vehicle_Dr_LName As Object
    Public Property Vehicle_Dr_LName() As Object Implements IVehicle.Vehicle_Dr_LName
        Get
            If _Vehicle_Dr_LName Is Nothing Then Return Nothing
            Try
                Return CStr(_Vehicle_Dr_LName)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Dr_LName = Value
        End Set
    End Property

    Dim _Vehicle_Dr_FatherName As Object
    Public Property Vehicle_Dr_FatherName() As Object Implements IVehicle.Vehicle_Dr_FatherName
        Get
            If _Vehicle_Dr_FatherName Is Nothing Then Return Nothing
            Try
                Return CStr(_Vehicle_Dr_FatherName)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Dr_FatherName = Value
        End Set
    End Property

    Dim _Dep_Descr As Object
    ''' <summary>
    ''' Unlike the other joined properties, this name matches its selected column, dep.Dep_Descr,
    ''' exactly.
    ''' </summary>
    Public Property Dep_Descr() As Object Implements IVehicle.Dep_Descr
        Get
            If _Dep_Descr Is Nothing Then Return Nothing
            Try
                Return CStr(_Dep_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dep_Descr = Value
        End Set
    End Property

    Dim f_Change_Oils_Sec As Object
    Public Property Change_Oils_Sec() As Object Implements IVehicle.Change_Oils_Sec
        Get
            If f_Change_Oils_Sec Is Nothing OrElse IsDBNull(f_Change_Oils_Sec) Then Return Nothing
            ' There is no Try here. A stored DBNull reads as Nothing, but another value CStr
            ' cannot convert throws InvalidCastException to the caller, and through Value it
            ' does so for every index. Service_Master and Service_Sec behave the same way, and
            ' Vehicle_End_Km also throws on a stored DBNull.
            Return CStr(f_Change_Oils_Sec)
        End Get
        Set(ByVal Value As Object)
            f_Change_Oils_Sec = Value
        End Set
    End Property

    Dim f_Service_Master As Object
    Public Property Service_Master() As Object Implements IVehicle.Service_Master
        Get
            If f_Service_Master Is Nothing OrElse IsDBNull(f_Service_Master) Then Return Nothing
            Return CStr(f_Service_Master)
        End Get
        Set(ByVal Value As Object)
            f_Service_Master = Value
        End Set
    End Property

    Dim f_Service_Sec As Object
    Public Property Service_Sec() As Object Implements IVehicle.Service_Sec
        Get
            If f_Service_Sec Is Nothing OrElse IsDBNull(f_Service_Sec) Then Return Nothing
            Return CStr(f_Service_Sec)
        End Get
        Set(ByVal Value As Object)
            f_Service_Sec = Value
        End Set
    End Property

    Dim f_Vehicle_End_Km As Object
    ''' <summary>
    ''' Selected by SQL_Script but absent from Item and Value, so it can be read only by name. It
    ''' converts to text on read, so a stored 120500 reads as "120500".
    ''' </summary>
    Public Property Vehicle_End_Km() As Object Implements IVehicle.Vehicle_End_Km
        Get
            If f_Vehicle_End_Km Is Nothing Then Return Nothing
            Return CStr(f_Vehicle_End_Km)
        End Get
        Set(ByVal Value As Object)
            f_Vehicle_End_Km = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets every property to Nothing through its setter, and the Object fields already start as
    ''' Nothing. A new instance therefore reads as Nothing everywhere, and Value returns Nothing for
    ''' every index from 0 to 35.
    ''' </summary>
    Public Sub New()

        Vehicle_ID = Nothing
        Vehicle_Descr = Nothing
        Vehicle_Categ_ID = Nothing
        Manuf_Co_ID = Nothing
        Vehicle_Model = Nothing
        Vehicle_Color = Nothing
        Vehicle_PlateNo = Nothing
        Vehicle_IsActive = Nothing
        Vehicle_Type_ID = Nothing
        Fuel_Type_ID = Nothing
        Vehicle_Engine_Manuf = Nothing
        Vehicle_Engine_Serial = Nothing
        Vehicle_Plaisio_Manuf = Nothing
        Vehicle_Plaisio_Serial = Nothing
        Vehicle_SeatNo = Nothing
        Vehicle_tires_Manuf = Nothing
        Vehicle_tires_No = Nothing
        Vehicle_tires_dimension = Nothing
        Vehicle_TAX_HP = Nothing
        Vehicle_HP = Nothing
        Vehicle_Max_Gaz_Capacity = Nothing
        Vehicle_Mikto = Nothing
        Vehicle_Ofelimo = Nothing
        Vehicle_Apovaro = Nothing
        Vehicle_Aq_Date = Nothing
        Vehicle_First_Licence = Nothing
        Vehicle_Taxinomisi = Nothing
        Vehicle_First_Apofasi = Nothing
        Vehicle_Comment = Nothing
        Driver_ID = Nothing
        Dep_ID = Nothing
        ' The joined description properties are cleared here as well, although Item and Value
        ' never read them.
        Vehicle_Categ_Code = Nothing
        Vehicle_Categ_Descr = Nothing
        Vehicle_Fuel_Descr = Nothing
        Vehicle_Type_Descr = Nothing
        Vehicle_Manuf_Co_Descr = Nothing
        Vehicle_Dr_FatherName = Nothing
        Vehicle_Dr_FName = Nothing
        Vehicle_Dr_LName = Nothing
        Dep_ID = Nothing
        Dep_Descr = Nothing
        Change_Oils = Nothing
        Max_Fuel = Nothing
        Change_Oils_Sec = Nothing
        Service_Master = Nothing
        Service_Sec = Nothing
        Vehicle_End_Km = Nothing
    End Sub
End Class
