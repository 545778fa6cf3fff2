' Declares the Empl_ fields on top of IObject's members, all typed Object and without _IsNull
' flags, so callers test the values themselves.
Imports System
Public Interface IEmployee
    Inherits IObject
    Property Empl_ID As Object
    Property Empl_FName As Object
    Property Empl_LName As Object
    Property Empl_FatherName As Object
    Property Empl_Status_ID As Object
    Property Empl_Addr_Road As Object
    Property Empl_Addr_No As Object
    Property Empl_Addr_City As Object
    Property Empl_Addr_TK As Object
    Property Empl_Addr_Nomos As Object
    Property Empl_Tel As Object
    Property Empl_TelMobile As Object
    Property Empl_Expertise As Object
    ''' <summary>
    ''' Empl_Status_Descr accompanies Empl_Status_ID, as in IEmpl_Status, and nothing here keeps
    ''' them in step.
    ''' </summary>
    Property Empl_Status_Descr As Object
End Interface
