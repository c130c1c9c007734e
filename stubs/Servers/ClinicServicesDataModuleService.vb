' Stands in for the TALMEBEX clinic services server that loads and stores the benefit family; it computes its answers
' from the data file (BenefitFamily section) and writes the family back into it.
Imports System.Globalization
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Enumerations
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services

''' <summary>
''' The benefit family open in the client: loaded from the data file on first use, saved back whole.
''' </summary>
Public Class ClinicServicesDataModuleService
    Inherits ClinicDataServer
    Implements IClinicServicesDataModuleService

    Private Shared ReadOnly _addressFields As String() = {"StreetAddrLine1", "StreetAddrLine2", "Apartment", "City", "State", "ZipCode", "ZipPlus4"}
    Private Shared ReadOnly _determFields As String() = {"ID", "IncF_ID", "HouseholdSizeNr", "TotalYearlyIncomeAmt", "DetermPeriodAmt", "DetermPeriodCd", "AffidavitReasonCd", "SI_ID", "RecordedDt", "InsertDt", "InsertStfpID", "ModifyDt", "ModifyStfpID", "PhysicalFamilyAddress"}
    Private Shared ReadOnly _detailFields As String() = {"ID", "IncD_ID", "IncomeSourceCd", "DetermMethodCd", "IncomeAmt", "DetermPeriodCd", "Notes", "InsertStfpID", "InsertDt"}
    Private Shared ReadOnly _imageFields As String() = {"ID", "BF_ID", "CaptureDt", "NoSignatureReasonCd", "PersonType", "SPP_ID", "UserText", "InsertStfpId", "CapturedImage"}

    Private _benefitFamily As cBenefitFamily
    Private _currentEligibilityCheckType As EligibilityCheckType
    Private _eligibilityCheckIncomeFamily As cIncomeFamily

    Public Sub New(ByVal dataPath As String)
        MyBase.New(dataPath)
    End Sub

    Public ReadOnly Property BenefitFamily() As cBenefitFamily Implements IClinicServicesDataModuleService.BenefitFamily
        Get
            If _benefitFamily Is Nothing Then
                _benefitFamily = LoadBenefitFamily(Data.Root.Element("BenefitFamily"))
            End If
            Return _benefitFamily
        End Get
    End Property

    Public Property CurrentEligibilityCheckType() As EligibilityCheckType Implements IClinicServicesDataModuleService.CurrentEligibilityCheckType
        Get
            Return _currentEligibilityCheckType
        End Get
        Set(ByVal value As EligibilityCheckType)
            _currentEligibilityCheckType = value
        End Set
    End Property

    Public Property EligibilityCheckIncomeFamily() As cIncomeFamily Implements IClinicServicesDataModuleService.EligibilityCheckIncomeFamily
        Get
            Return _eligibilityCheckIncomeFamily
        End Get
        Set(ByVal value As cIncomeFamily)
            _eligibilityCheckIncomeFamily = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the whole family into the data file. Items in the deleted lists are left out and the lists cleared;
    ''' new determinations get ModifyDt now and the name of their ModifyStfpID; everything saved is no longer new.
    ''' </summary>
    Public Function SaveBenefitFamily() As Boolean Implements IClinicServicesDataModuleService.SaveBenefitFamily
        Dim family As cBenefitFamily = BenefitFamily
        Dim familyElement As XElement = ToElement("BenefitFamily", family, "ID", "OutputLanguageCd", "Proxy")
        familyElement.Add(ToElement("PhysicalAddress", family.CurrentPhysicalAddress, _addressFields))
        For Each participant As cParticipant In family.AllParticipants
            Dim participantElement As XElement = ToElement("Participant", participant, "ID", "EndDt")
            If participant.CurrentApplication IsNot Nothing Then
                participantElement.Add(ToElement("Application", participant.CurrentApplication, "ApplicationTypeCd"))
            End If
            For Each link As cParticipantIncFamily In participant.cParticipantIncFamilyList
                participantElement.Add(ToElement("IncomeFamilyLink", link, "IncF_ID"))
            Next
            For Each eligibility As cAdjunctEligibility In Kept(participant.cAdjunctEligibilityList, participant.cAdjunctEligibilityDeletedList)
                participantElement.Add(ToElement("AdjunctEligibility", eligibility, "ID", "IncD_ID"))
            Next
            participant.cAdjunctEligibilityDeletedList.Clear()
            familyElement.Add(participantElement)
        Next
        For Each incomeFamily As cIncomeFamily In family.cIncomeFamilyList
            Dim incomeFamilyElement As XElement = ToElement("IncomeFamily", incomeFamily, "ID", "InsertDt", "EndDt")
            For Each determ As cIncomeDeterm In Kept(incomeFamily.cIncomeDetermList, incomeFamily.cIncomeDetermDeletedList)
                If determ.isNew Then
                    determ.ModifyDt = DateTimeOffset.Now
                    determ.ModifiedUserName = StaffName(determ.ModifyStfpID)
                    determ.isNew = False
                End If
                Dim determElement As XElement = ToElement("IncomeDeterm", determ, _determFields)
                For Each detail As cIncomeDetermDetail In Kept(determ.cIncomeDetermDetailList, determ.cIncomeDetermDetailDeletedList)
                    detail.isNew = False
                    determElement.Add(ToElement("IncomeDetermDetail", detail, _detailFields))
                Next
                determ.cIncomeDetermDetailDeletedList.Clear()
                incomeFamilyElement.Add(determElement)
            Next
            incomeFamily.cIncomeDetermDeletedList.Clear()
            familyElement.Add(incomeFamilyElement)
        Next
        For Each image As cSignatureImage In family.cSignatureImageList
            image.isNew = False
            familyElement.Add(ToElement("SignatureImage", image, _imageFields))
        Next
        Data.Root.Element("BenefitFamily").ReplaceWith(familyElement)
        Data.Save(DataPath)
        Return True
    End Function

    ''' <summary>
    ''' Builds the family from its element; nothing loaded is new, and determinations get their modifier's name.
    ''' </summary>
    Private Function LoadBenefitFamily(ByVal familyElement As XElement) As cBenefitFamily
        Dim family As cBenefitFamily = Fill(New cBenefitFamily, familyElement)
        family.CurrentPhysicalAddress = Fill(New cFamilyAddress, familyElement.Element("PhysicalAddress"))
        For Each participantElement As XElement In familyElement.Elements("Participant")
            Dim participant As cParticipant = Fill(New cParticipant, participantElement)
            If participantElement.Element("Application") IsNot Nothing Then
                participant.CurrentApplication = Fill(New cApplication, participantElement.Element("Application"))
            End If
            For Each link As XElement In participantElement.Elements("IncomeFamilyLink")
                participant.cParticipantIncFamilyList.Add(Fill(New cParticipantIncFamily, link))
            Next
            For Each eligibility As XElement In participantElement.Elements("AdjunctEligibility")
                participant.cAdjunctEligibilityList.Add(Fill(New cAdjunctEligibility, eligibility))
            Next
            family.AllParticipants.Add(participant)
        Next
        For Each incomeFamilyElement As XElement In familyElement.Elements("IncomeFamily")
            Dim incomeFamily As cIncomeFamily = Fill(New cIncomeFamily, incomeFamilyElement)
            For Each determElement As XElement In incomeFamilyElement.Elements("IncomeDeterm")
                Dim determ As cIncomeDeterm = Fill(New cIncomeDeterm With {.isNew = False}, determElement)
                determ.ModifiedUserName = StaffName(determ.ModifyStfpID)
                For Each detail As XElement In determElement.Elements("IncomeDetermDetail")
                    determ.cIncomeDetermDetailList.Add(Fill(New cIncomeDetermDetail With {.isNew = False}, detail))
                Next
                incomeFamily.cIncomeDetermList.Add(determ)
            Next
            family.cIncomeFamilyList.Add(incomeFamily)
        Next
        For Each image As XElement In familyElement.Elements("SignatureImage")
            family.cSignatureImageList.Add(Fill(New cSignatureImage(family.ID) With {.isNew = False}, image))
        Next
        Return family
    End Function

    ''' <summary>
    ''' The items of list that are not in deleted.
    ''' </summary>
    Private Shared Function Kept(Of T)(ByVal list As IList(Of T), ByVal deleted As IList(Of T)) As List(Of T)
        Return list.Where(Function(item) Not deleted.Contains(item)).ToList()
    End Function

    ''' <summary>
    ''' An element with one attribute per named property that has a value, written the way Fill reads it.
    ''' </summary>
    Private Shared Function ToElement(ByVal name As String, ByVal entity As Object, ByVal ParamArray propertyNames As String()) As XElement
        Dim element As New XElement(name)
        For Each propertyName As String In propertyNames
            Dim value As Object = entity.GetType().GetProperty(propertyName).GetValue(entity, Nothing)
            If TypeOf value Is DateTimeOffset Then
                element.SetAttributeValue(propertyName, CType(value, DateTimeOffset).ToString("o", CultureInfo.InvariantCulture))
            ElseIf TypeOf value Is Byte() Then
                element.SetAttributeValue(propertyName, Convert.ToBase64String(CType(value, Byte())))
            ElseIf value IsNot Nothing Then
                element.SetAttributeValue(propertyName, Convert.ToString(value, CultureInfo.InvariantCulture))
            End If
        Next
        Return element
    End Function

End Class
