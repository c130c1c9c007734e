' Stands in for the TALMEBEX error message server; it computes its answers from the data file (ErrorMessages section).
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services

''' <summary>
''' The error messages by number; every call returns a new object, since callers format its text in place.
''' </summary>
Public Class ErrorMessageService
    Inherits ClinicDataServer
    Implements IErrorMessageService

    Public Sub New(ByVal dataPath As String)
        MyBase.New(dataPath)
    End Sub

    ''' <summary>
    ''' The message with this number; for an unknown number, a message of type 16 saying so.
    ''' </summary>
    Public Function GetErrorMessage(ByVal errorNumber As Integer) As cErrorMessage Implements IErrorMessageService.GetErrorMessage
        Dim message As XElement = Section("ErrorMessages", "ErrorMessage").FirstOrDefault(Function(item) CInt(item.@ErrorNumber) = errorNumber)
        If message Is Nothing Then
            Return New cErrorMessage With {.ErrorNumber = errorNumber, .MessageBoxType = 16, .PublicErrorDc = "Error message " & errorNumber & " was not found."}
        End If
        Return Fill(New cErrorMessage, message)
    End Function

End Class
