' Declares a four-field record of S_ID, S_Title, S_Text and S_Def, all typed Object.
Imports System
Public Interface ITorlafen_Signatures

    Property S_ID As Object
    Property S_Title As Object
    Property S_Text As Object
    Property S_Def As Object

End Interface
