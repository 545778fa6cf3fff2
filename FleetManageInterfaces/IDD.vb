' Declares a record keyed by DDID that also carries an OtaID and OtaDescr, with every value typed
' Object and preceded by its read-only _IsNull flag.
Imports System
Public Interface IDD
        ReadOnly Property DDID_IsNull As Boolean
        Property DDID As Object
        ReadOnly Property OtaID_IsNull As Boolean
        Property OtaID As Object
        ReadOnly Property DDDescr_IsNull As Boolean
        Property DDDescr As Object
        ReadOnly Property DDXaraktir_IsNull As Boolean
        Property DDXaraktir As Object
        ReadOnly Property DDPopul_IsNull As Boolean
        Property DDPopul As Object

        ReadOnly Property DDIsEdra_IsNull As Boolean
        Property DDIsEdra As Object

        ReadOnly Property DDIsDimos_IsNull As Boolean
        Property DDIsDimos As Object
        
        ''' <summary>
        ''' OtaDescr sits beside OtaID, and nothing in the interface keeps the two consistent when
        ''' one is set.
        ''' </summary>
        ReadOnly Property OtaDescr_IsNull As Boolean
        Property OtaDescr As Object
    End Interface
