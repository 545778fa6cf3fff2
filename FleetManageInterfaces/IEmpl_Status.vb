' Declares a two-field status record with an Object-typed ID and description and no null flags.
Imports System
Public Interface IEmpl_Status

    Property Empl_Status_ID As Object
    Property Empl_Status_Descr As Object

End Interface
