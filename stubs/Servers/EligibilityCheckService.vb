' Stands in for the TALMEBEX eligibility check server; it computes its answers from the data file (IncomeGuidelines section).
Imports TALMEBEX.EligibilityCheckController.Interface.Services

''' <summary>
''' Income guideline amounts by effective date, household size and income period.
''' </summary>
Public Class EligibilityCheckService
    Inherits ClinicDataServer
    Implements IEligibilityCheckService

    Public Sub New(ByVal dataPath As String)
        MyBase.New(dataPath)
    End Sub

    ''' <summary>
    ''' The yearly limit of the latest guideline effective on or before effectiveDt for the household size (past the
    ''' listed sizes, AdditionalMemberAmt per extra member), converted to the period (A, M, S, B or W, trimmed, any case)
    ''' and rounded up to the whole dollar. Nothing without a size of at least 1, a known period and a guideline in effect.
    ''' </summary>
    Public Function GetEligibilityIncomeGuidelineAmount(ByVal effectiveDt As Date, ByVal householdSize As Short?, ByVal determPeriodCd As String) As Decimal? Implements IEligibilityCheckService.GetEligibilityIncomeGuidelineAmount
        Dim periodsPerYear As Integer
        Select Case If(determPeriodCd, String.Empty).Trim().ToUpperInvariant()
            Case "A" : periodsPerYear = 1
            Case "M" : periodsPerYear = 12
            Case "S" : periodsPerYear = 24
            Case "B" : periodsPerYear = 26
            Case "W" : periodsPerYear = 52
            Case Else : Return Nothing
        End Select
        Dim guideline As XElement = Section("IncomeGuidelines", "IncomeGuideline").Where(Function(item) CType(item.Attribute("EffectiveDt"), Date) <= effectiveDt).OrderByDescending(Function(item) CType(item.Attribute("EffectiveDt"), Date)).FirstOrDefault()
        If Not householdSize.HasValue OrElse householdSize.Value < 1 OrElse guideline Is Nothing Then
            Return Nothing
        End If
        Dim largest As XElement = guideline.Elements("Household").Last()
        Dim size As XElement = guideline.Elements("Household").FirstOrDefault(Function(item) CInt(item.@Size) = householdSize.Value)
        Dim yearly As Decimal
        If size Is Nothing Then
            yearly = CType(largest.Attribute("YearlyAmt"), Decimal) + (householdSize.Value - CInt(largest.@Size)) * CType(guideline.Attribute("AdditionalMemberAmt"), Decimal)
        Else
            yearly = CType(size.Attribute("YearlyAmt"), Decimal)
        End If
        Return Math.Ceiling(yearly / periodsPerYear)
    End Function

End Class
