' Declares a record of OikProm fields plus OikPoliDescr and OikDoyDescr, all typed Object, with no
' null flags and no IObject base.
Imports System
Public Interface IOikProm

      
        Property OikPromID As Object
      
        Property OikPromEponymia As Object
 
        Property OikPromAddress As Object

        Property OikPromZip As Object

        Property OikPromTel As Object

        Property OikPromAFM As Object

        Property OikPromEponymo As Object

        Property OikPromOnoma As Object

        Property OikPoliDescr As Object

        Property OikDoyDescr As Object

    End Interface
