' Stands in for the TALMEBEX system administration server; it computes its answers from the data file (SignaturePadPrompts section).
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SystemAdminCSProxyService

''' <summary>
''' The prompt lines shown on the signature pad.
''' </summary>
Public Class SystemAdminClinicService
    Inherits ClinicDataServer
    Implements ISystemAdminClinicService

    Public Sub New(ByVal dataPath As String)
        MyBase.New(dataPath)
    End Sub

    ''' <summary>
    ''' The prompt lines for the signature type and language; an empty array for an unknown pair.
    ''' </summary>
    Public Function GetSignaturePadTextByCode(ByVal signatureType As String, ByVal languageCd As String) As SignaturePadDatasetEntity Implements ISystemAdminClinicService.GetSignaturePadTextByCode
        Dim prompt As XElement = Section("SignaturePadPrompts", "SignaturePadPrompt").FirstOrDefault(Function(item) item.@SignatureType = signatureType AndAlso item.@LanguageCd = languageCd)
        Dim result As New SignaturePadDatasetEntity
        If prompt Is Nothing Then
            result.SignaturePadPromptList = New String() {}
        Else
            result.SignaturePadPromptList = prompt.Elements("Line").Select(Function(line) line.Value).ToArray()
        End If
        Return result
    End Function

End Class
