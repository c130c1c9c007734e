' Reuses the shared workspace names unchanged, adding none.
Namespace Constants

Public Class WorkspaceNames
    Inherits TALMEBEX.Infrastructure.Interface.Constants.WorkspaceNames

End Class
End Namespace
