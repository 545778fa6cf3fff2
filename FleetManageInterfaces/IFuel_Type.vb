' Declares an ID-and-description record for fuel types, extending IObject.
Imports System
Public Interface IFuel_Type
    Inherits IObject
        Property Fuel_Type_ID As Object
        Property Fuel_Type_Descr As Object
       
    End Interface
