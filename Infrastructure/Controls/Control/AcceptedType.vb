Namespace Control

    ''' <summary>
    ''' The kind of value a text box or combo box accepts.
    ''' </summary>
    Public Enum AcceptedType
        [String]
        [Integer]
        Money
    End Enum

End Namespace
