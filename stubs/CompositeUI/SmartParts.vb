' Stand-in for the Composite UI Application Block's smart parts and workspaces
' (Microsoft.Practices.CompositeUI.SmartParts and .WinForms). Written from its callers in this repository;
' not the published library.
Imports System.Collections.ObjectModel

Namespace CompositeUI.SmartParts

    ''' <summary>
    ''' Marks a view that workspaces show.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Public NotInheritable Class SmartPartAttribute
        Inherits Attribute
    End Class

    Public Interface ISmartPartInfo
        Property Title() As String
        Property Description() As String
    End Interface

    Public Class SmartPartInfo
        Implements ISmartPartInfo

        Private _title As String
        Private _description As String

        Public Property Title() As String Implements ISmartPartInfo.Title
            Get
                Return _title
            End Get
            Set(ByVal value As String)
                _title = value
            End Set
        End Property

        Public Property Description() As String Implements ISmartPartInfo.Description
            Get
                Return _description
            End Get
            Set(ByVal value As String)
                _description = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A place in the shell that shows smart parts.
    ''' </summary>
    Public Interface IWorkspace
        ReadOnly Property SmartParts() As ReadOnlyCollection(Of Object)
        Sub Show(ByVal smartPart As Object)
        Sub Show(ByVal smartPart As Object, ByVal smartPartInfo As ISmartPartInfo)
        Sub Close(ByVal smartPart As Object)
    End Interface

End Namespace

Namespace CompositeUI.WinForms

    ''' <summary>
    ''' How a window workspace shows a smart part: its title and whether the window has a control box.
    ''' </summary>
    Public Class WindowSmartPartInfo
        Inherits SmartParts.SmartPartInfo

        Private _controlBox As Boolean = True

        Public Property ControlBox() As Boolean
            Get
                Return _controlBox
            End Get
            Set(ByVal value As Boolean)
                _controlBox = value
            End Set
        End Property
    End Class

End Namespace
