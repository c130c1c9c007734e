Imports System.Globalization

Namespace Control

    ''' <summary>
    ''' Shared layout and arithmetic of the income calculators: a caption over a column of
    ''' labelled text boxes that accept money-like input. AvgIncome averages the boxes that hold a
    ''' number, rounded to cents away from zero, and is 0 when none does.
    ''' </summary>
    Public MustInherit Class IncomeCalculatorBase
        Inherits UserControl

        Private ReadOnly _boxes As New List(Of TextBox)
        Private ReadOnly _extender As New WICExtender()

        Protected Sub New(ByVal caption As String)
            Controls.Add(New Label With {.Text = caption, .Location = New Point(10, 10), .Size = New Size(560, 20)})
        End Sub

        Public Overridable ReadOnly Property AvgIncome() As Decimal
            Get
                Return Math.Round(Average(_boxes), 2, MidpointRounding.AwayFromZero)
            End Get
        End Property

        Public Sub ClearTextBoxes()
            For Each box As TextBox In _boxes
                box.Clear()
            Next
        End Sub

        ''' <summary>
        ''' Adds a labelled box under the previous one.
        ''' </summary>
        Protected Function AddTextBox(ByVal name As String, ByVal caption As String) As TextBox
            Dim top As Integer = 40 + 28 * _boxes.Count
            Controls.Add(New Label With {.Text = caption, .Location = New Point(10, top), .Size = New Size(170, 20), .TextAlign = ContentAlignment.MiddleRight})
            Dim box As New TextBox With {.Name = name, .Location = New Point(185, top), .Width = 100, .TabIndex = _boxes.Count, .TextAlign = HorizontalAlignment.Right}
            _extender.SetValueType(box, AcceptedType.Money)
            Controls.Add(box)
            _boxes.Add(box)
            Return box
        End Function

        ''' <summary>
        ''' Adds count boxes named namePrefix1.. and captioned by captionFormat with the box number.
        ''' </summary>
        Protected Function AddTextBoxes(ByVal namePrefix As String, ByVal captionFormat As String, ByVal count As Integer) As List(Of TextBox)
            Dim boxes As New List(Of TextBox)
            For number As Integer = 1 To count
                boxes.Add(AddTextBox(namePrefix & number, String.Format(captionFormat, number)))
            Next
            Return boxes
        End Function

        ''' <summary>
        ''' The unrounded average of the boxes that hold a number; 0 when none does.
        ''' </summary>
        Protected Shared Function Average(ByVal boxes As IEnumerable(Of TextBox)) As Decimal
            Dim values As New List(Of Decimal)
            For Each box As TextBox In boxes
                Dim value As Decimal
                If Decimal.TryParse(box.Text, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, value) Then values.Add(value)
            Next
            If values.Count = 0 Then Return 0
            Return values.Sum() / values.Count
        End Function

    End Class

End Namespace
