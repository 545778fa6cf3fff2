' Declares an action record on top of IObject, with each Object-typed value paired with a
' read-only Boolean null flag.
Imports System
Public Interface IAction
    Inherits IObject

        Property ActionID As Object 
        ReadOnly Property ActionID_IsNull As Boolean 

        Property ActionDescr As Object 
        ReadOnly Property ActionDescr_IsNull As Boolean 

        Property AppID As Object 
        ReadOnly Property AppID_IsNull As Boolean 

        Property ActionDateIn As Object 
        ReadOnly Property ActionDateIn_IsNull As Boolean 

        Property AppName As Object 
        ''' <summary>
        ''' VB names ignore case, so AppNAme_IsNull can be referenced as AppName_IsNull.
        ''' </summary>
        ReadOnly Property AppNAme_IsNull As Boolean 
End Interface
