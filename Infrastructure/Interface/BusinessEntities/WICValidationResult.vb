Imports Microsoft.Practices.EnterpriseLibrary.Validation

Namespace BusinessEntities.WICValidator

    ''' <summary>
    ''' A validation result whose Message is the number of an error message; Parameters fill that message's
    ''' placeholders.
    ''' </summary>
    Public Class WICValidationResult
        Inherits ValidationResult

        Private ReadOnly _parameters As String()

        Public Sub New(ByVal parameters As List(Of String), ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Object)
            MyBase.New(message, target, key, tag, validator)
            If parameters Is Nothing Then
                _parameters = New String() {}
            Else
                _parameters = parameters.ToArray()
            End If
        End Sub

        Public ReadOnly Property Parameters() As String()
            Get
                Return _parameters
            End Get
        End Property
    End Class

End Namespace
