''' <summary>
''' Work_ID and Work_Descr have no As clause, so both are Object. An implementation must provide
''' Get and Set for each, and the compiler checks neither value's type.
''' </summary>
Public Interface IWorks
    Inherits IObject

    '***************************************************************
    ' Αρχή TABLE Works
    '***************************************************************

    '0
    '////////////////////////////////////////////// Works's Fields
    Property Work_ID()  'ID_ΕΡΓΑΣΙΑΣ,ID ΓΙΑ ΣΤΟΙΧΕΙΑ ΠΙΝΑΚΑ ΕΡΓΑΣΙΕΣ
    Property Work_Descr() 'ΠΕΡΙΓΡΑΦΗ

    '1
    '////////////////////////////////////////////// Works's Business Properties


    '2
    '////////////////////////////////////////////// Works's Business Relationships

    '3
    '////////////////////////////////////////////// Works's Business Functions


    '***************************************************************
    ' Τέλος TABLE Works
    '***************************************************************
End Interface
