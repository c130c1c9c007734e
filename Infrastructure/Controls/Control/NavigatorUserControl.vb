Imports System.ComponentModel

Namespace Control

    ''' <summary>
    ''' A record navigator over a BindingSource: a caption, previous and next buttons around the
    ''' current item's display text and position, and add, edit and delete buttons. The buttons
    ''' only raise events; the owning form moves or changes the BindingSource.
    ''' </summary>
    Public Class NavigatorUserControl
        Inherits UserControl

        ''' <summary>
        ''' These events are the only output of the buttons: a handler must move the BindingSource,
        ''' add to it or change it, and the display then follows through BindingSource_Changed.
        ''' </summary>
        Public Event AddNewItemClick As EventHandler
        Public Event EditItemClick As EventHandler
        Public Event DeleteItemClick As EventHandler
        Public Event MoveNextItemClick As EventHandler
        Public Event MovePreviousItemClick As EventHandler

        ''' <summary>
        ''' Declared WithEvents so BindingSource_Changed is attached to whatever source is assigned;
        ''' assigning a new source detaches the handler from the old one.
        ''' </summary>
        Private WithEvents _bindingSource As System.Windows.Forms.BindingSource
        ''' <summary>
        ''' While this is empty, lblCurrent stays blank even when there is a current item.
        ''' </summary>
        Private _displayMember As String = String.Empty
        Private _valueMember As String = String.Empty
        Private _enableNavigation As Boolean = True
        Private _addIsUsed As Boolean = True
        Private _editIsUsed As Boolean = True
        Private _deleteIsUsed As Boolean = True
        Private _addIsEnabled As Boolean = True
        Private _editIsEnabled As Boolean = True
        Private _deleteIsEnabled As Boolean = True
        ''' <summary>
        ''' The rights start True, so until SetSecurity is called only the Is...Enabled flags govern
        ''' the add, edit and delete buttons.
        ''' </summary>
        Private _securityAdd As Boolean = True
        Private _securityEdit As Boolean = True
        Private _securityDelete As Boolean = True
        ''' <summary>
        ''' The add and edit mode flags are only stored; RefreshDisplay does not read them, and
        ''' ResetCurrent clears both.
        ''' </summary>
        Private _currentlyAdding As Boolean
        Private _currentlyEditing As Boolean
        ''' <summary>
        ''' AnyError, DateValue and UseDateTimeOffset are only stored here; nothing in this class
        ''' reads them.
        ''' </summary>
        Private _anyError As Boolean
        Private _dateValue As Date
        Private _penEnabled As Boolean = True
        ''' <summary>
        ''' Starts False to match lblPen's Visible = False initializer; the PenVisible setter keeps
        ''' the field and the label in step.
        ''' </summary>
        Private _penVisible As Boolean
        Private _useDateTimeOffset As Boolean
        ''' <summary>
        ''' The parent and child links are only stored; this control never follows them itself.
        ''' </summary>
        Private _mychildNavigator As NavigatorUserControl
        Private _myParentNavigator As NavigatorUserControl

        Private ReadOnly lblCaption As New Label With {.Name = "lblCaption", .Width = 110, .Font = New Font("Tahoma", 8.0!, FontStyle.Bold)}
        ''' <summary>
        ''' Buttons are WithEvents so their Click handlers below attach automatically.
        ''' </summary>
        Private WithEvents btnPrevious As New Button With {.Name = "btnPrevious", .Text = "<", .Width = 25}
        Private ReadOnly lblCurrent As New Label With {.Name = "lblCurrent", .Width = 180, .BorderStyle = BorderStyle.FixedSingle}
        Private ReadOnly lblPosition As New Label With {.Name = "lblPosition", .Width = 70}
        Private WithEvents btnNext As New Button With {.Name = "btnNext", .Text = ">", .Width = 25}
        Private WithEvents btnAdd As New Button With {.Name = "btnAdd", .Text = "Add", .Width = 55}
        Private WithEvents btnEdit As New Button With {.Name = "btnEdit", .Text = "Edit", .Width = 55}
        Private WithEvents btnDelete As New Button With {.Name = "btnDelete", .Text = "Delete", .Width = 55}
        Private ReadOnly lblPen As New Label With {.Name = "lblPen", .Text = "Pen", .Width = 30, .ForeColor = Color.DarkRed, .Visible = False}

        Public Sub New()
            ' WrapContents False keeps every item on one row, so a narrow control clips the last
            ' buttons instead of wrapping them.
            Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}
            ' The order of this array is the left-to-right order on screen.
            For Each item As System.Windows.Forms.Control In New System.Windows.Forms.Control() {lblCaption, btnPrevious, lblCurrent, lblPosition, btnNext, btnAdd, btnEdit, btnDelete, lblPen}
                item.Margin = New Padding(1)
                item.Height = 23
                ' Labels get the same 23-pixel height as the buttons and are centred vertically so
                ' their text lines up with the button captions.
                If TypeOf item Is Label Then CType(item, Label).TextAlign = ContentAlignment.MiddleLeft
                panel.Controls.Add(item)
            Next
            Controls.Add(panel)
            Size = New Size(600, 25)
            ' With no source yet, this shows "0 of 0", disables previous and next, and leaves add,
            ' edit and delete governed by their default True flags.
            RefreshDisplay()
        End Sub

#Region " Properties "

        ''' <summary>
        ''' The source navigated; its position, current item and list changes refresh the display.
        ''' </summary>
        Public Property BindingSource() As System.Windows.Forms.BindingSource
            Get
                Return _bindingSource
            End Get
            Set(ByVal value As System.Windows.Forms.BindingSource)
                _bindingSource = value
                ' An immediate refresh is needed because the WithEvents handler reacts only to
                ' later changes of the new source, not to its current state.
                RefreshDisplay()
            End Set
        End Property

        ''' <summary>
        ''' The property of the current item shown between the previous and next buttons.
        ''' </summary>
        Public Property DisplayMember() As String
            Get
                Return _displayMember
            End Get
            Set(ByVal value As String)
                _displayMember = value
                ' Refreshes so the current item's text switches to the new member at once.
                RefreshDisplay()
            End Set
        End Property

        Public Property ValueMember() As String
            Get
                Return _valueMember
            End Get
            Set(ByVal value As String)
                ' ValueMember is stored but does not affect the display.
                _valueMember = value
            End Set
        End Property

        ''' <summary>
        ''' Governs the previous and next buttons only.
        ''' </summary>
        Public Property EnableNavigation() As Boolean
            Get
                Return _enableNavigation
            End Get
            Set(ByVal value As Boolean)
                _enableNavigation = value
                ' Only previous and next read this flag; the add, edit and delete buttons ignore
                ' it.
                RefreshDisplay()
            End Set
        End Property

        Public Property NavigatorAddIsUsed() As Boolean
            Get
                Return _addIsUsed
            End Get
            Set(ByVal value As Boolean)
                _addIsUsed = value
                RefreshDisplay()
            End Set
        End Property

        Public Property NavigatorEditIsUsed() As Boolean
            Get
                Return _editIsUsed
            End Get
            Set(ByVal value As Boolean)
                _editIsUsed = value
                RefreshDisplay()
            End Set
        End Property

        Public Property NavigatorDeleteIsUsed() As Boolean
            Get
                Return _deleteIsUsed
            End Get
            Set(ByVal value As Boolean)
                _deleteIsUsed = value
                RefreshDisplay()
            End Set
        End Property

        Public Property NavigatorAddIsEnabled() As Boolean
            Get
                Return _addIsEnabled
            End Get
            Set(ByVal value As Boolean)
                _addIsEnabled = value
                RefreshDisplay()
            End Set
        End Property

        Public Property NavigatorEditIsEnabled() As Boolean
            Get
                Return _editIsEnabled
            End Get
            Set(ByVal value As Boolean)
                _editIsEnabled = value
                RefreshDisplay()
            End Set
        End Property

        Public Property NavigatorDeleteIsEnabled() As Boolean
            Get
                Return _deleteIsEnabled
            End Get
            Set(ByVal value As Boolean)
                _deleteIsEnabled = value
                RefreshDisplay()
            End Set
        End Property

        Public Property CurrentlyAdding() As Boolean
            Get
                Return _currentlyAdding
            End Get
            Set(ByVal value As Boolean)
                _currentlyAdding = value
            End Set
        End Property

        Public Property CurrentlyEditing() As Boolean
            Get
                Return _currentlyEditing
            End Get
            Set(ByVal value As Boolean)
                _currentlyEditing = value
            End Set
        End Property

        ''' <summary>
        ''' The navigator of the records under this one; the form's add, edit and move helpers act on it.
        ''' </summary>
        Public Property MychildNavigator() As NavigatorUserControl
            Get
                Return _mychildNavigator
            End Get
            Set(ByVal value As NavigatorUserControl)
                _mychildNavigator = value
            End Set
        End Property

        Public Property MyParentNavigator() As NavigatorUserControl
            Get
                Return _myParentNavigator
            End Get
            Set(ByVal value As NavigatorUserControl)
                _myParentNavigator = value
            End Set
        End Property

        Public Property NavigatorLabelText() As String
            Get
                Return lblCaption.Text
            End Get
            Set(ByVal value As String)
                lblCaption.Text = value
            End Set
        End Property

        Public Property AnyError() As Boolean
            Get
                Return _anyError
            End Get
            Set(ByVal value As Boolean)
                _anyError = value
            End Set
        End Property

        Public Property DateValue() As Date
            Get
                Return _dateValue
            End Get
            Set(ByVal value As Date)
                _dateValue = value
            End Set
        End Property

        Public Property PenEnabled() As Boolean
            Get
                Return _penEnabled
            End Get
            Set(ByVal value As Boolean)
                _penEnabled = value
                ' Sets the label directly rather than through RefreshDisplay, which never touches
                ' lblPen.
                lblPen.Enabled = value
            End Set
        End Property

        ''' <summary>
        ''' Shows the small pen indicator after the buttons; hidden by default.
        ''' </summary>
        Public Property PenVisible() As Boolean
            Get
                Return _penVisible
            End Get
            Set(ByVal value As Boolean)
                _penVisible = value
                lblPen.Visible = value
            End Set
        End Property

        Public Property UseDateTimeOffset() As Boolean
            Get
                Return _useDateTimeOffset
            End Get
            Set(ByVal value As Boolean)
                _useDateTimeOffset = value
            End Set
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Leaves add and edit mode and refreshes the display.
        ''' </summary>
        Public Sub ResetCurrent()
            _currentlyAdding = False
            _currentlyEditing = False
            ' Refreshing here updates the position text and button states to match the source
            ' after an add or edit ends.
            RefreshDisplay()
        End Sub

        ''' <summary>
        ''' The user's rights; a button is enabled only when both its Is...Enabled flag and its right allow it.
        ''' </summary>
        Public Sub SetSecurity(ByVal canAdd As Boolean, ByVal canEdit As Boolean, ByVal canDelete As Boolean)
            _securityAdd = canAdd
            _securityEdit = canEdit
            _securityDelete = canDelete
            ' Refreshes at once so the new rights show on the buttons without waiting for a source
            ' change.
            RefreshDisplay()
        End Sub

        ''' <summary>
        ''' Shows the current item and its position, and sets the buttons' visibility and enabled state.
        ''' </summary>
        Private Sub RefreshDisplay()
            ' These defaults stand when there is no source: no current item, position -1 and count
            ' 0.
            Dim current As Object = Nothing
            Dim position As Integer = -1
            Dim count As Integer = 0
            If _bindingSource IsNot Nothing Then
                position = _bindingSource.Position
                count = _bindingSource.Count
                ' Read by index: during a list reset Mono's Current can throw for a stale position.
                If position >= 0 AndAlso position < count Then current = _bindingSource(position)
            End If
            ' Cleared first so that old text does not stay when there is no current item or the
            ' member is not found.
            lblCurrent.Text = String.Empty
            If current IsNot Nothing AndAlso Not String.IsNullOrEmpty(_displayMember) Then
                ' The lookup ignores case, so "lastname" finds LastName; it goes through
                ' TypeDescriptor, so it also works for items that describe their own properties.
                Dim member As PropertyDescriptor = TypeDescriptor.GetProperties(current).Find(_displayMember, True)
                ' Convert.ToString gives an empty string for Nothing or DBNull, so a blank field
                ' shows as blank text.
                If member IsNot Nothing Then lblCurrent.Text = Convert.ToString(member.GetValue(current))
            End If
            ' Position is zero-based but shown one-based: position 2 of 5 items shows "3 of 5",
            ' and an empty source shows "0 of 0".
            lblPosition.Text = String.Format("{0} of {1}", If(count = 0, 0, position + 1), count)
            ' Previous is off on the first item (position 0) and when there is no position (-1).
            btnPrevious.Enabled = _enableNavigation AndAlso position > 0
            ' With 5 items, position 4 disables next; with 0 items, -1 < -1 is false, so next is
            ' disabled too.
            btnNext.Enabled = _enableNavigation AndAlso position < count - 1
            ' Visibility comes only from the ...IsUsed flags, so a hidden button can still be
            ' marked enabled.
            btnAdd.Visible = _addIsUsed
            btnEdit.Visible = _editIsUsed
            btnDelete.Visible = _deleteIsUsed
            ' Both must hold: NavigatorAddIsEnabled True with SetSecurity(False, ...) leaves Add
            ' disabled.
            btnAdd.Enabled = _addIsEnabled AndAlso _securityAdd
            btnEdit.Enabled = _editIsEnabled AndAlso _securityEdit
            btnDelete.Enabled = _deleteIsEnabled AndAlso _securityDelete
        End Sub

#End Region

#Region " Event Handling "

        ''' <summary>
        ''' A single change can raise several of these events, so RefreshDisplay may run more than
        ''' once per change; it only recomputes the display from current state, so repeated runs are
        ''' harmless.
        ''' </summary>
        Private Sub BindingSource_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles _bindingSource.PositionChanged, _bindingSource.CurrentChanged, _bindingSource.ListChanged
            RefreshDisplay()
        End Sub

        Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrevious.Click
            ' The sender is the navigator, not the button, so a handler shared by several
            ' navigators can tell which one was clicked.
            RaiseEvent MovePreviousItemClick(Me, EventArgs.Empty)
        End Sub

        Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
            RaiseEvent MoveNextItemClick(Me, EventArgs.Empty)
        End Sub

        Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
            RaiseEvent AddNewItemClick(Me, EventArgs.Empty)
        End Sub

        Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
            RaiseEvent EditItemClick(Me, EventArgs.Empty)
        End Sub

        Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
            RaiseEvent DeleteItemClick(Me, EventArgs.Empty)
        End Sub

#End Region

    End Class

End Namespace
