' Stands in for the signature pad device behind the TALMEBEX signature capture service. It uses no data file: it
' answers from the request with a blank signature image.
Imports System.IO
Imports TALMEBEX.SignatureCaptureController.Interface.BusinessEntities
Imports TALMEBEX.SignatureCaptureController.Interface.Services

''' <summary>
''' A signature pad on which every signature comes back blank.
''' </summary>
Public Class SignaturePad
    Implements ISignatureCaptureService

    ''' <summary>
    ''' A white 400 x 100 PNG signed by the first non-blank person type of the request, with the request's pad text.
    ''' </summary>
    Public Function GetSignature(ByVal request As SignatureRequest) As SignatureResponse Implements ISignatureCaptureService.GetSignature
        Dim response As New SignatureResponse
        Using image As New Bitmap(400, 100), canvas As Graphics = Graphics.FromImage(image), stream As New MemoryStream()
            canvas.Clear(Color.White)
            image.Save(stream, Imaging.ImageFormat.Png)
            response.ImageCapture = stream.ToArray()
        End Using
        response.PersonType = request.PersonType.FirstOrDefault(Function(personType) Not String.IsNullOrWhiteSpace(personType))
        response.SignaturePadText = request.SignaturePadText
        response.SPP_ID = Guid.Empty
        Return response
    End Function

End Class
