' Declares the same field layout as IGarage under a GazSt_ prefix, all typed Object, with no null
' flags and no IObject base.
Imports System
Public Interface IGaz_Station
    Property GazSt_ID As Object
    Property GazSt_Descr As Object
    Property GazSt_Addr_Road As Object
    Property GazSt_Addr_No As Object
    Property GazSt_Addr_City As Object
    Property GazSt_Addr_TK As Object
    Property GazSt_Addr_Nomos As Object
    Property GazSt_Tel As Object
    Property GazSt_DOY_ID As Object
    Property GazSt_AFM As Object
    Property GazSt_ContactName As Object

    ''' <summary>
    ''' GazSt_DOY_Descr accompanies GazSt_DOY_ID, and nothing here keeps them consistent.
    ''' </summary>
    Property GazSt_DOY_Descr As Object

End Interface
