' Declares an Ota record that holds NomosID and NomarxID along with their descriptions, with each
' Object value preceded by a read-only _IsNull flag.
Imports System
Public Interface IOta
        ReadOnly Property OtaID_IsNull As Boolean
        Property OtaID As Object
        ReadOnly Property IsDimos_IsNull As Boolean
        Property IsDimos As Object
        ReadOnly Property OtaDescr_IsNull As Boolean
        Property OtaDescr As Object
        ReadOnly Property NomosID_IsNull As Boolean
        Property NomosID As Object
        ReadOnly Property NomarxID_IsNull As Boolean
        Property NomarxID As Object
        ReadOnly Property OtaPopul_IsNull As Boolean
        Property OtaPopul As Object
        ReadOnly Property IsSpecialLix_IsNull As Boolean
        Property IsSpecialLix As Object
        ReadOnly Property Kod_Eklog_IsNull As Boolean
        Property Kod_Eklog As Object
        ''' <summary>
        ''' NomosDescr and NomarxDescr use the same names as the fields in INomos and INomarxia, and
        ''' values set here are not tied to NomosID or NomarxID.
        ''' </summary>
        ReadOnly Property NomosDescr_IsNull As Boolean
        Property NomosDescr As Object
        ReadOnly Property NomarxDescr_IsNull As Boolean
        Property NomarxDescr As Object
    End Interface
