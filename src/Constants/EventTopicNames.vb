' Extends the shared event topic names with income calculator topics.
Namespace Constants
Public Class EventTopicNames
    Inherits TALMEBEX.Infrastructure.Interface.Constants.EventTopicNames
    ''' <summary>
    ''' ModuleController subscribes to this topic to open the calculator dialog.
    ''' </summary>
    Public Const ActivityCalculator As String = "nodeClinicServicesActivityCalculator"
    Public Const IncomeCalculatorResponse As String = "IncomeCalculatorResponse"

End Class
End Namespace
