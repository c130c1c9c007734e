' Business entities of the ClinicServicesDataModule, written from their callers in src/.
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities.WICValidator

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' Base of the entities that are bound to controls: raises PropertyChanged when a setter changes a value.
    ''' </summary>
    Public MustInherit Class BindableEntity
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub OnPropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        ''' <summary>
        ''' Stores value in field and raises PropertyChanged; returns False and does nothing when the value is unchanged.
        ''' </summary>
        Protected Function SetProperty(Of T)(ByRef field As T, ByVal value As T, ByVal propertyName As String) As Boolean
            If EqualityComparer(Of T).Default.Equals(field, value) Then Return False
            field = value
            OnPropertyChanged(propertyName)
            Return True
        End Function

        ''' <summary>
        ''' Adds a self-validation result whose message is the number of an error message.
        ''' </summary>
        Protected Sub AddResult(ByVal results As ValidationResults, ByVal messageNumber As String, ByVal propertyName As String, ByVal ParamArray parameters As String())
            results.AddResult(New WICValidationResult(New List(Of String)(parameters), messageNumber, Me, propertyName, Nothing, Nothing))
        End Sub

    End Class

End Namespace
