' Declares a RoleID-to-ActionID link on top of IObject, with each Object value paired with a
' read-only _IsNull flag.
Imports System
Public Interface IUserRight
    Inherits IObject

        Property RoleID As Object 
        ReadOnly Property RoleID_IsNull As Boolean 

        Property ActionID As Object 
        ReadOnly Property ActionID_IsNull As Boolean 

        Property ActionDescr As Object 
        ReadOnly Property ActionDescr_IsNull As Boolean 

        Property RoleDescr As Object 
        ReadOnly Property RoleDescr_IsNull As Boolean 

        ''' <summary>
        ''' ActionAppID and RoleAppID are separate properties, so a role and an action can carry
        ''' different application IDs, and nothing here requires them to match.
        ''' </summary>
        Property ActionAppID As Object 
        ReadOnly Property ActionAppID_IsNull As Boolean 

        Property RoleAppID As Object 
        ReadOnly Property RoleAppID_IsNull As Boolean 
End Interface
