' Declares a garage record of Object-typed fields, with no null flags and no IObject base.
Imports System
Public Interface IGarage
    Property Gar_ID As Object
    Property Gar_Descr As Object
    Property Gar_Addr_Road As Object
    Property Gar_Addr_No As Object
    Property Gar_Addr_City As Object
    Property Gar_Addr_TK As Object
    Property Gar_Addr_Nomos As Object
    Property Gar_Tel As Object
    Property Gar_DOY_ID As Object
    Property Gar_AFM As Object
    Property Gar_ContactName As Object

    ''' <summary>
    ''' Gar_DOY_Descr accompanies Gar_DOY_ID, and the interface does not tie the two together.
    ''' </summary>
    Property Gar_DOY_Descr As Object

End Interface
