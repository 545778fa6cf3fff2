' Declares a link pairing an Action_ID with an Empl_ID, on top of IObject.
Imports System
Public Interface IEmployee_Action
    Inherits IObject

    Property Action_ID As Object
    Property Empl_ID As Object


End Interface
