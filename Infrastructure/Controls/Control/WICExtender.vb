Imports System.ComponentModel
Imports System.Text.RegularExpressions

Namespace Control

    ''' <summary>
    ''' Per-control settings: required labels are shown bold dark red, and text boxes given a value
    ''' type reject keys that would make their text invalid (Integer: digits, a leading '-' when
    ''' negatives are allowed; Money: digits, one '.', two decimals, IntegerLength digits before
    ''' the '.' when above 0).
    ''' </summary>
    Public Class WICExtender
        Inherits Component

        Private ReadOnly _settings As New Dictionary(Of System.Windows.Forms.Control, Settings)

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' Marks a label as required (bold, dark red); False restores its font and colour.
        ''' </summary>
        Public Sub SetRequired(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
            Dim item As Settings = SettingsOf(control)
            If item.Required = value Then Return
            item.Required = value
            If value Then
                item.Font = control.Font
                item.ForeColor = control.ForeColor
                control.Font = New Font(control.Font, FontStyle.Bold)
                control.ForeColor = Color.DarkRed
            Else
                control.Font = item.Font
                control.ForeColor = item.ForeColor
            End If
        End Sub

        Public Sub SetNeverResize(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
            SettingsOf(control).NeverResize = value
        End Sub

        Public Sub SetCanBeNegative(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
            SettingsOf(control).CanBeNegative = value
        End Sub

        Public Sub SetIntegerLength(ByVal control As System.Windows.Forms.Control, ByVal length As Integer)
            SettingsOf(control).IntegerLength = length
        End Sub

        Public Sub SetValueType(ByVal control As System.Windows.Forms.Control, ByVal value As AcceptedType)
            Dim item As Settings = SettingsOf(control)
            item.ValueType = value
            If TypeOf control Is TextBox AndAlso Not item.Hooked Then
                AddHandler control.KeyPress, AddressOf TextBox_KeyPress
                item.Hooked = True
            End If
        End Sub

        Private Function SettingsOf(ByVal control As System.Windows.Forms.Control) As Settings
            If Not _settings.ContainsKey(control) Then _settings.Add(control, New Settings())
            Return _settings(control)
        End Function

        ''' <summary>
        ''' Rejects the key when the text it would produce does not fit the box's value type.
        ''' Control characters such as backspace always pass.
        ''' </summary>
        Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            Dim item As Settings = _settings(box)
            If Char.IsControl(e.KeyChar) OrElse item.ValueType = AcceptedType.String Then Return
            Dim pattern As String
            If item.ValueType = AcceptedType.Integer Then
                pattern = If(item.CanBeNegative, "^-?[0-9]*$", "^[0-9]*$")
            Else
                pattern = "^[0-9]" & If(item.IntegerLength > 0, "{0," & item.IntegerLength & "}", "*") & "(\.[0-9]{0,2})?$"
            End If
            Dim text As String = box.Text.Remove(box.SelectionStart, box.SelectionLength).Insert(box.SelectionStart, e.KeyChar.ToString())
            e.Handled = Not Regex.IsMatch(text, pattern)
        End Sub

        Private Class Settings
            Public Required As Boolean
            Public Font As Font
            Public ForeColor As Color
            Public NeverResize As Boolean
            Public CanBeNegative As Boolean
            Public IntegerLength As Integer
            Public ValueType As AcceptedType
            Public Hooked As Boolean
        End Class

    End Class

End Namespace
