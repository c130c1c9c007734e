' Stands in for the TALMEBEX system parameter server; it computes its answers from the data file (SystemParameters section).
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services

''' <summary>
''' The system parameters by name; every call returns a new object.
''' </summary>
Public Class SystemParameterService
    Inherits ClinicDataServer
    Implements ISystemParameterService

    Public Sub New(ByVal dataPath As String)
        MyBase.New(dataPath)
    End Sub

    ''' <summary>
    ''' The parameter with this name; Nothing when there is none.
    ''' </summary>
    Public Function GetSystemParameter(ByVal name As String) As cSystemParameter Implements ISystemParameterService.GetSystemParameter
        Dim parameter As XElement = Section("SystemParameters", "SystemParameter").FirstOrDefault(Function(item) item.@Name = name)
        If parameter Is Nothing Then
            Return Nothing
        End If
        Return Fill(New cSystemParameter, parameter)
    End Function

End Class
