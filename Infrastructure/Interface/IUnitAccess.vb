''' <summary>
''' What the logged-in staff person may do in one security unit.
''' </summary>
Public Interface IUnitAccess
    ReadOnly Property CanAdd() As Boolean
    ReadOnly Property CanEdit() As Boolean
    ReadOnly Property CanDelete() As Boolean
End Interface

Namespace Services

    ''' <summary>
    ''' Translates entities between the client and the services; modules register their translators in it.
    ''' </summary>
    Public Interface IEntityTranslatorService
    End Interface

End Namespace
