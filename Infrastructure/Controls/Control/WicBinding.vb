Namespace Control

    ''' <summary>
    ''' The product's data binding; it behaves as a plain Binding.
    ''' </summary>
    Public Class WicBinding
        Inherits Binding

        Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean)
            MyBase.New(propertyName, dataSource, dataMember, formattingEnabled)
        End Sub

    End Class

End Namespace
