' Reuses the shared infrastructure command names unchanged, adding none.
Namespace Constants

    Public Class CommandNames
        Inherits TALMEBEX.Infrastructure.Interface.Constants.CommandNames

    End Class
End Namespace
