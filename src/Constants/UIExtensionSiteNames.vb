' Reuses the shared UI extension site names unchanged, adding none.
Namespace Constants

Public Class UIExtensionSiteNames
    Inherits TALMEBEX.Infrastructure.Interface.Constants.UIExtensionSiteNames

End Class
End Namespace
