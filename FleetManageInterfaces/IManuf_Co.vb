' Declares an ID-and-description record on top of IObject, with both values typed Object.
Imports System
Public Interface IManuf_Co
    Inherits IObject
    Property Manuf_Co_ID As Object
    Property Manuf_Co_Descr As Object
   
End Interface
