' Stands in for the TALMEBEX server side: the base of the stand-in services, which compute their answers from the
' data file ClinicData.xml instead of the real database.
Imports System.Globalization
Imports System.Reflection

''' <summary>
''' Loads the data file once, from the path given to the constructor, and fills entities from its elements.
''' </summary>
Public MustInherit Class ClinicDataServer

    Private ReadOnly _dataPath As String
    Private ReadOnly _data As XDocument

    Protected Sub New(ByVal dataPath As String)
        _dataPath = dataPath
        _data = XDocument.Load(dataPath)
    End Sub

    Protected ReadOnly Property DataPath() As String
        Get
            Return _dataPath
        End Get
    End Property

    Protected ReadOnly Property Data() As XDocument
        Get
            Return _data
        End Get
    End Property

    ''' <summary>
    ''' The elements named childName of the root's section sectionName.
    ''' </summary>
    Protected Function Section(ByVal sectionName As String, ByVal childName As String) As IEnumerable(Of XElement)
        Return _data.Root.Element(sectionName).Elements(childName)
    End Function

    ''' <summary>
    ''' The name of a staff person; Nothing for an unknown ID.
    ''' </summary>
    Protected Function StaffName(ByVal stfpId As Guid) As String
        Return Section("Staff", "StaffPerson").Where(Function(person) CType(person.Attribute("ID"), Guid) = stfpId).Select(Function(person) person.@Name).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Sets the property named by each attribute of element to the attribute's value (dates ISO 8601, numbers
    ''' invariant, byte arrays base64) and returns entity.
    ''' </summary>
    Protected Shared Function Fill(Of T)(ByVal entity As T, ByVal element As XElement) As T
        For Each attribute As XAttribute In element.Attributes()
            Dim member As PropertyInfo = entity.GetType().GetProperty(attribute.Name.LocalName)
            Dim type As Type = If(Nullable.GetUnderlyingType(member.PropertyType), member.PropertyType)
            Dim value As Object
            If type Is GetType(Guid) Then
                value = New Guid(attribute.Value)
            ElseIf type Is GetType(DateTimeOffset) Then
                value = DateTimeOffset.Parse(attribute.Value, CultureInfo.InvariantCulture)
            ElseIf type Is GetType(Byte()) Then
                value = Convert.FromBase64String(attribute.Value)
            Else
                value = Convert.ChangeType(attribute.Value, type, CultureInfo.InvariantCulture)
            End If
            member.SetValue(entity, value, Nothing)
        Next
        Return entity
    End Function

End Class
