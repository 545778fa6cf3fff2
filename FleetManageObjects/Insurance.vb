''' <summary>
''' Holds one row of the Insurance table, plus the insurance company description and the vehicle
''' plate and description that SQL_Script pulls in through left joins. The setters store every value
''' as an untyped Object, and only the getters convert it to Long, Date, String or Decimal,
''' returning Nothing for a missing or unconvertible value. Item and Value cover only the nine
''' Insurance columns, at matching positions 0 to 8, and Length is 9 to match, so the three joined
''' values are reachable only through their own properties.
''' </summary>
<Serializable()>
Public Class Insurance
  Implements Fleet_Manage.Interfaces.IInsurance
  ' Private fields of the class

#Region " Fields "
  Private _Insurance_ID As Object
  Private _Insur_Co_ID As Object
  Private _Vehicle_ID As Object
  Private _Ins_ContractNo As Object
  Private _Ins_FromDate As Object
  Private _Ins_ToDate As Object
  Private _Ins_Type As Object
  Private _Ins_Price As Object
  Private _Ins_BonusMalus As Object
#End Region

  ' Public fields of the class
  Public Length As Integer
  Public Table_Name As String

#Region " strings "
  ''' <summary>
  ''' Starts with a column list and no SELECT keyword, so the caller supplies the start of the
  ''' statement. The left joins keep an insurance row whose company or vehicle has no match, and
  ''' Insur_Co_Descr, Vehicle_PlateNo and Vehicle_Descr are then null for that row.
  ''' </summary>
  Public Shared SQL_Script As String = " i.Insurance_ID, i.Insur_Co_ID, i.Vehicle_ID, i.Ins_ContractNo, i.Ins_FromDate, i.Ins_ToDate, i.Ins_Type, i.Ins_Price, i.Ins_BonusMalus, ic.Insur_Co_Descr, v.Vehicle_PlateNo, v.Vehicle_Descr from Insurance as i left join Insur_Co as ic on i.Insur_Co_ID=ic.Insur_Co_ID left join Vehicle as v on i.Vehicle_ID=v.Vehicle_ID"
#End Region

  ''' <summary>
  ''' Maps a position to its column name, filling only slot 1 of the array's second dimension; an
  ''' index outside 0 to 8 throws IndexOutOfRangeException. The positions match Value and the first
  ''' nine columns of SQL_Script.
  ''' </summary>
  Public Function Item(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IInsurance.Item
     Dim c(8, 1) As String
     c(0, 1) = "Insurance_ID"
     c(1, 1) = "Insur_Co_ID"
     c(2, 1) = "Vehicle_ID"
     c(3, 1) = "Ins_ContractNo"
     c(4, 1) = "Ins_FromDate"
     c(5, 1) = "Ins_ToDate"
     c(6, 1) = "Ins_Type"
     c(7, 1) = "Ins_Price"
     c(8, 1) = "Ins_BonusMalus"
     Return c(i, 1)
  End Function

  ''' <summary>
  ''' Returns the getter result at the same position as Item, converted to String by VB's implicit
  ''' conversion; a property that reads as Nothing yields Nothing here.
  ''' </summary>
  Public Function Value(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IInsurance.Value
     Dim c(8, 1) As String
     c(0, 1) = Insurance_ID
     c(1, 1) = Insur_Co_ID
     c(2, 1) = Vehicle_ID
     c(3, 1) = Ins_ContractNo
     c(4, 1) = Ins_FromDate
     c(5, 1) = Ins_ToDate
     c(6, 1) = Ins_Type
     c(7, 1) = Ins_Price
     c(8, 1) = Ins_BonusMalus
     Return c(i, 1)
  End Function


#Region "Properties"

  Public Property Insurance_ID() As Object Implements Fleet_Manage.Interfaces.IInsurance.Insurance_ID
     Get
        If _Insurance_ID Is Nothing Then
           Return Nothing
        Else
           Try
              ' Every property follows this getter pattern: a stored Nothing returns Nothing;
              ' otherwise the raw value is cast, and a failed cast, such as on DBNull or on text,
              ' returns Nothing instead of throwing.
              Return CType(_Insurance_ID, Long)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Insurance_ID = Value
     End Set
  End Property

  Public Property Insur_Co_ID() As Object Implements Fleet_Manage.Interfaces.IInsurance.Insur_Co_ID
     Get
        If _Insur_Co_ID Is Nothing Then
           Return Nothing
        Else
           Try
              ' IsNumeric screens out text and DBNull before the cast, so those values return
              ' Nothing without an exception. A numeric string with a fraction is rounded to even,
              ' so 2.5 reads as 2 and 3.5 reads as 4.
              If IsNumeric(_Insur_Co_ID) Then
                 Return CType(_Insur_Co_ID, Long)
              Else
                 Return Nothing
              End If
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Insur_Co_ID = Value
     End Set
  End Property

  Public Property Vehicle_ID() As Object Implements Fleet_Manage.Interfaces.IInsurance.Vehicle_ID
     Get
        If _Vehicle_ID Is Nothing Then
           Return Nothing
        Else
           Try
              If IsNumeric(_Vehicle_ID) Then
                 Return CType(_Vehicle_ID, Long)
              Else
                 Return Nothing
              End If
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Vehicle_ID = Value
     End Set
  End Property

  Public Property Ins_ContractNo() As Object Implements Fleet_Manage.Interfaces.IInsurance.Ins_ContractNo
     Get
        If _Ins_ContractNo Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Ins_ContractNo, String)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Ins_ContractNo = Value
     End Set
  End Property

  Public Property Ins_FromDate() As Object Implements Fleet_Manage.Interfaces.IInsurance.Ins_FromDate
     Get
        If _Ins_FromDate Is Nothing Then
           Return Nothing
        Else
           Try
              ' A Date value is returned as it is. A string is parsed by VB's date conversion, and
              ' one that is not a date throws and reads as Nothing.
              Return CType(_Ins_FromDate, Date)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Ins_FromDate = Value
     End Set
  End Property

  Public Property Ins_ToDate() As Object Implements Fleet_Manage.Interfaces.IInsurance.Ins_ToDate
     Get
        If _Ins_ToDate Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Ins_ToDate, Date)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Ins_ToDate = Value
     End Set
  End Property

  Public Property Ins_Type() As Object Implements Fleet_Manage.Interfaces.IInsurance.Ins_Type
     Get
        If _Ins_Type Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Ins_Type, String)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Ins_Type = Value
     End Set
  End Property

  Public Property Ins_Price() As Object Implements Fleet_Manage.Interfaces.IInsurance.Ins_Price
     Get
        If _Ins_Price Is Nothing Then
           Return Nothing
        Else
           Try
              ' Read as Decimal so the price keeps its fractional digits; for example, 12.35 stays
              ' 12.35 instead of being rounded the way the Long properties are.
              If IsNumeric(_Ins_Price) Then
                 Return CType(_Ins_Price, Decimal)
              Else
                 Return Nothing
              End If
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Ins_Price = Value
     End Set
  End Property

  Public Property Ins_BonusMalus() As Object Implements Fleet_Manage.Interfaces.IInsurance.Ins_BonusMalus
     Get
        If _Ins_BonusMalus Is Nothing Then
           Return Nothing
        Else
           Try
              ' Converted to Long like the IDs, so a fractional value loses its fraction through
              ' round-to-even.
              If IsNumeric(_Ins_BonusMalus) Then
                 Return CType(_Ins_BonusMalus, Long)
              Else
                 Return Nothing
              End If
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Ins_BonusMalus = Value
     End Set
  End Property

  ''' <summary>
  ''' Not part of the Insurance table: it is filled from the joined Insur_Co column and left out of
  ''' Item, Value and Length.
  ''' </summary>
  Private _Insur_Co_Descr As Object
  Public Property Insur_Co_Descr() As Object Implements Fleet_Manage.Interfaces.IInsurance.Insur_Co_Descr
     Get
        If _Insur_Co_Descr Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Insur_Co_Descr, String)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Insur_Co_Descr = Value
     End Set
  End Property

  Private _Vehicle_Descr As Object
  Public Property Vehicle_Descr() As Object Implements Fleet_Manage.Interfaces.IInsurance.Vehicle_Descr
     Get
        If _Vehicle_Descr Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Vehicle_Descr, String)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Vehicle_Descr = Value
     End Set
  End Property

  Private _Vehicle_PlateNo As Object
  Public Property Vehicle_PlateNo() As Object Implements Fleet_Manage.Interfaces.IInsurance.Vehicle_PlateNo
     Get
        If _Vehicle_PlateNo Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Vehicle_PlateNo, String)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Vehicle_PlateNo = Value
     End Set
  End Property

#End Region

  Public Sub New()

     Length = 9
     Table_Name = "Insurance"

     ' assign null to system variables
     Ins_BonusMalus = Nothing
     ' Each setter stores Nothing, so every getter returns Nothing until a value is assigned.
     Ins_ContractNo = Nothing
     Ins_FromDate = Nothing
	Ins_Price = Nothing
	Ins_ToDate = Nothing
	Ins_Type = Nothing
     Insur_Co_ID = Nothing
     Insurance_ID = Nothing
     Vehicle_ID = Nothing

     Insur_Co_Descr = Nothing
     Vehicle_PlateNo = Nothing
     Vehicle_Descr = Nothing

  End Sub

End Class
