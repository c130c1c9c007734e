Namespace My.Resources

    ''' <summary>
    ''' The module's own resources, embedded in its assembly.
    ''' </summary>
    Friend Module Resources

        ''' <summary>
        ''' The calculator column's picture (a blank placeholder).
        ''' </summary>
        Friend ReadOnly Property Calculator() As Bitmap
            Get
                Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("Calculator.png"))
            End Get
        End Property

    End Module

End Namespace
