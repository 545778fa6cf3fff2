' Declares a record of Ota_ fields, TorlafenKeys and a few extra values, all typed Object, with
' most of them preceded by a read-only _IsNull flag.
Imports System
Public Interface IOTA_Params

        ''' <summary>
        ''' VB ignores case, so this flag can also be written Ota_IsDimos_IsNull at call sites.
        ''' </summary>
        ReadOnly Property Ota_IsDImos_IsNull As Boolean
        Property Ota_IsDimos As Object
        ReadOnly Property Ota_Text_IsNull As Boolean
        Property Ota_Text As Object
        ReadOnly Property Ota_Name_IsNull As Boolean
        Property Ota_Name As Object
        ReadOnly Property Ota_Name_Gen_IsNull As Boolean
        Property Ota_Name_Gen As Object
        ReadOnly Property Ota_Nomarxia_IsNull As Boolean
        Property Ota_Nomarxia As Object
        ReadOnly Property Ota_Perifereia_IsNull As Boolean
        Property Ota_Perifereia As Object
        ReadOnly Property Ota_DD_ID_IsNull As Boolean
        Property Ota_DD_ID As Object
        ReadOnly Property Ota_ID_IsNull As Boolean
        Property Ota_ID As Object
        ReadOnly Property TorlafenKeys_IsNull As Boolean
        Property TorlafenKeys As Object
        ''' <summary>
        ''' Place, Days_B_Expiration, Def_GazSt_ID and Def_GazSt_Descr have no _IsNull partner, so
        ''' callers must inspect these Object values directly, and Def_GazSt_Descr is not tied to
        ''' Def_GazSt_ID.
        ''' </summary>
        Property Place As Object
        Property Days_B_Expiration As Object
        Property Def_GazSt_ID As Object
        Property Def_GazSt_Descr As Object
        ReadOnly Property OtaDescr_IsNull As Boolean
        Property OtaDescr As Object
        ReadOnly Property OtaDDDescr_IsNull As Boolean
        Property OtaDDDescr As Object
    End Interface
