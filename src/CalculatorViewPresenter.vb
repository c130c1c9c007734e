' Holds an income amount and type for a modal calculator view, and publishes them globally as a
' CalculatedIncome when the view closes through OnCloseView. OnViewReady must run first: it
' fetches the modal window workspace from the WorkItem and sets its CanClose to False.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Library.UI
Imports Microsoft.Practices.CompositeUI.EventBroker

Public Class CalculatorViewPresenter
    Inherits Presenter(Of ICalculatorView)

    Private _income As Decimal
    Private _incomeType As String
    Private _myWorkSpace As WindowWorkspace

    Friend ReadOnly Property MyWorkSpace() As WindowWorkspace
        Get
            Return _myWorkSpace
        End Get
    End Property

    <EventPublication(Constants.EventTopicNames.IncomeCalculatorResponse, PublicationScope.Global)> _
 Public Event SendResponse As EventHandler(Of EventArgs(Of CalculatedIncome))

    Public Overrides Sub OnViewReady()
        _myWorkSpace = CType(WorkItem.Workspaces(Constants.WorkspaceNames.ModalWindows), WindowWorkspace)
        ' Set before the base OnViewReady call runs.
        _myWorkSpace.CanClose = False
        MyBase.OnViewReady()
    End Sub

    Public Sub OnCloseView()
        ' An income of zero or less closes the view without publishing, and so does the default of
        ' zero when Income was never set: 0 sends nothing, while 1500 sends one event.
        If (_income > 0) Then
            Dim ci As New CalculatedIncome
            ci.Income = _income
            ci.IncomeType = _incomeType
            RaiseEvent SendResponse(Me, New EventArgs(Of CalculatedIncome)(ci))
        End If
        MyBase.CloseView()
    End Sub

    Public Property Income() As Decimal
        Get
            Return _income
        End Get
        Set(ByVal Value As Decimal)
            _income = Value
        End Set
    End Property

    Public Property IncomeType() As String
        Get
            Return _incomeType
        End Get
        Set(ByVal Value As String)
            _incomeType = Value
        End Set
    End Property

End Class

''' <summary>
''' Payload of SendResponse, filled from the presenter's income and type at close time.
''' </summary>
Public Class CalculatedIncome
    Private _Income As Decimal
    Private _IncomeType As String

    Public Property Income() As Decimal
        Get
            Return _Income
        End Get
        Set(ByVal value As Decimal)
            _Income = value
        End Set
    End Property

    Public Property IncomeType() As String
        Get
            Return _IncomeType
        End Get
        Set(ByVal value As String)
            _IncomeType = value
        End Set
    End Property
End Class
