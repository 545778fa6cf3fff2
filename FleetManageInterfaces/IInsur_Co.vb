' Declares an ID-and-description record on top of IObject, with both values typed Object.
Imports System
Public Interface IInsur_Co
    Inherits IObject

    Property Insur_Co_ID As Object
    Property Insur_Co_Descr As Object
   
End Interface
