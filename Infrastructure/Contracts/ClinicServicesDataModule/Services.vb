' Contract of the ClinicServicesDataModule, written from its callers in src/.
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Enumerations

Namespace ClinicServicesDataModule.Interface.Services

    ''' <summary>
    ''' Holds the benefit family open in the client and stores it.
    ''' </summary>
    Public Interface IClinicServicesDataModuleService
        ReadOnly Property BenefitFamily() As cBenefitFamily
        Property CurrentEligibilityCheckType() As EligibilityCheckType
        Property EligibilityCheckIncomeFamily() As cIncomeFamily
        ''' <summary>
        ''' Stores BenefitFamily; True when it was stored.
        ''' </summary>
        Function SaveBenefitFamily() As Boolean
    End Interface

End Namespace

Namespace ClinicServicesDataModule.Interface.Enumerations

    Public Enum EligibilityCheckType
        Income
    End Enum

End Namespace
