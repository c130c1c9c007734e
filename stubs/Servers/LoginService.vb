' Stands in for the TALMEBEX login server; it computes its answers from the data file (Staff section).
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.LoginController.Interface.Services

''' <summary>
''' The logged-in staff person, staff names and the staff's dated access to security units.
''' </summary>
Public Class LoginService
    Inherits ClinicDataServer
    Implements ILoginService

    Public Sub New(ByVal dataPath As String)
        MyBase.New(dataPath)
    End Sub

    Public Function GetStfpID() As Guid Implements ILoginService.GetStfpID
        Return CType(Section("Staff", "StaffPerson").First(Function(person) person.@LoggedIn = "true").Attribute("ID"), Guid)
    End Function

    Public Function GetUserName(ByVal stfpId As Guid) As String Implements ILoginService.GetUserName
        Return StaffName(stfpId)
    End Function

    ''' <summary>
    ''' The access row of the staff person and unit whose FromDt and optional ToDt contain the date of asOf;
    ''' Nothing when there is none.
    ''' </summary>
    Public Function GetUnitAccess(ByVal stfpId As Guid, ByVal unitName As String, ByVal asOf As DateTimeOffset) As IUnitAccess Implements ILoginService.GetUnitAccess
        For Each row As XElement In Section("Staff", "StaffPerson").Where(Function(person) CType(person.Attribute("ID"), Guid) = stfpId).Elements("UnitAccess")
            If row.@Unit = unitName AndAlso CType(row.Attribute("FromDt"), Date) <= asOf.Date AndAlso (row.Attribute("ToDt") Is Nothing OrElse asOf.Date <= CType(row.Attribute("ToDt"), Date)) Then
                Return New UnitAccess(row)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The rights of one access row.
    ''' </summary>
    Private Class UnitAccess
        Implements IUnitAccess

        Private ReadOnly _canAdd As Boolean
        Private ReadOnly _canEdit As Boolean
        Private ReadOnly _canDelete As Boolean

        Public Sub New(ByVal row As XElement)
            _canAdd = CType(row.Attribute("CanAdd"), Boolean)
            _canEdit = CType(row.Attribute("CanEdit"), Boolean)
            _canDelete = CType(row.Attribute("CanDelete"), Boolean)
        End Sub

        Public ReadOnly Property CanAdd() As Boolean Implements IUnitAccess.CanAdd
            Get
                Return _canAdd
            End Get
        End Property

        Public ReadOnly Property CanEdit() As Boolean Implements IUnitAccess.CanEdit
            Get
                Return _canEdit
            End Get
        End Property

        Public ReadOnly Property CanDelete() As Boolean Implements IUnitAccess.CanDelete
            Get
                Return _canDelete
            End Get
        End Property

    End Class

End Class
