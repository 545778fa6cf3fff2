' Declares a role on top of IObject, tied to an application by AppID, with each Object value
' paired with a read-only _IsNull flag.
Imports System
Public Interface IRole
    Inherits IObject

        Property RoleID As Object 
        ReadOnly Property RoleID_IsNull As Boolean 

        Property RoleDescr As Object 
        ReadOnly Property RoleDescr_IsNull As Boolean 

        Property AppID As Object 
        ReadOnly Property AppID_IsNull As Boolean 

        Property AppName As Object 
        ReadOnly Property AppName_IsNull As Boolean 
End Interface
