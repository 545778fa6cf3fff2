' Declares an ID-and-description record for routes on top of IObject.
Imports System
Public Interface IRoute
    Inherits IObject

    Property Route_ID As Object
    Property Route_Descr As Object

End Interface
