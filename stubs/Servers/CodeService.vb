' Stands in for the TALMEBEX code table server; it computes its answers from the data file (Codes section).
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services

''' <summary>
''' The code lists; every call returns new code objects.
''' </summary>
Public Class CodeService
    Inherits ClinicDataServer
    Implements ICodeService

    Public Sub New(ByVal dataPath As String)
        MyBase.New(dataPath)
    End Sub

    ''' <summary>
    ''' The codes of one list in file order; only the active ("A") ones unless includeInactive.
    ''' </summary>
    Public Function GetCodeList(ByVal codeName As CodeNameEnum, ByVal includeInactive As Boolean) As cCodeDatasetEntity Implements ICodeService.GetCodeList
        Dim result As New cCodeDatasetEntity
        Dim codeList As XElement = Section("Codes", "CodeList").First(Function(list) list.@Name = codeName.ToString())
        For Each code As XElement In codeList.Elements("Code")
            If includeInactive OrElse code.@Status = "A" Then
                result.cCodeList.Add(Fill(New cCode, code))
            End If
        Next
        Return result
    End Function

End Class
