' Business entities of the ClinicServicesDataModule, written from their callers in src/.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' A participant of the benefit family, with the economic units and adjunct eligibilities it belongs to.
    ''' </summary>
    Public Class cParticipant
        ''' <summary>
        ''' These are plain fields, not BindableEntity fields, so assigning any property here raises
        ''' no PropertyChanged and bound views do not refresh on their own.
        ''' </summary>
        Private _id As Guid
        ''' <summary>
        ''' Nothing means the participant has not ended. cBenefitFamily.CurrentParticipants keeps a
        ''' participant only while this is Nothing or later than now.
        ''' </summary>
        Private _endDt As DateTimeOffset?
        ''' <summary>
        ''' This is Nothing until a caller assigns one, so it needs a null check before
        ''' ApplicationTypeCd is read through it.
        ''' </summary>
        Private _currentApplication As cApplication
        ''' <summary>
        ''' The three lists are ReadOnly, one instance each per participant. The getters return
        ''' those instances, so links and eligibilities are added and removed in place.
        ''' </summary>
        Private ReadOnly _cParticipantIncFamilyList As New ClientList(Of cParticipantIncFamily)
        Private ReadOnly _cAdjunctEligibilityList As New ClientList(Of cAdjunctEligibility)
        ''' <summary>
        ''' Deleted eligibilities are kept apart from cAdjunctEligibilityList, and nothing in this
        ''' class moves one between the two lists.
        ''' </summary>
        Private ReadOnly _cAdjunctEligibilityDeletedList As New ClientList(Of cAdjunctEligibility)

        Public Property ID() As Guid
            Get
                Return _id
            End Get
            Set(ByVal value As Guid)
                _id = value
            End Set
        End Property

        Public Property EndDt() As DateTimeOffset?
            Get
                Return _endDt
            End Get
            Set(ByVal value As DateTimeOffset?)
                _endDt = value
            End Set
        End Property

        Public Property CurrentApplication() As cApplication
            Get
                Return _currentApplication
            End Get
            Set(ByVal value As cApplication)
                _currentApplication = value
            End Set
        End Property

        Public ReadOnly Property cParticipantIncFamilyList() As ClientList(Of cParticipantIncFamily)
            Get
                Return _cParticipantIncFamilyList
            End Get
        End Property

        Public ReadOnly Property cAdjunctEligibilityList() As ClientList(Of cAdjunctEligibility)
            Get
                Return _cAdjunctEligibilityList
            End Get
        End Property

        Public ReadOnly Property cAdjunctEligibilityDeletedList() As ClientList(Of cAdjunctEligibility)
            Get
                Return _cAdjunctEligibilityDeletedList
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Links a participant to an economic unit.
    ''' </summary>
    Public Class cParticipantIncFamily
        ''' <summary>
        ''' This holds only the unit's key as a Guid, not the cIncomeFamily object, and it is
        ''' Guid.Empty until set.
        ''' </summary>
        Private _incFId As Guid

        Public Property IncF_ID() As Guid
            Get
                Return _incFId
            End Get
            Set(ByVal value As Guid)
                _incFId = value
            End Set
        End Property
    End Class

    Public Class cApplication
        ''' <summary>
        ''' This is plain text with no check against the known codes, and it is Nothing until set.
        ''' </summary>
        Private _applicationTypeCd As String

        ''' <summary>
        ''' "REG", "PREC", ...
        ''' </summary>
        Public Property ApplicationTypeCd() As String
            Get
                Return _applicationTypeCd
            End Get
            Set(ByVal value As String)
                _applicationTypeCd = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' An adjunct eligibility of a participant, resting on an income determination.
    ''' </summary>
    Public Class cAdjunctEligibility
        Private _id As Guid
        ''' <summary>
        ''' This is the key of the income determination, held as a Guid rather than as an object,
        ''' like cIncomeDetermDetail.IncD_ID. It is Guid.Empty until set.
        ''' </summary>
        Private _incDId As Guid

        Public Property ID() As Guid
            Get
                Return _id
            End Get
            Set(ByVal value As Guid)
                _id = value
            End Set
        End Property

        Public Property IncD_ID() As Guid
            Get
                Return _incDId
            End Get
            Set(ByVal value As Guid)
                _incDId = value
            End Set
        End Property
    End Class

End Namespace
