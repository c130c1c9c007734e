' Contracts of the other TALMEBEX modules and services that Income/Residency calls, written from their callers in src/.
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.SignatureCaptureController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace CodeController.Interface.BusinessEntities

    ''' <summary>
    ''' Selects which code list ICodeService.GetCodeList returns; callers pass one of these members
    ''' rather than a list name string.
    ''' </summary>
    Public Enum CodeNameEnum
        SignaturenoReasonCd
        AffidavitReasonCd
        ProofofResidency
        IncomeDetermSourceCd
        IncomeDetermProofCd
        IncomeDetermPeriodCd
    End Enum

    ''' <summary>
    ''' An entry in a code list. Because Equals and GetHashCode look only at AssignedCd, two entries
    ''' that differ only in LongDc or Status are treated as the same entry by list searches and
    ''' hash-based collections.
    ''' </summary>
    Public Class cCode
        Private _assignedCd As String
        Private _longDc As String
        Private _status As String

        Public Property AssignedCd() As String
            Get
                Return _assignedCd
            End Get
            Set(ByVal value As String)
                _assignedCd = value
            End Set
        End Property

        Public Property LongDc() As String
            Get
                Return _longDc
            End Get
            Set(ByVal value As String)
                _longDc = value
            End Set
        End Property

        ''' <summary>
        ''' "A" active, "D" no longer in use.
        ''' </summary>
        Public Property Status() As String
            Get
                Return _status
            End Get
            Set(ByVal value As String)
                _status = value
            End Set
        End Property

        ''' <summary>
        ''' Codes with the same assigned code are equal, so a code taken from one list is found in another.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' TryCast gives Nothing for Nothing or for an object of any other type, so such
            ' comparisons return False instead of throwing.
            Dim other As cCode = TryCast(obj, cCode)
            ' The shared String.Equals is ordinal and case-sensitive, and it treats two Nothing
            ' values as equal: "A1" matches "A1" but not "a1", and two entries with no assigned
            ' code are equal.
            Return other IsNot Nothing AndAlso String.Equals(other.AssignedCd, AssignedCd)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Nothing hashes to 0, which keeps the hash consistent with Equals for entries without
            ' a code; changing AssignedCd while an entry sits in a hash-based collection would
            ' leave it under the wrong bucket.
            Return If(AssignedCd Is Nothing, 0, AssignedCd.GetHashCode())
        End Function
    End Class

    ''' <summary>
    ''' The wrapper that GetCodeList returns; the entries are reached through cCodeList.
    ''' </summary>
    Public Class cCodeDatasetEntity
        ''' <summary>
        ''' The field is read-only, so the list instance is fixed when the object is built; code
        ''' fills or reads this one list through the property and cannot replace it.
        ''' </summary>
        Private ReadOnly _cCodeList As New ClientList(Of cCode)

        Public ReadOnly Property cCodeList() As ClientList(Of cCode)
            Get
                Return _cCodeList
            End Get
        End Property
    End Class

End Namespace

Namespace CodeController.Interface.Services

    ''' <summary>
    ''' The service that provides code lists to Income/Residency.
    ''' </summary>
    Public Interface ICodeService
        ''' <summary>
        ''' The result carries its entries in cCodeList; the includeInactive flag is passed through
        ''' as given.
        ''' </summary>
        Function GetCodeList(ByVal codeName As CodeNameEnum, ByVal includeInactive As Boolean) As cCodeDatasetEntity
    End Interface

End Namespace

Namespace SystemParameterController.Interface.BusinessEntities

    ''' <summary>
    ''' A named system parameter with separate slots for a text, whole-number, decimal or min/max
    ''' value; a caller reads whichever slot its parameter uses.
    ''' </summary>
    Public Class cSystemParameter
        Private _name As String
        Private _characterValue As String
        ''' <summary>
        ''' The nullable numeric slots let an unset value (Nothing) be told apart from a stored 0.
        ''' </summary>
        Private _integerValue As Integer?
        Private _decimalValue As Decimal?
        ''' <summary>
        ''' PairMin and PairMax are separately nullable, so either bound can be missing while the
        ''' other is present.
        ''' </summary>
        Private _pairMin As Decimal?
        Private _pairMax As Decimal?

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Public Property CharacterValue() As String
            Get
                Return _characterValue
            End Get
            Set(ByVal value As String)
                _characterValue = value
            End Set
        End Property

        Public Property IntegerValue() As Integer?
            Get
                Return _integerValue
            End Get
            Set(ByVal value As Integer?)
                _integerValue = value
            End Set
        End Property

        Public Property DecimalValue() As Decimal?
            Get
                Return _decimalValue
            End Get
            Set(ByVal value As Decimal?)
                _decimalValue = value
            End Set
        End Property

        Public Property PairMin() As Decimal?
            Get
                Return _pairMin
            End Get
            Set(ByVal value As Decimal?)
                _pairMin = value
            End Set
        End Property

        Public Property PairMax() As Decimal?
            Get
                Return _pairMax
            End Get
            Set(ByVal value As Decimal?)
                _pairMax = value
            End Set
        End Property
    End Class

End Namespace

Namespace SystemParameterController.Interface.Services

    ''' <summary>
    ''' Callers must check the result for Nothing before reading any value slot, or they will get a
    ''' NullReferenceException.
    ''' </summary>
    Public Interface ISystemParameterService
        ''' <summary>
        ''' Nothing when there is no parameter of that name.
        ''' </summary>
        Function GetSystemParameter(ByVal name As String) As cSystemParameter
    End Interface

End Namespace

Namespace ErrorMessageController.Interface.BusinessEntities

    ''' <summary>
    ''' An error message looked up by number: the text shown to the user and an optional message box
    ''' type.
    ''' </summary>
    Public Class cErrorMessage
        Private _errorNumber As Integer
        Private _publicErrorDc As String
        ''' <summary>
        ''' Nullable, so a message may carry no message box type at all.
        ''' </summary>
        Private _messageBoxType As Integer?

        Public Property ErrorNumber() As Integer
            Get
                Return _errorNumber
            End Get
            Set(ByVal value As Integer)
                _errorNumber = value
            End Set
        End Property

        Public Property PublicErrorDc() As String
            Get
                Return _publicErrorDc
            End Get
            Set(ByVal value As String)
                _publicErrorDc = value
            End Set
        End Property

        Public Property MessageBoxType() As Integer?
            Get
                Return _messageBoxType
            End Get
            Set(ByVal value As Integer?)
                _messageBoxType = value
            End Set
        End Property
    End Class

End Namespace

Namespace ErrorMessageController.Interface.Services

    ''' <summary>
    ''' Looks up the cErrorMessage for a given error number.
    ''' </summary>
    Public Interface IErrorMessageService
        ''' <summary>
        ''' Returns a new object on every call, so callers may overwrite its text.
        ''' </summary>
        Function GetErrorMessage(ByVal errorNumber As Integer) As cErrorMessage
    End Interface

End Namespace

Namespace LoginController.Interface.Services

    ''' <summary>
    ''' Gives the current staff person's ID from GetStfpID; the other two members take an ID of that
    ''' same Guid type.
    ''' </summary>
    Public Interface ILoginService
        Function GetStfpID() As Guid
        ''' <summary>
        ''' Returns the user name for a staff person ID such as the one GetStfpID returns.
        ''' </summary>
        Function GetUserName(ByVal stfpId As Guid) As String
        ''' <summary>
        ''' Nothing when the staff person has no access to the unit on that date.
        ''' </summary>
        Function GetUnitAccess(ByVal stfpId As Guid, ByVal unitName As String, ByVal asOf As DateTimeOffset) As IUnitAccess
    End Interface

End Namespace

Namespace EligibilityCheckController.Interface.Services

    ''' <summary>
    ''' Supplies the income guideline amount that income entries are compared with.
    ''' </summary>
    Public Interface IEligibilityCheckService
        ''' <summary>
        ''' Both the household size and the result are nullable, so callers must handle a missing
        ''' size and a Nothing amount.
        ''' </summary>
        Function GetEligibilityIncomeGuidelineAmount(ByVal effectiveDt As Date, ByVal householdSize As Short?, ByVal determPeriodCd As String) As Decimal?
    End Interface

End Namespace

Namespace SignatureCaptureController.Interface.BusinessEntities

    ''' <summary>
    ''' The input to ISignatureCaptureService.GetSignature.
    ''' </summary>
    Public Class SignatureRequest
        Private _isEmbeddedControl As Boolean
        Private _signaturePadText As String
        ''' <summary>
        ''' A list of person types here, whereas SignatureResponse.PersonType holds a single string.
        ''' </summary>
        Private _personType As ClientList(Of String)
        Private _languageCd As String
        Private _signatureType As String

        Public Property IsEmbeddedControl() As Boolean
            Get
                Return _isEmbeddedControl
            End Get
            Set(ByVal value As Boolean)
                _isEmbeddedControl = value
            End Set
        End Property

        Public Property SignaturePadText() As String
            Get
                Return _signaturePadText
            End Get
            Set(ByVal value As String)
                _signaturePadText = value
            End Set
        End Property

        Public Property PersonType() As ClientList(Of String)
            Get
                Return _personType
            End Get
            Set(ByVal value As ClientList(Of String))
                _personType = value
            End Set
        End Property

        Public Property LanguageCd() As String
            Get
                Return _languageCd
            End Get
            Set(ByVal value As String)
                _languageCd = value
            End Set
        End Property

        Public Property SignatureType() As String
            Get
                Return _signatureType
            End Get
            Set(ByVal value As String)
                _signatureType = value
            End Set
        End Property
    End Class

    Public Class SignatureResponse
        ''' <summary>
        ''' The captured signature as raw bytes; Nothing until a value is set.
        ''' </summary>
        Private _imageCapture As Byte()
        Private _reasonCode As String
        Private _personType As String
        ''' <summary>
        ''' A Guid field, so it reads Guid.Empty until set.
        ''' </summary>
        Private _sppId As Guid
        Private _signaturePadText As String
        ''' <summary>
        ''' A text error that the response can carry back to the caller.
        ''' </summary>
        Private _errorMessage As String

        Public Property ImageCapture() As Byte()
            Get
                Return _imageCapture
            End Get
            Set(ByVal value As Byte())
                _imageCapture = value
            End Set
        End Property

        Public Property ReasonCode() As String
            Get
                Return _reasonCode
            End Get
            Set(ByVal value As String)
                _reasonCode = value
            End Set
        End Property

        Public Property PersonType() As String
            Get
                Return _personType
            End Get
            Set(ByVal value As String)
                _personType = value
            End Set
        End Property

        Public Property SPP_ID() As Guid
            Get
                Return _sppId
            End Get
            Set(ByVal value As Guid)
                _sppId = value
            End Set
        End Property

        Public Property SignaturePadText() As String
            Get
                Return _signaturePadText
            End Get
            Set(ByVal value As String)
                _signaturePadText = value
            End Set
        End Property

        Public Property ErrorMessage() As String
            Get
                Return _errorMessage
            End Get
            Set(ByVal value As String)
                _errorMessage = value
            End Set
        End Property
    End Class

End Namespace

Namespace SignatureCaptureController.Interface.Services

    ''' <summary>
    ''' Takes a filled SignatureRequest and returns a SignatureResponse.
    ''' </summary>
    Public Interface ISignatureCaptureService
        Function GetSignature(ByVal request As SignatureRequest) As SignatureResponse
    End Interface

End Namespace

Namespace Services.SystemAdministration.BusinessObjects

    ''' <summary>
    ''' The result of GetSignaturePadTextByCode.
    ''' </summary>
    Public Class SignaturePadDatasetEntity
        ''' <summary>
        ''' An array that stays Nothing until the property is set, so readers must check it before
        ''' indexing.
        ''' </summary>
        Private _signaturePadPromptList As String()

        Public Property SignaturePadPromptList() As String()
            Get
                Return _signaturePadPromptList
            End Get
            Set(ByVal value As String())
                _signaturePadPromptList = value
            End Set
        End Property
    End Class

End Namespace

Namespace SystemAdminCSProxyService

    ''' <summary>
    ''' Its parameters have the same names and types as SignatureRequest.SignatureType and
    ''' LanguageCd, so those request values can be passed straight in.
    ''' </summary>
    Public Interface ISystemAdminClinicService
        Function GetSignaturePadTextByCode(ByVal signatureType As String, ByVal languageCd As String) As SignaturePadDatasetEntity
    End Interface

End Namespace

Namespace SystemAdminProxyService

    ''' <summary>
    ''' An interface with no members.
    ''' </summary>
    Public Interface ISystemAdminProxyService
    End Interface

End Namespace
