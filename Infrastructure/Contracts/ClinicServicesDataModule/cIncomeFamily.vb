' Business entities of the ClinicServicesDataModule, written from their callers in src/.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' An economic unit of the benefit family, with its income determinations.
    ''' </summary>
    Public Class cIncomeFamily
        Inherits BindableEntity

        ''' <summary>
        ''' There is no constructor, so ID starts as Guid.Empty and InsertDt as
        ''' DateTimeOffset.MinValue until they are set. While EndDt is Nothing, ShortDate shows only
        ''' the start.
        ''' </summary>
        Private _id As Guid
        Private _insertDt As DateTimeOffset
        Private _endDt As DateTimeOffset?
        ''' <summary>
        ''' The live and deleted determination lists are separate ReadOnly instances, and nothing in
        ''' this class moves a determination between them.
        ''' </summary>
        Private ReadOnly _cIncomeDetermList As New ClientList(Of cIncomeDeterm)
        Private ReadOnly _cIncomeDetermDeletedList As New ClientList(Of cIncomeDeterm)

        Public Property ID() As Guid
            Get
                Return _id
            End Get
            Set(ByVal value As Guid)
                SetProperty(_id, value, "ID")
            End Set
        End Property

        Public Property InsertDt() As DateTimeOffset
            Get
                Return _insertDt
            End Get
            Set(ByVal value As DateTimeOffset)
                SetProperty(_insertDt, value, "InsertDt")
            End Set
        End Property

        Public Property EndDt() As DateTimeOffset?
            Get
                Return _endDt
            End Get
            Set(ByVal value As DateTimeOffset?)
                SetProperty(_endDt, value, "EndDt")
            End Set
        End Property

        ''' <summary>
        ''' The local start date, and " - " and the local end date when the unit has ended.
        ''' </summary>
        Public ReadOnly Property ShortDate() As String
            Get
                ' Each date is converted to the machine's local zone before the culture's "d"
                ' pattern is applied, so a date stored near midnight with another offset can show
                ' the neighbouring day. No PropertyChanged is raised for ShortDate, so a binding
                ' on it does not refresh when InsertDt or EndDt changes.
                Dim text As String = _insertDt.ToLocalTime().ToString("d")
                If _endDt.HasValue Then
                    text = text & " - " & _endDt.Value.ToLocalTime().ToString("d")
                End If
                Return text
            End Get
        End Property

        Public ReadOnly Property cIncomeDetermList() As ClientList(Of cIncomeDeterm)
            Get
                Return _cIncomeDetermList
            End Get
        End Property

        Public ReadOnly Property cIncomeDetermDeletedList() As ClientList(Of cIncomeDeterm)
            Get
                Return _cIncomeDetermDeletedList
            End Get
        End Property
    End Class

End Namespace
