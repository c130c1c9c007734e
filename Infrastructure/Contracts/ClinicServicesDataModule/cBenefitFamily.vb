' Business entities of the ClinicServicesDataModule, written from their callers in src/.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' The family open in the client: its economic units, participants, address and signatures.
    ''' </summary>
    Public Class cBenefitFamily
        Private _id As Guid
        ''' <summary>
        ''' No constructor sets the ID, so a new family holds Guid.Empty until a caller assigns one.
        ''' The fields are plain, and assigning them raises no PropertyChanged, because the class
        ''' does not inherit BindableEntity.
        ''' </summary>
        Private ReadOnly _cIncomeFamilyList As New ClientList(Of cIncomeFamily)
        ''' <summary>
        ''' The three list fields are ReadOnly, so each family keeps one list instance for its whole
        ''' life. The getters hand out that same instance, so callers change a family's units,
        ''' participants and signatures by editing the list contents, never by replacing the list.
        ''' </summary>
        Private ReadOnly _allParticipants As New ClientList(Of cParticipant)
        Private _proxy As String
        ''' <summary>
        ''' This is Nothing until assigned. The address is held by reference, so setting the
        ''' properties of a cFamilyAddress that other code also holds changes the address seen here
        ''' too.
        ''' </summary>
        Private _currentPhysicalAddress As cFamilyAddress
        Private ReadOnly _cSignatureImageList As New ClientList(Of cSignatureImage)
        Private _outputLanguageCd As String

        Public Property ID() As Guid
            Get
                Return _id
            End Get
            Set(ByVal value As Guid)
                _id = value
            End Set
        End Property

        Public ReadOnly Property cIncomeFamilyList() As ClientList(Of cIncomeFamily)
            Get
                Return _cIncomeFamilyList
            End Get
        End Property

        Public ReadOnly Property AllParticipants() As ClientList(Of cParticipant)
            Get
                Return _allParticipants
            End Get
        End Property

        ''' <summary>
        ''' A new list of the participants whose EndDt is empty or later than now.
        ''' </summary>
        Public ReadOnly Property CurrentParticipants() As ClientList(Of cParticipant)
            Get
                ' A fresh list is built on every read, so adding to or removing from the result
                ' never changes AllParticipants, and two reads return different list objects. The
                ' filter is checked against the clock at the moment of each read.
                Dim current As New ClientList(Of cParticipant)
                For Each participant As cParticipant In _allParticipants
                    ' The comparison is strict, so a participant whose EndDt equals now is already
                    ' left out. A participant that ends in one hour is kept now and dropped by a
                    ' read made after that hour; one with no EndDt is always kept.
                    If Not participant.EndDt.HasValue OrElse participant.EndDt.Value > DateTimeOffset.Now Then
                        current.Add(participant)
                    End If
                Next
                Return current
            End Get
        End Property

        ''' <summary>
        ''' The name of the family's proxy; Nothing when the family has no proxy.
        ''' </summary>
        Public Property Proxy() As String
            Get
                Return _proxy
            End Get
            Set(ByVal value As String)
                _proxy = value
            End Set
        End Property

        Public Property CurrentPhysicalAddress() As cFamilyAddress
            Get
                Return _currentPhysicalAddress
            End Get
            Set(ByVal value As cFamilyAddress)
                _currentPhysicalAddress = value
            End Set
        End Property

        Public ReadOnly Property cSignatureImageList() As ClientList(Of cSignatureImage)
            Get
                Return _cSignatureImageList
            End Get
        End Property

        Public Property OutputLanguageCd() As String
            Get
                Return _outputLanguageCd
            End Get
            Set(ByVal value As String)
                _outputLanguageCd = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The data source type of the view's benefit family binding.
    ''' </summary>
    Public Class cBenefitFamilyDatasetEntity
        ''' <summary>
        ''' The list is ReadOnly, so anything bound to it keeps pointing at the same instance, and
        ''' families are added to and removed from it in place.
        ''' </summary>
        Private ReadOnly _cBenefitFamilyList As New ClientList(Of cBenefitFamily)

        Public ReadOnly Property cBenefitFamilyList() As ClientList(Of cBenefitFamily)
            Get
                Return _cBenefitFamilyList
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This is a plain holder of the address parts with no checks, so any of them may be Nothing.
    ''' ZipCode and ZipPlus4 are stored separately and are never joined or compared here.
    ''' </summary>
    Public Class cFamilyAddress
        Private _streetAddrLine1 As String
        Private _streetAddrLine2 As String
        Private _apartment As String
        Private _city As String
        Private _state As String
        Private _zipCode As String
        Private _zipPlus4 As String

        Public Property StreetAddrLine1() As String
            Get
                Return _streetAddrLine1
            End Get
            Set(ByVal value As String)
                _streetAddrLine1 = value
            End Set
        End Property

        Public Property StreetAddrLine2() As String
            Get
                Return _streetAddrLine2
            End Get
            Set(ByVal value As String)
                _streetAddrLine2 = value
            End Set
        End Property

        Public Property Apartment() As String
            Get
                Return _apartment
            End Get
            Set(ByVal value As String)
                _apartment = value
            End Set
        End Property

        Public Property City() As String
            Get
                Return _city
            End Get
            Set(ByVal value As String)
                _city = value
            End Set
        End Property

        Public Property State() As String
            Get
                Return _state
            End Get
            Set(ByVal value As String)
                _state = value
            End Set
        End Property

        Public Property ZipCode() As String
            Get
                Return _zipCode
            End Get
            Set(ByVal value As String)
                _zipCode = value
            End Set
        End Property

        Public Property ZipPlus4() As String
            Get
                Return _zipPlus4
            End Get
            Set(ByVal value As String)
                _zipPlus4 = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A signature (or the reason there is none) captured for a benefit family.
    ''' </summary>
    Public Class cSignatureImage
        ''' <summary>
        ''' ID and BF_ID come from the constructor. The other fields keep their type defaults
        ''' (Nothing, Guid.Empty, DateTimeOffset.MinValue) until a caller sets them, so CaptureDt
        ''' reads as MinValue until it is assigned.
        ''' </summary>
        Private _id As Guid
        Private _bfId As Guid
        Private _capturedImage As Byte()
        Private _captureDt As DateTimeOffset
        Private _noSignatureReasonCd As String
        Private _personType As String
        Private _sppId As Guid
        Private _userText As String
        Private _insertStfpId As Guid
        Private _isNew As Boolean

        ''' <summary>
        ''' This is the only constructor, so each signature starts tied to a family: it gets a new
        ''' ID from Guid.NewGuid, takes the given family ID as BF_ID and is marked new. Declaring it
        ''' removes the implicit parameterless constructor, so New() without a family ID does not
        ''' compile.
        ''' </summary>
        Public Sub New(ByVal benefitFamilyId As Guid)
            _id = Guid.NewGuid()
            _bfId = benefitFamilyId
            _isNew = True
        End Sub

        Public Property ID() As Guid
            Get
                Return _id
            End Get
            Set(ByVal value As Guid)
                _id = value
            End Set
        End Property

        Public Property BF_ID() As Guid
            Get
                Return _bfId
            End Get
            Set(ByVal value As Guid)
                _bfId = value
            End Set
        End Property

        ''' <summary>
        ''' The property returns and stores the array reference itself, so changing the bytes of the
        ''' returned array changes the stored image.
        ''' </summary>
        Public Property CapturedImage() As Byte()
            Get
                Return _capturedImage
            End Get
            Set(ByVal value As Byte())
                _capturedImage = value
            End Set
        End Property

        Public Property CaptureDt() As DateTimeOffset
            Get
                Return _captureDt
            End Get
            Set(ByVal value As DateTimeOffset)
                _captureDt = value
            End Set
        End Property

        Public Property NoSignatureReasonCd() As String
            Get
                Return _noSignatureReasonCd
            End Get
            Set(ByVal value As String)
                _noSignatureReasonCd = value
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

        Public Property UserText() As String
            Get
                Return _userText
            End Get
            Set(ByVal value As String)
                _userText = value
            End Set
        End Property

        Public Property InsertStfpId() As Guid
            Get
                Return _insertStfpId
            End Get
            Set(ByVal value As Guid)
                _insertStfpId = value
            End Set
        End Property

        ''' <summary>
        ''' Only the constructor sets this to True, and nothing in this class clears it.
        ''' </summary>
        Public Property isNew() As Boolean
            Get
                Return _isNew
            End Get
            Set(ByVal value As Boolean)
                _isNew = value
            End Set
        End Property
    End Class

End Namespace
