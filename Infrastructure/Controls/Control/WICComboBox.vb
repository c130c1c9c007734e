Namespace Control

    ''' <summary>
    ''' A combo box with two lists: MyList, every code, shown while read-only so stored values
    ''' still display; and MyActiveList, the codes that may be chosen while editable (MyList when
    ''' it is Nothing).
    ''' </summary>
    Public Class WICComboBox
        Inherits ComboBox

        Private _myList As Object
        Private _myActiveList As Object
        Private _readOnly As Boolean
        Private _allowNull As Boolean
        Private _type As AcceptedType = AcceptedType.String

        Public Property MyList() As Object
            Get
                Return _myList
            End Get
            Set(ByVal value As Object)
                _myList = value
                ShowList()
            End Set
        End Property

        Public Property MyActiveList() As Object
            Get
                Return _myActiveList
            End Get
            Set(ByVal value As Object)
                _myActiveList = value
                ShowList()
            End Set
        End Property

        ''' <summary>
        ''' Switches between the full and the active list, keeping the selected value or none, and disables
        ''' the box while read-only.
        ''' </summary>
        Public Property [ReadOnly]() As Boolean
            Get
                Return _readOnly
            End Get
            Set(ByVal value As Boolean)
                _readOnly = value
                ShowList()
                Enabled = Not value
            End Set
        End Property

        Public Property AllowNull() As Boolean
            Get
                Return _allowNull
            End Get
            Set(ByVal value As Boolean)
                _allowNull = value
            End Set
        End Property

        Public Property Type() As AcceptedType
            Get
                Return _type
            End Get
            Set(ByVal value As AcceptedType)
                _type = value
            End Set
        End Property

        Private Sub ShowList()
            Dim list As Object = If(_readOnly OrElse _myActiveList Is Nothing, _myList, _myActiveList)
            If list Is DataSource Then Return
            Dim value As Object = SelectedValue
            DataSource = list
            If value IsNot Nothing Then SelectedValue = value Else SelectedIndex = -1
        End Sub

    End Class

End Namespace
