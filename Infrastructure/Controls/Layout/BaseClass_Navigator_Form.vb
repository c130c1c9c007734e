Namespace Layout

    ''' <summary>
    ''' Base of the family panels: a header, the family navigator under it, and the modified user
    ''' and date at the bottom right. Derived panels set TopLevel False and are hosted in a panel.
    ''' The family navigator's next and previous buttons move its BindingSource; the On...Click
    ''' helpers act on its child navigator.
    ''' </summary>
    Public Class BaseClass_Navigator_Form
        Inherits Form

        Protected Friend WithEvents baseNavigatorUserControl As Control.NavigatorUserControl
        Protected Friend WithEvents lblmodifiedDate As Label
        Protected Friend WithEvents lblModifiedUser As Label
        Protected Friend WithEvents txtFocus As TextBox
        Protected _enableValidate As Boolean
        Protected _canAdd As Boolean
        Protected _canEdit As Boolean
        Protected _canDelete As Boolean

        Private ReadOnly _lblHeader As Label

        Public Sub New()
            SuspendLayout()
            FormBorderStyle = FormBorderStyle.None
            ClientSize = New Size(800, 500)
            _lblHeader = New Label With {.Name = "lblHeader", .Dock = DockStyle.Top, .Height = 24, .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font("Tahoma", 10.0!, FontStyle.Bold), .BackColor = Color.MidnightBlue, .ForeColor = Color.WhiteSmoke}
            baseNavigatorUserControl = New Control.NavigatorUserControl With {.Name = "baseNavigatorUserControl", .Location = New Point(0, 25), .Size = New Size(800, 25)}
            lblModifiedUser = New Label With {.Name = "lblModifiedUser", .Location = New Point(440, 482), .Size = New Size(200, 16), .TextAlign = ContentAlignment.MiddleRight, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            lblmodifiedDate = New Label With {.Name = "lblmodifiedDate", .Location = New Point(645, 482), .Size = New Size(150, 16), .TextAlign = ContentAlignment.MiddleRight, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            txtFocus = New TextBox With {.Name = "txtFocus", .Location = New Point(0, 480), .Width = 1, .BorderStyle = BorderStyle.None, .TabStop = False, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
            Controls.AddRange(New System.Windows.Forms.Control() {baseNavigatorUserControl, lblModifiedUser, lblmodifiedDate, txtFocus, _lblHeader})
            ResumeLayout(False)
        End Sub

        Public Property HeaderText() As String
            Get
                Return _lblHeader.Text
            End Get
            Set(ByVal value As String)
                _lblHeader.Text = value
            End Set
        End Property

        ''' <summary>
        ''' The family navigator (baseNavigatorUserControl).
        ''' </summary>
        Public ReadOnly Property NavigatorControl() As Control.NavigatorUserControl
            Get
                Return baseNavigatorUserControl
            End Get
        End Property

        ''' <summary>
        ''' Derived panels switch their editable controls here; the base has none.
        ''' </summary>
        Protected Overridable Sub MakeReadOnly(ByVal value As Boolean)
        End Sub

        ''' <summary>
        ''' Switches the panel to edit mode, puts the child navigator in add mode and adds a new item to its
        ''' source, making it current.
        ''' </summary>
        Protected Sub OnAddNewItemClick()
            Dim child As Control.NavigatorUserControl = baseNavigatorUserControl.MychildNavigator
            MakeReadOnly(False)
            child.CurrentlyAdding = True
            child.BindingSource.AddNew()
        End Sub

        Protected Sub OnEditItemClick()
            baseNavigatorUserControl.MychildNavigator.CurrentlyEditing = True
        End Sub

        Protected Sub OnMoveNextItemClick()
            baseNavigatorUserControl.MychildNavigator.BindingSource.MoveNext()
        End Sub

        Protected Sub OnMovePreviousItemClick()
            baseNavigatorUserControl.MychildNavigator.BindingSource.MovePrevious()
        End Sub

        Private Sub baseNavigatorUserControl_MoveNextItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.MoveNextItemClick
            baseNavigatorUserControl.BindingSource.MoveNext()
        End Sub

        Private Sub baseNavigatorUserControl_MovePreviousItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.MovePreviousItemClick
            baseNavigatorUserControl.BindingSource.MovePrevious()
        End Sub

    End Class

End Namespace
