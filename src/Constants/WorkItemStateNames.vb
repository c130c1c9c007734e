' Groups string name constants and one decimal constant; unlike its sibling constant classes, this
' one inherits nothing.
Namespace Constants

Public Class WorkItemStateNames
    Public Const IncomeDeterminationGuid As String = "IncomeDetermID"
    Public Const IncomeFamilyGuid As String = "IncomeFamilyID"
    Public Const BenefitFamilyGuid As String = "BenefitFamilyID"
    Public Const ViewLevel As String = "ViewLevel"
    Public Const LatestIncomeDetermId As String = "LatestIncomeDetermId"
    ''' <summary>
    ''' As a Const, this stays zero and cannot change at runtime.
    ''' </summary>
    Public Const income As Decimal = 0.0

End Class
End Namespace
