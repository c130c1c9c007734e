' Drives the income and residency screen: it reads the current benefit family through the clinic
' services data module, gives the view code lists and system-parameter thresholds, and validates
' income determinations and their detail rows before the base presenter saves the family. The
' validation routines fill a shared message buffer and also send results to the message display.
' Save reads that buffer and refuses to save while it holds text, so validation must run before
' Save, and ClearErrorDisplay empties the buffer. Services arrive through injected properties and
' must be set before any property that uses them is read. Eligibility checks, the income
' calculator and the adjunct eligibility popup are opened by publishing global events, and
' calculator results come back through an event subscription.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.CompositeUI.Commands
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities.WICValidator
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.SignatureCaptureController.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.EligibilityCheckController.Interface.Services
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule.Interface.Enumerations
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.SignatureCaptureController.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.ErrorMessageController.Interface
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.CSViewModule
Imports System.Text
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports TALMEBEX.SystemAdminCSProxyService
Imports TALMEBEX.SystemAdminProxyService
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports System.ComponentModel

Public Class IncomeResidencyPresenter
    Inherits ClinicServicePresenter(Of IIncomeResidency)

#Region " Member variables & Class level variables"
    Private _translator As IEntityTranslatorService
    Private _clinicServiceDataModule As IClinicServicesDataModuleService
    Private _signatureService As ISignatureCaptureService
    Private _systemAdminService As ISystemAdminProxyService
    Private _systemParamService As ISystemParameterService
    Private _incomeFamilyList As ClientList(Of cIncomeFamily)
    Private _latestIncomeDeterm As cIncomeDeterm
    ''' <summary>
    ''' Working list that ListIncomeDetermination replaces on every read and
    ''' LatestIncomeDetermination sorts in place, so its contents reflect only the most recent
    ''' lookup.
    ''' </summary>
    Private _incomeDetermList As New ClientList(Of cIncomeDeterm)
    Private _systemAdminClinicService As ISystemAdminClinicService
    ''' <summary>
    ''' Code lists from here down are filled on first use by their properties and then reused for
    ''' the presenter's lifetime.
    ''' </summary>
    Private _proofResidencyList As ClientList(Of cCode)
    Private _affidavitReasonList As ClientList(Of cCode)
    Private _incomeSourceList As ClientList(Of cCode)
    Private _incomeProofList As ClientList(Of cCode)
    Private _incomePeriodList As ClientList(Of cCode)
    Private _reasonList As ClientList(Of cCode)
    Private _codeService As ICodeService
    Private _loginService As ILoginService
    Private _sppID As Guid
    Private _userText As String
    ''' <summary>
    ''' Text of every message gathered by the last Validate or validateIncome call, one per line;
    ''' Save will not save while it is non-empty.
    ''' </summary>
    Private _strErrorMessage As StringBuilder
    Private _errorMessage As ClientList(Of cErrorMessage)
    Private _userName As String
    Private _income As Decimal
    Private _calculatorClicked As Boolean = False
    Private _incomeFamily As cIncomeFamily
    Private _signaturecaptured As Boolean = False
    ''' <summary>
    ''' Set by validateIncome to True only when a detail row produced a validation result, so the
    ''' view can tell detail problems from determination-level ones.
    ''' </summary>
    Private _incomeDetailError As Boolean = False
    ''Added081411
    <EventPublication("AdjunctEligibilityPopup", PublicationScope.Global)> _
    Public Event LoadAdjunctEligibilityCheckup As EventHandler(Of EventArgs(Of Guid, Guid, Guid, Boolean, Guid))
    ''' <summary>
    ''' Global publication: any subscriber to this topic may open the income eligibility popup,
    ''' reading its inputs from the data module set in PopupCheckEligibility.
    ''' </summary>
    <EventPublication("CheckIncomeEligibilityPopup", PublicationScope.Global)> _
    Public Event LoadCheckIncomeEligibilityPopUp As EventHandler(Of EventArgs)
    ''' <summary>
    ''' Published by LoadIncomeCalculator; the answer arrives later through SendResponse on the
    ''' calculator response topic.
    ''' </summary>
    <EventPublication(Constants.EventTopicNames.ActivityCalculator, PublicationScope.Global)> _
    Public Event LoadCalculator As EventHandler(Of EventArgs)

#End Region

#Region " Methods & Properties "

#Region " Load Controls "

    ''Added081411
    <ServiceDependency()> _
    Public Property ClinicServiceDataModule() As IClinicServicesDataModuleService
        Get
            ' Exposes the injected data module; nearly every family-related property below reads
            ' through it, so it must be set before use.
            Return _clinicServiceDataModule
        End Get
        Set(ByVal value As IClinicServicesDataModuleService)
            _clinicServiceDataModule = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property CodeService() As ICodeService
        Set(ByVal value As ICodeService)
            _codeService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property LoginService() As ILoginService
        Set(ByVal value As ILoginService)
            _loginService = value
        End Set
    End Property

    ''Added081411
    <ServiceDependency()> _
    Public WriteOnly Property SignatureCaptureService() As ISignatureCaptureService
        Set(ByVal value As ISignatureCaptureService)
            _signatureService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property SystemAdminClinicService() As ISystemAdminClinicService
        Set(ByVal value As ISystemAdminClinicService)
            _systemAdminClinicService = value
        End Set
    End Property

    ''Added081411
    <ServiceDependency()> _
    Public WriteOnly Property SystemParameterService() As ISystemParameterService
        Set(ByVal value As ISystemParameterService)
            _systemParamService = value
        End Set
    End Property

    ''' <summary>
    ''' Queries the login service on every read; nothing is cached here.
    ''' </summary>
    Public ReadOnly Property CurrentStfpID() As Guid
        Get
            Return _loginService.GetStfpID
        End Get
    End Property

    Public ReadOnly Property UserName() As String
        Get
            ' The name is looked up afresh on each read and stored in _userName only as the last
            ' value returned.
            _userName = _loginService.GetUserName(CurrentStfpID)
            Return _userName
        End Get
    End Property

    Public ReadOnly Property BenefitFamily() As cBenefitFamily
        Get
            Return _clinicServiceDataModule.BenefitFamily
        End Get
    End Property

    Public ReadOnly Property CurrentParticipant() As ClientList(Of cParticipant)
        Get
            ' Throws if the data module has no benefit family, since BenefitFamily is dereferenced
            ' without a check.
            Return BenefitFamily.CurrentParticipants
        End Get

    End Property

    ''Added081411
    Public ReadOnly Property BenefitFamilyID() As Guid
        Get
            Return _clinicServiceDataModule.BenefitFamily.ID
        End Get
    End Property

    Public Property IncomeFamily() As ClientList(Of cIncomeFamily)
        Get
            ' Each read replaces the field with the family's current list, so a value passed to
            ' the setter lasts only until the next read.
            _incomeFamilyList = BenefitFamily.cIncomeFamilyList
            Return _incomeFamilyList
        End Get
        Set(ByVal value As ClientList(Of cIncomeFamily))
            _incomeFamilyList = value
        End Set
    End Property
    ''added121711
    Public Property SignatureCaptured() As Boolean
        Get
            Return _signaturecaptured
        End Get
        Set(ByVal value As Boolean)
            _signaturecaptured = value
        End Set
    End Property
    ''added123011
    Public Property IncomeDetailError() As Boolean
        Get
            Return _incomeDetailError
        End Get
        Set(ByVal value As Boolean)
            _incomeDetailError = value
        End Set
    End Property

    ''' <summary>
    ''' Looks up the income family with the given ID and lists anew each of its determinations
    ''' except the one whose ID is passed.
    ''' </summary>
    Default Public Property ListIncomeDetermination(ByVal incomeFamilyID As Guid, ByVal incomedeterminationid As Guid) As ClientList(Of cIncomeDeterm)
        Get
            ' The criteria table matches on the ID key, and FindFirstInTheList fills
            ' incomeFamilyItem with the first family whose ID equals incomeFamilyID.
            Dim incomeFamilyItem As New cIncomeFamily
            Dim selectCriteria As Hashtable
            ' A fresh list is built on every read, so earlier results are not reused. Example: a
            ' family with determinations A, B and C, asked with B's ID, yields A and C; asked with
            ' Guid.Empty, all three are returned unless one has an empty ID.
            Me._incomeDetermList = New ClientList(Of cIncomeDeterm)
            selectCriteria = New Hashtable
            selectCriteria.Add("ID", incomeFamilyID)
            IncomeFamily.FindFirstInTheList(selectCriteria, incomeFamilyItem)

            If Not incomeFamilyItem Is Nothing Then
                For Each incomeDeterm As cIncomeDeterm In incomeFamilyItem.cIncomeDetermList
                    If (Not incomeDeterm.ID.Equals(incomedeterminationid)) Then
                        Me._incomeDetermList.Add(incomeDeterm)
                    End If

                Next
            End If

            Return _incomeDetermList
        End Get
        Set(ByVal value As ClientList(Of cIncomeDeterm))
            ' The value set here is replaced by the next read, which rebuilds the list.
            _incomeDetermList = value
        End Set
    End Property

    Public ReadOnly Property LatestIncomeDetermination(ByVal incomeFamilyID As Guid, ByVal incomedeterminationid As Guid) As cIncomeDeterm
        Get

            Dim incomeDeterm As New cIncomeDeterm
            ' Uses the default property above, so the determination whose ID is passed is left out
            ' of the candidates.
            _incomeDetermList = ListIncomeDetermination(incomeFamilyID, incomedeterminationid)
            If Not _incomeDetermList Is Nothing AndAlso _incomeDetermList.Count > 0 Then
                ' Sorting descending on RecordedDt puts the most recently recorded determination
                ' at index 0. Example: dates of the 1st, 5th and 3rd yield the one recorded on the
                ' 5th.
                _incomeDetermList.SortList("RecordedDt", System.ComponentModel.ListSortDirection.Descending)
                incomeDeterm = _incomeDetermList.Item(0)
            End If
            ' When no other determination exists, a new empty cIncomeDeterm is returned rather
            ' than Nothing, so callers cannot test for Nothing to detect absence.
            Return incomeDeterm
        End Get
    End Property

    Public ReadOnly Property IsProxyDefined() As Boolean
        Get
            Dim blnProxy As Boolean = False
            ' True as soon as any proxy object is attached to the family; its contents are not
            ' examined.
            If _clinicServiceDataModule.BenefitFamily.Proxy IsNot Nothing Then
                blnProxy = True
            End If
            Return blnProxy
        End Get
    End Property

    ''Added091511
    Public ReadOnly Property CurrentPhysicalAddress() As cFamilyAddress
        Get
            Return _clinicServiceDataModule.BenefitFamily.CurrentPhysicalAddress
        End Get
    End Property

    ''Added091511
    Public Property CurrentIncomeFamily() As cIncomeFamily
        Get
            Return _incomeFamily
        End Get
        Set(ByVal value As cIncomeFamily)
            _incomeFamily = value
        End Set
    End Property

    Public ReadOnly Property FormattedFamilyAddress() As String
        Get
            Dim formattedAddress As String = String.Empty
            Dim objAddress As cFamilyAddress = Me.CurrentPhysicalAddress
            If objAddress IsNot Nothing Then
                If Not String.IsNullOrEmpty(objAddress.StreetAddrLine1) Then
                    formattedAddress = objAddress.StreetAddrLine1.Trim
                End If
                If Not String.IsNullOrEmpty(objAddress.StreetAddrLine2) Then
                    If Not String.IsNullOrEmpty(formattedAddress) Then
                        formattedAddress = formattedAddress & Environment.NewLine & objAddress.StreetAddrLine2.Trim
                    Else
                        formattedAddress = objAddress.StreetAddrLine2.Trim
                    End If
                End If
                ' The apartment must also be non-blank after trimming, unlike the street lines,
                ' which are tested only for empty.
                If Not String.IsNullOrEmpty(objAddress.Apartment) AndAlso Not String.IsNullOrEmpty(objAddress.Apartment.Trim) Then
                    If Not String.IsNullOrEmpty(formattedAddress) Then
                        formattedAddress = formattedAddress & Environment.NewLine & objAddress.Apartment.Trim
                    Else
                        formattedAddress = objAddress.Apartment.Trim
                    End If
                End If
                ' Both branches write the same city/state line and zip line; they differ only in
                ' whether a line break goes before them.
                If Not String.IsNullOrEmpty(formattedAddress) Then
                    formattedAddress = formattedAddress & Environment.NewLine & objAddress.City.Trim & ", " & objAddress.State.Trim
                    formattedAddress = formattedAddress & Environment.NewLine & objAddress.ZipCode.Trim
                Else
                    formattedAddress = objAddress.City.Trim & ", " & objAddress.State.Trim
                    formattedAddress = formattedAddress & Environment.NewLine & objAddress.ZipCode.Trim
                End If
                ' The plus-4 part is joined to the zip with a hyphen on the same line.
                If Not String.IsNullOrEmpty(objAddress.ZipPlus4) Then
                    formattedAddress = formattedAddress & "-" & objAddress.ZipPlus4.Trim
                End If

            End If
            Return formattedAddress
        End Get
    End Property

    ''Added102111
    Public Property BlnCalculatorClicked() As Boolean
        Get
            Return _calculatorClicked
        End Get
        Set(ByVal value As Boolean)
            _calculatorClicked = value
        End Set
    End Property

    ''Added102111
    Public Property SPPID() As Guid
        Get
            Return _sppID
        End Get
        Set(ByVal value As Guid)
            _sppID = value
        End Set
    End Property

    ''Added102111
    Public Property UserText() As String
        Get
            Return _userText
        End Get
        Set(ByVal value As String)
            _userText = value
        End Set
    End Property

    ''Added102111
    Public ReadOnly Property ProvisionalProofAddress() As String
        Get
            ' Defaults to "NO". The stored value is returned only when it matches YES without
            ' regard to case, and its original casing is kept, so callers compare in upper case.
            Dim provisionalAddress As String = "NO"
            Dim sysProofAddr As cSystemParameter
            sysProofAddr = _systemParamService.GetSystemParameter("ClinicServices.Certify.Provisional.ProofOfAddress")
            If Not sysProofAddr Is Nothing Then

                If Not String.IsNullOrEmpty(sysProofAddr.CharacterValue) AndAlso Not String.IsNullOrEmpty(sysProofAddr.CharacterValue.Trim) Then
                    If sysProofAddr.CharacterValue.ToUpper() = "YES" Then
                        provisionalAddress = sysProofAddr.CharacterValue
                    End If
                End If
            End If
            Return provisionalAddress
        End Get
    End Property

    ''Added102111
    Public ReadOnly Property ProvisionalProofIncome() As String
        Get
            ' Same rule as ProvisionalProofAddress, applied to the proof-of-income parameter;
            ' validateIncome treats "NO" as requiring at least one income detail row.
            Dim provisionalIncome As String = "NO"
            Dim SystemParam As cSystemParameter
            SystemParam = _systemParamService.GetSystemParameter("ClinicServices.Certify.Provisional.ProofOfIncome")
            If Not SystemParam Is Nothing Then

                If Not String.IsNullOrEmpty(SystemParam.CharacterValue) AndAlso Not String.IsNullOrEmpty(SystemParam.CharacterValue.Trim) Then
                    If SystemParam.CharacterValue.ToUpper() = "YES" Then
                        provisionalIncome = SystemParam.CharacterValue
                    End If
                End If
            End If
            Return provisionalIncome
        End Get
    End Property

    ''Added102111
    Public ReadOnly Property ProvisionalNoProofAddrMaxMonths() As Integer
        Get
            ' Returns 0 when the parameter is missing or has no integer value.
            Dim maxAddrMonths As Integer
            Dim sysparam As cSystemParameter
            sysparam = _systemParamService.GetSystemParameter("ClinicServices.ProvisionalCertificationNoProofAddrMaxMonths")
            If Not sysparam Is Nothing Then

                If sysparam.IntegerValue.HasValue Then
                    maxAddrMonths = sysparam.IntegerValue.Value
                End If
            End If
            Return maxAddrMonths
        End Get
    End Property

    ''Added102111
    Public ReadOnly Property NoProofIncomeMaxMonths() As Integer
        Get
            ' Returns 0 when the parameter is missing or has no integer value; the value is read
            ' from the parameter service on every access.
            Dim maxIncomeMonths As Integer
            Dim sysIncomeMonths As cSystemParameter
            sysIncomeMonths = _systemParamService.GetSystemParameter("ClinicServices.ProvisionalCertificationNoProofIncomeMaxMonths")
            If Not sysIncomeMonths Is Nothing Then
                If sysIncomeMonths.IntegerValue.HasValue Then
                    maxIncomeMonths = sysIncomeMonths.IntegerValue.Value
                End If
            End If

            Return maxIncomeMonths
        End Get
    End Property

    ''Added102111
    Public ReadOnly Property IncomeAnnualWarning() As Decimal
        Get
            ' Returns 0 when the parameter or its decimal value is missing. validateIncome then
            ' warns about any total yearly income above zero.
            Dim maxAnnualIncome As Decimal
            Dim systempAnnualIncome As cSystemParameter
            systempAnnualIncome = _systemParamService.GetSystemParameter("ClinicServices.IncomeAnnualWarning")
            If Not systempAnnualIncome Is Nothing Then

                If systempAnnualIncome.DecimalValue.HasValue Then
                    maxAnnualIncome = systempAnnualIncome.DecimalValue.Value
                End If
            End If
            Return maxAnnualIncome
        End Get
    End Property

    ''Added102111
    Public ReadOnly Property IncomeHouseHoldSizeMin() As Short
        Get
            Dim systemParam As cSystemParameter
            Dim minHouseHoldSize As Short
            ' Minimum and maximum come from the same parameter's pair values; each defaults to 0
            ' when the parameter or that value is absent. Convert.ToInt16 throws OverflowException
            ' for values outside the Short range.
            systemParam = _systemParamService.GetSystemParameter("ClinicServices.IncomeHouseholdSizeError")
            If Not systemParam Is Nothing Then
                If Not systemParam.PairMin Is Nothing Then
                    minHouseHoldSize = Convert.ToInt16(systemParam.PairMin.Value)
                End If
            End If
            Return minHouseHoldSize
        End Get
    End Property

    ''Added102111
    Public ReadOnly Property IncomeHouseHoldSizeMax() As Short
        Get
            Dim systemParam As cSystemParameter
            Dim maxHouseHoldSize As Short
            ' Reads the maximum of the same pair that IncomeHouseHoldSizeMin reads its minimum
            ' from, querying the service again.
            systemParam = _systemParamService.GetSystemParameter("ClinicServices.IncomeHouseholdSizeError")
            If Not systemParam Is Nothing Then
                If Not systemParam.PairMax Is Nothing Then
                    maxHouseHoldSize = Convert.ToInt16(systemParam.PairMax.Value)
                End If
            End If
            Return maxHouseHoldSize
        End Get
    End Property

    ''Added102111
    Public ReadOnly Property HeadOfHouseHoldLabel() As String
        Get
            Dim sysParam As cSystemParameter
            Dim label As String

            sysParam = _systemParamService.GetSystemParameter("ClinicServices.HeadofHouseholdLabelToUse")

            ' Three outcomes: no parameter gives an empty label, a blank value gives "Endorser",
            ' and anything else is returned as stored.
            If Not sysParam Is Nothing Then
                If String.IsNullOrEmpty(sysParam.CharacterValue) OrElse String.IsNullOrEmpty(sysParam.CharacterValue.Trim) Then
                    label = "Endorser"
                Else
                    label = sysParam.CharacterValue
                End If
            Else
                label = String.Empty
            End If
            Return label


        End Get
    End Property

    ''Added102111
    Public ReadOnly Property SignatureReasonList() As ClientList(Of cCode)
        Get
            Dim signatureCodeList As ClientList(Of cCode)
            Dim reasonlist As New ClientList(Of cCode)
            Dim selectCriteria As Hashtable
            ' Fetched on every read, with the list call's flag set to False, and filtered to codes
            ' whose Status is "A".
            signatureCodeList = _codeService.GetCodeList(CodeNameEnum.SignaturenoReasonCd, False).cCodeList
            selectCriteria = New Hashtable
            selectCriteria.Add("Status", "A")
            signatureCodeList.FindIntheList(selectCriteria, reasonlist)
            Return reasonlist
        End Get
    End Property

    ''Added102111
    Public ReadOnly Property GetStaffPersonId() As Guid
        Get
            Return _loginService.GetStfpID
        End Get
    End Property


    ''added102111
    Public ReadOnly Property AffidavitReason() As ClientList(Of cCode)
        Get
            ' Loaded once with the flag set to True and then reused, so code changes made later in
            ' the session are not seen.
            If _affidavitReasonList Is Nothing Then
                _affidavitReasonList = _codeService.GetCodeList(CodeNameEnum.AffidavitReasonCd, True).cCodeList
            End If

            Return _affidavitReasonList
        End Get
    End Property

    Public ReadOnly Property AffidavitReasonActive() As ClientList(Of cCode)
        Get

            ' Filters the cached affidavit list to Status "A" on every read. The combo box
            ' receives both lists, so codes that are no longer active can still be shown for
            ' existing records.
            Dim affidavitReasonActiveList As New ClientList(Of cCode)
            Dim selectCriteria As New Hashtable
            selectCriteria.Add("Status", "A")
            Me.AffidavitReason.FindIntheList(selectCriteria, affidavitReasonActiveList)
            Return affidavitReasonActiveList

        End Get
    End Property

    Public ReadOnly Property ProofResidency() As ClientList(Of cCode)
        Get
            ' Cached on first read, like AffidavitReason.
            If _proofResidencyList Is Nothing Then
                _proofResidencyList = _codeService.GetCodeList(CodeNameEnum.ProofofResidency, True).cCodeList
            End If
            Return _proofResidencyList
        End Get
    End Property

    Public ReadOnly Property ProofResidencyActive() As ClientList(Of cCode)
        Get
            ' Active subset rebuilt on every read from the cached proof-of-residency list.
            Dim activeProofResidencyList As New ClientList(Of cCode)
            Dim selectCriteria As New Hashtable
            selectCriteria.Add("Status", "A")
            Me.ProofResidency.FindIntheList(selectCriteria, activeProofResidencyList)
            Return activeProofResidencyList
        End Get
    End Property

    Public ReadOnly Property GetActiveIncomeDetailSource() As ClientList(Of cCode)
        Get
            ' The full source list is cached, but the Status "A" subset is rebuilt on each read.
            If _incomeSourceList Is Nothing Then
                _incomeSourceList = _codeService.GetCodeList(CodeNameEnum.IncomeDetermSourceCd, True).cCodeList
            End If
            Dim activeIncomeDetailSourceList As New ClientList(Of cCode)
            Dim selectCriteria As New Hashtable
            selectCriteria.Add("Status", "A")
            Me._incomeSourceList.FindIntheList(selectCriteria, activeIncomeDetailSourceList)
            Return activeIncomeDetailSourceList
        End Get
    End Property

    Public ReadOnly Property GetIncomeDetailSource() As ClientList(Of cCode)
        Get

            ' Unlike the Active variants, this fetches from the code service on every read and
            ' caches nothing.
            Return _codeService.GetCodeList(CodeNameEnum.IncomeDetermSourceCd, True).cCodeList
        End Get
    End Property

    Public ReadOnly Property GetIncomeDetailProof() As ClientList(Of cCode)
        Get

            Return _codeService.GetCodeList(CodeNameEnum.IncomeDetermProofCd, True).cCodeList
        End Get
    End Property

    Public ReadOnly Property GetIncomeDetailPeriod() As ClientList(Of cCode)
        Get

            Return _codeService.GetCodeList(CodeNameEnum.IncomeDetermPeriodCd, True).cCodeList
        End Get
    End Property

    Public ReadOnly Property GetActiveIncomeDetailProof() As ClientList(Of cCode)
        Get
            ' Caches the full proof list on first use and returns a freshly filtered Status "A"
            ' subset on each read.
            If _incomeProofList Is Nothing Then
                _incomeProofList = _codeService.GetCodeList(CodeNameEnum.IncomeDetermProofCd, True).cCodeList
            End If
            Dim activeIncomeProofList As New ClientList(Of cCode)
            Dim selectCriteria As New Hashtable
            selectCriteria.Add("Status", "A")
            Me._incomeProofList.FindIntheList(selectCriteria, activeIncomeProofList)
            Return activeIncomeProofList
        End Get
    End Property

    Public ReadOnly Property GetActiveIncomeDetailPeriod() As ClientList(Of cCode)
        Get
            ' Same caching and filtering pattern as the other Active properties, applied to income
            ' period codes.
            If _incomePeriodList Is Nothing Then
                _incomePeriodList = _codeService.GetCodeList(CodeNameEnum.IncomeDetermPeriodCd, True).cCodeList
            End If
            Dim activeIncomePeriodList As ClientList(Of cCode)
            activeIncomePeriodList = New ClientList(Of cCode)
            Dim selectCriteria As Hashtable
            selectCriteria = New Hashtable
            selectCriteria.Add("Status", "A")
            Me._incomePeriodList.FindIntheList(selectCriteria, activeIncomePeriodList)
            Return activeIncomePeriodList
        End Get
    End Property


#End Region


#Region " Methods "

    ''' <summary>
    ''' Called when the view is ready for the presenter. Populates all the controls.
    ''' </summary>
    ''Added081211
    Public Overrides Sub OnViewReady()
        ' The base runs first, then the combo boxes are filled, and only then is the view bound,
        ' so the bound data can select entries from the loaded lists.
        MyBase.OnViewReady()
        PopulateControls()
        Me.View.BindData()
    End Sub

    Protected Overrides Sub OnRefreshFamily()
        ' A family refresh only rebinds the view; the code lists loaded in OnViewReady are kept.
        Me.View.BindData()
    End Sub

    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()
        ' The base preparation runs before the view's own.
        Me.View.PrepareToClose()
    End Sub

    Private Sub PopulateControls()

        ' Passes both the full and the active affidavit reason lists; the view decides how to use
        ' each.
        Me.View.LoadAffidavitReasonComboBox(Me.AffidavitReason, Me.AffidavitReasonActive)
    End Sub

    Protected Overrides Sub PrepareToSave()
        ' Lets the view push its pending edits into the entities before the base class saves.
        Me.View.Preparetosave()
    End Sub

    ''' <summary>
    ''' Called to save all the information for the benefit family.
    ''' </summary>
    Protected Overrides Function Save() As Boolean

        'displays the current profile.
        Me.View.SetFocus()

        ' Save proceeds only when the text gathered by the last validation is empty. Otherwise
        ' that text is shown in a message box, the grid is attached again so the rows can be
        ' corrected, and the save returns False. ClearErrorDisplay empties the buffer.
        If _strErrorMessage Is Nothing Then
            ' The buffer is created on demand so Save works even if no validation has run; in that
            ' case it is empty and the save goes ahead.
            _strErrorMessage = New StringBuilder()
        End If

        'loads parameters to check and validate error messages

        If _strErrorMessage.Length <= 0 Then
            ' The view's current determination and income family are captured before the save so
            ' the view can rebind to the same selection afterwards. Assigning to the function name
            ' Save below sets its return value.
            Dim incomedetermnation As cIncomeDeterm
            Dim incfamily As cIncomeFamily
            incomedetermnation = Me.View.CurrentIncomeDeterm
            incfamily = Me.View.CurrentIncomeFamily

            'the save is completed by the base class.
            save = MyBase.SaveBenefitFamily()

            'this code shows the error messages for the first time before any post backs.
            If incfamily IsNot Nothing Then
                ' Rebinds with both IDs when a determination was selected, with only the family ID
                ' when none was, and with no arguments when there is no income family.
                If incomedetermnation Is Nothing Then
                    Me.View.BindData(Nothing, incfamily.ID)
                Else
                    Me.View.BindData(incomedetermnation.ID, incfamily.ID)
                End If
            Else
                Me.View.BindData()
            End If
        Else
            ' The dialog blocks until dismissed; ResumeEditing then lets the user correct the
            ' rows, and False tells the base class the save did not happen.
            MessageBox.Show(_strErrorMessage.ToString, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.View.ResumeEditing()

            save = False
        End If
    End Function
    ''' <summary>
    ''' When the save is finished, sets the tabs to read only. 
    ''' </summary>
    ''' <param name="isDone"></param>
    Protected Overrides Sub EndSave(ByVal isDone As Boolean)

        If (isDone) Then
            ' The view is locked only when the save succeeded; the base EndSave runs in both
            ' cases.
            Me.View.MakeReadOnly(True)

        End If
        MyBase.EndSave(isDone)
    End Sub


    ''' <summary>
    ''' This function instantiates a new income determination for a passed family
    ''' </summary>
    ''' <param name="currentIncomeFamilyID">the ID of the family</param>
    ''' <returns>a valid income determination</returns>
    ''Added122311
    Public Function CreateNewIncomeDetermination(ByVal currentIncomeFamilyID As Guid) As cIncomeDeterm
        ' The new determination starts with the configured household-size bounds and the current
        ' staff person's ID, each read from its service at call time.
        Return New cIncomeDeterm(currentIncomeFamilyID, Me.IncomeHouseHoldSizeMin, Me.IncomeHouseHoldSizeMax, _loginService.GetStfpID)
    End Function

    ''' <summary>
    ''' This function saves the signature image to the income determination.
    ''' </summary>
    ''' <param name="incomeDeterm">the income determination that receives the signature</param>
    ''' <param name="response">the signature captured from the pad</param>
    ''Added122311
    Public Sub SaveSignature(ByVal incomeDeterm As cIncomeDeterm, ByVal response As SignatureResponse)

        ' The image is tied to the benefit family's ID; the captured image is copied only when
        ' present, so a capture declined with a reason code still yields a record.
        Dim imageToSave As New cSignatureImage(BenefitFamilyID)
        If response.ImageCapture IsNot Nothing Then
            imageToSave.CapturedImage = response.ImageCapture
        End If
        ' Capture time is the local time with its offset at the moment of saving, not when the pad
        ' returned.
        imageToSave.CaptureDt = DateTimeOffset.Now
        imageToSave.NoSignatureReasonCd = response.ReasonCode
        imageToSave.PersonType = response.PersonType
        imageToSave.SPP_ID = response.SPP_ID
        imageToSave.UserText = response.SignaturePadText

        ' The image is linked and added to the family's signature list only when a determination
        ' is given; otherwise it is simply dropped.
        If incomeDeterm IsNot Nothing Then
            incomeDeterm.SI_ID = imageToSave.ID
            BenefitFamily.cSignatureImageList.Add(imageToSave)
        End If

    End Sub

    ''Added122311
    ''changed 8/31/11
    Public Function Validate(ByVal list As ClientList(Of cIncomeDeterm), ByVal childList As ClientList(Of cIncomeDetermDetail), ByVal blnValidateChild As Boolean) As Boolean

        ' Validates every determination and, when asked, every detail row. It rebuilds the shared
        ' buffer and returns True only when no result at all was produced, whatever its severity.
        Dim objValResults As ValidationResults
        'save will give error information to the user
        Dim validationMsgService As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)()
        Dim listOfValidationResults As New ClientList(Of cErrorMessage)
        ' The buffer is replaced, so messages from any earlier validation are discarded before
        ' this run adds its own.
        _strErrorMessage = New System.Text.StringBuilder()
        For Each incomeDeterm As cIncomeDeterm In list


            'method for populating top of Section 3.
            incomeDeterm.HouseHoldSizeMin = Me.IncomeHouseHoldSizeMin
            incomeDeterm.HouseHoldSizeMax = Me.IncomeHouseHoldSizeMax

            ' The household-size bounds are copied onto each determination just before validation
            ' so the checks run on it see the configured values.
            objValResults = Validation.Validate(incomeDeterm)
            For Each result As WICValidationResult In objValResults
                Dim Errormessage As cErrorMessage
                ' Each result's Message holds a numeric message ID; Convert.ToInt32 throws if it
                ' is not numeric. The message text is a format template filled from the result's
                ' Parameters.
                Errormessage = validationMsgService.GetErrorMessage(Convert.ToInt32(result.Message))
                Errormessage.PublicErrorDc = String.Format(Errormessage.PublicErrorDc, result.Parameters)
                listOfValidationResults.Add(Errormessage)
                Me._strErrorMessage.AppendLine(Errormessage.PublicErrorDc)
            Next

        Next
        'private setting for validating child. It is false when you a getting 
        '"call" income error message.
        If Not childList Is Nothing And blnValidateChild Then
            For Each incomeDetail As cIncomeDetermDetail In childList
                ' Each detail row receives the four provisional-certification parameters before
                ' validation. The properties query the parameter service anew for every row.
                incomeDetail.ProvisionalCertificationfornoProofOfIncome = Me.ProvisionalProofIncome
                incomeDetail.ProvisionalProofOfResidence = Me.ProvisionalProofAddress
                incomeDetail.NoProofAddrMaxMonths = Me.ProvisionalNoProofAddrMaxMonths
                incomeDetail.NoProofIncomeMaxMonths = Me.NoProofIncomeMaxMonths
                objValResults = Validation.Validate(incomeDetail)
                For Each result As WICValidationResult In objValResults
                    Dim Errormessage As cErrorMessage
                    Errormessage = validationMsgService.GetErrorMessage(Convert.ToInt32(result.Message))
                    Errormessage.PublicErrorDc = String.Format(Errormessage.PublicErrorDc, result.Parameters)
                    listOfValidationResults.Add(Errormessage)
                    Me._strErrorMessage.AppendLine(Errormessage.PublicErrorDc)
                Next
            Next
        End If
        'This code displays the error message.
        DisplayErrorMessages(listOfValidationResults)
        ' Display happens before the count check, so messages are shown even when the method
        ' returns False.
        Return listOfValidationResults.Count = 0

    End Function

    ''Added121511
    Public Sub ClearMessages()
        Dim errorMessageList As New ClientList(Of cErrorMessage)
        ' The list is new and already empty; passing it to DisplayErrorMessages clears whatever
        ' the display showed.
        errorMessageList.Clear()
        Me.DisplayErrorMessages(errorMessageList)

    End Sub


    ''Added123011
    Public Function GetDeleteConfirmation() As Boolean
        Dim confirmationMessage As cErrorMessage
        ' Message 9040 is a template filled with "Income Residency" and shown in a Yes/No box;
        ' only Yes returns True.
        confirmationMessage = WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(9040)
        confirmationMessage.PublicErrorDc = String.Format(confirmationMessage.PublicErrorDc, "Income Residency")
        Dim confirmationResults As System.Windows.Forms.DialogResult = MessageBox.Show(confirmationMessage.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If confirmationResults.Equals(Windows.Forms.DialogResult.Yes) Then
            Return True
        Else

            Return False
        End If
    End Function

    ''' <summary>
    ''' Validates a single determination in stages: the determination itself, a required-detail rule
    ''' tied to application types, an annual income warning, detail rows, and affidavit reason and
    ''' signature rules. It returns False when any gathered message has a MessageBoxType of 16 or
    ''' when anything throws.
    ''' </summary>
    Public Function validateIncome(ByRef incomeDeterm As cIncomeDeterm, ByRef incomeDetailList As ClientList(Of cIncomeDetermDetail), Optional ByVal isbysignature As Boolean = False) As Boolean
        _incomeDetailError = False
        _strErrorMessage = New System.Text.StringBuilder()
        Dim validationOk As Boolean
        validationOk = True

        Dim validationService As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)()
        Dim errorMessageList As New ClientList(Of cErrorMessage)
        Dim errorMessageCtr As cErrorMessage
        Dim incomeFamilyID As Guid
        Dim applicationList As ClientList(Of cApplication)
        Dim affidavitReasonExists As Boolean
        Dim affidavitRequiresSignature As Boolean
        Dim severeError As cErrorMessage


        ' If incomeDeterm is Nothing, the bounds are skipped here, and the later
        ' TotalYearlyIncomeAmt access throws, so the catch returns False.
        If Not incomeDeterm Is Nothing Then
            incomeDeterm.HouseHoldSizeMin = Me.IncomeHouseHoldSizeMin
            incomeDeterm.HouseHoldSizeMax = Me.IncomeHouseHoldSizeMax
        End If
        Dim objValResults As ValidationResults = Validation.Validate(incomeDeterm)

        Try
            For Each result As WICValidationResult In objValResults


                ' Messages from the determination itself leave _incomeDetailError False; only
                ' detail-row results set it to True further down.
                errorMessageCtr = validationService.GetErrorMessage(Convert.ToInt32(result.Message))
                errorMessageCtr.PublicErrorDc = String.Format(errorMessageCtr.PublicErrorDc, result.Parameters)
                Me._strErrorMessage.AppendLine(errorMessageCtr.PublicErrorDc)
                errorMessageList.Add(errorMessageCtr)
                Me._incomeDetailError = False
            Next

            'Check for at least one income determination for the income family.
            affidavitReasonExists = False

            If Not incomeDeterm Is Nothing Then
                incomeFamilyID = incomeDeterm.IncF_ID
                applicationList = New ClientList(Of cApplication)
                ' Collects the current application of each participant linked to this income
                ' family through its participant/income-family rows; participants without a
                ' current application are skipped.
                For Each participant As cParticipant In Me.CurrentParticipant
                    For Each incomeFam As cParticipantIncFamily In participant.cParticipantIncFamilyList
                        If incomeFam.IncF_ID = incomeFamilyID Then
                            Dim application As cApplication
                            application = participant.CurrentApplication
                            If Not application Is Nothing Then
                                applicationList.Add(application)
                            End If
                        End If
                    Next
                Next

                If applicationList.Count > 0 Then
                    For Each application As cApplication In applicationList
                        If Not application Is Nothing AndAlso Not String.IsNullOrEmpty(application.ApplicationTypeCd) Then
                            ' Application types are compared after trimming and upper-casing.
                            ' Example: " reg " matches REG, and with the proof-of-income parameter
                            ' at "NO" the rule below demands at least one detail row.
                            If application.ApplicationTypeCd.Trim.ToUpper() = "REG" OrElse _
                                application.ApplicationTypeCd.Trim.ToUpper() = "PREC" Then
                                If ProvisionalProofIncome.Trim.ToUpper() = "NO" Then
                                    affidavitReasonExists = True
                                    Exit For
                                End If

                            End If
                        End If
                    Next
                End If
            End If
            ' The count comes from the incomeDetailList argument, not from the determination's own
            ' detail list, so callers must pass the rows they want counted.
            If affidavitReasonExists AndAlso incomeDetailList.Count = 0 Then
                Dim e As cErrorMessage
                e = validationService.GetErrorMessage(50010)
                e.PublicErrorDc = String.Format(e.PublicErrorDc, "At least one Income Determination record")
                Me._strErrorMessage.AppendLine(e.PublicErrorDc)
                errorMessageList.Add(e)
                Me._incomeDetailError = False
            End If
            ' Example: with the warning set to 30000 and a yearly total of 35000, message 10037
            ' shows "$30,000.00". It goes to the display list but not the buffer, so on its own it
            ' never blocks Save.
            If incomeDeterm.TotalYearlyIncomeAmt.HasValue AndAlso incomeDeterm.TotalYearlyIncomeAmt > IncomeAnnualWarning Then
                severeError = validationService.GetErrorMessage(10037)
                severeError.PublicErrorDc = String.Format(severeError.PublicErrorDc, IncomeAnnualWarning.ToString("$#,##0.00"))
                errorMessageList.Add(severeError)
            End If
            affidavitRequiresSignature = False
            For Each incomeDetailCtr As cIncomeDetermDetail In incomeDeterm.cIncomeDetermDetailList
                ' The comparison is ordinal and case-sensitive, so only the exact code "AFFD"
                ' marks the determination as needing an affidavit reason and signature.
                If String.Equals(incomeDetailCtr.DetermMethodCd, "AFFD") Then
                    affidavitRequiresSignature = True
                    Exit For
                End If
            Next
            For Each incomeDetail As cIncomeDetermDetail In incomeDeterm.cIncomeDetermDetailList
                incomeDetail.ProvisionalCertificationfornoProofOfIncome = Me.ProvisionalProofIncome
                incomeDetail.ProvisionalProofOfResidence = Me.ProvisionalProofAddress
                incomeDetail.NoProofAddrMaxMonths = Me.ProvisionalNoProofAddrMaxMonths
                incomeDetail.NoProofIncomeMaxMonths = Me.NoProofIncomeMaxMonths

                ' Every detail result is added to the buffer and sets _incomeDetailError, so a
                ' single detail problem makes Save refuse.
                Dim objIncomeDetailValResults As ValidationResults = Validation.Validate(incomeDetail)

                For Each result As WICValidationResult In objIncomeDetailValResults

                    errorMessageCtr = validationService.GetErrorMessage(Convert.ToInt32(result.Message))
                    errorMessageCtr.PublicErrorDc = String.Format(errorMessageCtr.PublicErrorDc, result.Parameters)
                    Me._strErrorMessage.AppendLine(errorMessageCtr.PublicErrorDc)
                    errorMessageList.Add(errorMessageCtr)

                    Me._incomeDetailError = True
                Next
            Next
            ' An affidavit without a reason code adds message 9001 filled with "Affidavit Reason".
            If affidavitRequiresSignature AndAlso String.IsNullOrEmpty(incomeDeterm.AffidavitReasonCd) Then
                Dim affidavitSignatureError As cErrorMessage
                affidavitSignatureError = validationService.GetErrorMessage(9001)
                affidavitSignatureError.PublicErrorDc = String.Format(affidavitSignatureError.PublicErrorDc, "Affidavit Reason")
                Me._strErrorMessage.AppendLine(affidavitSignatureError.PublicErrorDc)
                errorMessageList.Add(affidavitSignatureError)
            End If
            If affidavitRequiresSignature Then
                ' A signature is missing when SI_ID is Nothing or Guid.Empty; SaveSignature is
                ' what sets SI_ID.
                If incomeDeterm.SI_ID Is Nothing OrElse incomeDeterm.SI_ID.Equals(Guid.Empty) Then
                    Dim affidavitSignatureError As cErrorMessage
                    affidavitSignatureError = validationService.GetErrorMessage(9001)
                    affidavitSignatureError.PublicErrorDc = String.Format(affidavitSignatureError.PublicErrorDc, "Signature")
                    Me._strErrorMessage.AppendLine(affidavitSignatureError.PublicErrorDc)
                    errorMessageList.Add(affidavitSignatureError)
                End If
            End If

            For Each errorMessageCtr In errorMessageList
                ' Only messages whose MessageBoxType equals 16 fail validation; others are shown
                ' but allowed. A message with no MessageBoxType makes .Value throw, which the
                ' catch turns into False.
                If errorMessageCtr.MessageBoxType.Value = 16 Then
                    validationOk = False

                End If
            Next
            Me.DisplayErrorMessages(errorMessageList)
        Catch ex As Exception
            ' Any exception makes the result False, and messages gathered before the failure are
            ' not displayed.
            validationOk = False
        End Try
        Return validationOk

    End Function

    ''' <summary>
    ''' Gets the income guideline amount for the household size and period.
    ''' </summary>
    ''' <param name="effectiveDtDate"></param>
    ''' <param name="householdSize"></param>
    ''' <param name="detemPeriodCd"></param>
    Public Function GetEligibilityIncomeGuidelineAmount(ByVal effectiveDtDate As Date, ByVal householdSize As Nullable(Of Short), ByVal detemPeriodCd As String) As Nullable(Of Decimal)
        ' The eligibility service is resolved from the work item on each call, and the result
        ' passes through unchanged, including Nothing when no amount is returned.
        Return Me.WorkItem.Services.Get(Of IEligibilityCheckService)().GetEligibilityIncomeGuidelineAmount(effectiveDtDate, householdSize, detemPeriodCd)
    End Function

    Public Function Validate(ByVal incomeDeterm As cIncomeDeterm) As Boolean
        Dim result As ValidationResults
        Dim isValidated As Boolean = False
        Try

            'method for populating top of Section 3.
            If Not incomeDeterm Is Nothing Then
                ' Validates only the determination, without detail rows and without touching the
                ' shared buffer, so this check does not affect whether Save proceeds.
                incomeDeterm.HouseHoldSizeMin = Me.IncomeHouseHoldSizeMin
                incomeDeterm.HouseHoldSizeMax = Me.IncomeHouseHoldSizeMax
            End If
            result = Validation.Validate(incomeDeterm)
            Me.DisplayErrorMessages(result)
            isValidated = result.IsValid

        Catch ex As Exception
            ' An exception during validation or display returns True, so callers treat the
            ' determination as valid in that case.
            isValidated = True
        End Try

        Return isValidated
    End Function

    Public Sub ClearErrorDisplay()
        If Not _strErrorMessage Is Nothing Then
            ' Setting Length to 0 empties the buffer while reusing the builder, which lets the
            ' next Save proceed.
            _strErrorMessage.Length = 0
        End If
        Me.ClearSystemMessages()
    End Sub

    ''' <summary>
    ''' Launch eligibility form.
    ''' </summary>
    ''Added_081411
    Public Sub PopupCheckEligibility()
        ' The data module is loaded with the check type and the current income family before the
        ' event is raised, because the popup reads them from there; CurrentIncomeFamily should be
        ' set first.
        _clinicServiceDataModule.CurrentEligibilityCheckType = EligibilityCheckType.Income
        _clinicServiceDataModule.EligibilityCheckIncomeFamily = CurrentIncomeFamily
        RaiseEvent LoadCheckIncomeEligibilityPopUp(Me, New EventArgs)
    End Sub


    ''Added081411
    Public Sub LoadAdjunctEligibilityPopup(ByVal incomeFamilyID As Guid, ByVal famId As Guid, ByVal incomeDeterminationId As Guid, ByVal level As Boolean, ByVal latestincomedetermid As Guid)
        ' The five values are packed in this order, and subscribers to the adjunct topic must read
        ' them in the same order.
        RaiseEvent LoadAdjunctEligibilityCheckup(Me, New EventArgs(Of Guid, Guid, Guid, Boolean, Guid)(incomeFamilyID, famId, incomeDeterminationId, level, latestincomedetermid))
    End Sub

    Public Sub LoadIncomeCalculator()
        RaiseEvent LoadCalculator(Me, New EventArgs)
    End Sub

    ''Added081611
    <EventSubscription(Constants.EventTopicNames.IncomeCalculatorResponse, ThreadOption.UserInterface)> _
    Public Sub SendResponse(ByVal sender As Object, ByVal e As EventArgs(Of CalculatedIncome))

        ' The subscription runs on the user-interface thread, so the view can be updated directly
        ' with the calculated income.
        Me.View.UpdateIncome(e.Data)
    End Sub

    Public Function GetSignaturePadEntity(ByVal typeCode As String, ByVal languageCode As String) As SignaturePadDatasetEntity
        ' Delegates to the system admin clinic service with the type and language codes passed
        ' through unchanged.
        Return _systemAdminClinicService.GetSignaturePadTextByCode(typeCode, languageCode)
    End Function

    ''Added102111
    Public Function GetSignatureFromPad(ByVal request As SignatureRequest) As SignatureResponse
        ' Returns whatever the signature capture service produces for the request; SaveSignature
        ' then stores the response on a determination.
        Return _signatureService.GetSignature(request)
    End Function

    ''Added102111
    Private Shared Function ConvertImageToByteArray(ByVal imageToConvert As Image, ByVal formatOfImage As Imaging.ImageFormat) As Byte()


        Dim imageAsBytes As Byte()

        ' Encodes the image in the requested format into memory; ToArray copies the bytes so they
        ' remain valid after the stream is disposed.
        Using ms As New MemoryStream()
            imageToConvert.Save(ms, formatOfImage)

            imageAsBytes = ms.ToArray()
        End Using
        Return imageAsBytes

    End Function

    ''Added102111
    Public Function ValidateSignature(ByVal signaturepadEntity As SignaturePadDatasetEntity) As Boolean
        Dim result As New ValidationResults
        ' An empty prompt array adds one result with code 9001 and the label "Signature Pad Text";
        ' the display is updated either way, and True means prompt text exists.
        If signaturepadEntity.SignaturePadPromptList.Length <= 0 Then
            Dim SignaturePad As New List(Of String)
            SignaturePad.Add("Signature Pad Text")
            result.AddResult(New WICValidationResult(SignaturePad, "9001", Me, "Signature Pad Text", Nothing, Nothing))
        End If
        DisplayErrorMessages(result)
        Return result.IsValid
    End Function

    ''Added102111
    Public Function AssignedCode(ByVal longDescription As String) As String
        Dim assignedCD As String = String.Empty
        ' An empty or Nothing description returns an empty string without asking the code service.
        If Not String.IsNullOrEmpty(longDescription) Then
            Dim signatureCodeList As ClientList(Of cCode)
            Dim signature As New cCode
            signatureCodeList = _codeService.GetCodeList(CodeNameEnum.SignaturenoReasonCd, False).cCodeList
            Dim selectcriteria As New Hashtable
            selectcriteria.Add("LongDc", longDescription)
            ' Reverse lookup: finds the first signature-reason code whose LongDc equals the
            ' description exactly and returns its assigned code; inactive codes are included
            ' because the list is not filtered by status.
            signatureCodeList.FindFirstInTheList(selectcriteria, signature)
            assignedCD = signature.AssignedCd
        End If
        Return assignedCD
    End Function
#End Region

#End Region

End Class
