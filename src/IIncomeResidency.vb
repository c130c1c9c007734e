' Declares what a view must offer to show and edit an income family and its income determination,
' including binding, validation, save and close preparation, read-only mode and affidavit reason
' choices.
Imports TALMEBEX.ClinicServicesDataModule.Interface

Public Interface IIncomeResidency
    Sub BindData()
    ''' <summary>
    ''' The first id may be Nothing, while the income family id must always be supplied.
    ''' </summary>
    Sub BindData(ByVal newid As Guid?, ByVal incomefamilyid As Guid)
    Sub SetFocus()
    Sub FormValidate()
    Sub Preparetosave()
    Sub ResumeEditing()
    Sub PrepareToClose()
    Sub MakeReadOnly(ByVal value As Boolean)
    ReadOnly Property CurrentIncomeFamily As BusinessEntities.cIncomeFamily
    ReadOnly Property CurrentIncomeDeterm As BusinessEntities.cIncomeDeterm
    Sub LoadAffidavitReasonComboBox(ByVal list As Infrastructure.Interface.BusinessEntities.ClientList(Of CodeController.Interface.BusinessEntities.cCode), ByVal activeList As Infrastructure.Interface.BusinessEntities.ClientList(Of CodeController.Interface.BusinessEntities.cCode))
    Sub UpdateIncome(ByVal amount As CalculatedIncome)
    Sub AdjunctEligibleCheck()
End Interface
