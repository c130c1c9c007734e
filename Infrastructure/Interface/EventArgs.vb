''' <summary>
''' Event data of one value.
''' </summary>
Public Class EventArgs(Of T)
    Inherits System.EventArgs

    ''' <summary>
    ''' Set only by the constructor, so handlers read through Data exactly the value the raiser
    ''' passed; the system-messages event of the clinic service presenters carries its error-message
    ''' list here.
    ''' </summary>
    Private ReadOnly _data As T

    Public Sub New(ByVal data As T)
        _data = data
    End Sub

    Public ReadOnly Property Data() As T
        Get
            Return _data
        End Get
    End Property
End Class

''' <summary>
''' Event data of five values.
''' </summary>
Public Class EventArgs(Of T1, T2, T3, T4, T5)
    Inherits System.EventArgs

    ''' <summary>
    ''' These read-only fields cannot be reassigned after construction, so each handler of one event
    ''' sees the same five values.
    ''' </summary>
    Private ReadOnly _data1 As T1
    Private ReadOnly _data2 As T2
    Private ReadOnly _data3 As T3
    Private ReadOnly _data4 As T4
    Private ReadOnly _data5 As T5

    ''' <summary>
    ''' Each argument goes to the field of its position, so Data1 through Data5 return them in the
    ''' order the raiser passed them.
    ''' </summary>
    Public Sub New(ByVal data1 As T1, ByVal data2 As T2, ByVal data3 As T3, ByVal data4 As T4, ByVal data5 As T5)
        _data1 = data1
        _data2 = data2
        _data3 = data3
        _data4 = data4
        _data5 = data5
    End Sub

    Public ReadOnly Property Data1() As T1
        Get
            Return _data1
        End Get
    End Property

    Public ReadOnly Property Data2() As T2
        Get
            Return _data2
        End Get
    End Property

    Public ReadOnly Property Data3() As T3
        Get
            Return _data3
        End Get
    End Property

    Public ReadOnly Property Data4() As T4
        Get
            Return _data4
        End Get
    End Property

    Public ReadOnly Property Data5() As T5
        Get
            Return _data5
        End Get
    End Property
End Class
