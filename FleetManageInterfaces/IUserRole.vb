' Declares a UserID-to-RoleID link carrying the role description, the application and
' UserFullName, with each Object value paired with a read-only _IsNull flag.
Imports System
Public Interface IUserRole

        Property UserID As Object 
        ReadOnly Property UserID_IsNull As Boolean 

        Property RoleID As Object 
        ReadOnly Property RoleID_IsNull As Boolean 

        Property RoleDescr As Object 
        ReadOnly Property RoleDescr_IsNull As Boolean 

        Property AppName As Object 
        ReadOnly Property AppName_IsNull As Boolean 

        Property AppID As Object 
        ReadOnly Property AppID_IsNull As Boolean 

        Property UserFullName As Object 
        ReadOnly Property UserFullName_IsNull As Boolean 
End Interface
