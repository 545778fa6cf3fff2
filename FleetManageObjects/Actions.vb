''' <summary>
''' Action ids (Torlafen_Action.ActionID) of this application that the forms check with API.HasAction.
''' </summary>
Public Enum Actions
    Delete = 0
    Delete_Employee = 0
    Delete_Gen = 0
    Insur_Del = 0
    Add = 5
    Add_Employee = 5
    Insert_ExhaustGas_Card = 5
    Insur_New = 5
    RepairAdd = 5
    Edit = 6
    Edit_Employee = 6
    Update_ExhaustGas_Card = 6
    Insur_Edit = 6
    RepairEdit = 6
    Manage_Application_Lists = 7
End Enum
