' Declares an application record of six Object-typed values, each paired with a read-only Boolean
' _IsNull flag that callers can test before converting the value.
Imports System
Public Interface IApplication

        Property AppID As Object 
        ReadOnly Property AppID_IsNull As Boolean 

        Property AppName As Object 
        ReadOnly Property AppName_IsNull As Boolean 

        Property AppText As Object 
        ReadOnly Property AppText_IsNull As Boolean 

        Property AppVer As Object 
        ReadOnly Property AppVer_IsNull As Boolean 

        Property AppDate As Object 
        ReadOnly Property AppDate_IsNull As Boolean 

        Property IsActive As Object 
        ReadOnly Property IsActive_IsNull As Boolean 
End Interface
