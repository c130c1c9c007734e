Namespace Constants

    Public Class CommandNames
    End Class

    Public Class UIExtensionSiteNames
    End Class

    Public Class WorkspaceNames
        Public Const MainWorkspace As String = "MainWorkspace"
        Public Const ModalWindows As String = "ModalWindows"
    End Class

    ''' <summary>
    ''' Topics the shell raises for the open clinic service view, and the topic its system messages go out on.
    ''' </summary>
    Public Class EventTopicNames
        Public Const Save As String = "Save"
        Public Const RefreshFamily As String = "RefreshFamily"
        Public Const CloseView As String = "CloseView"
        Public Const SystemMessages As String = "SystemMessages"
    End Class

End Namespace
