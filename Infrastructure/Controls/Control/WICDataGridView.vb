Namespace Control

    ''' <summary>
    ''' A grid that drives its add-row and remove-row buttons and remembers the row being edited.
    ''' Add is enabled while the grid is editable and the edited row is valid; remove while the
    ''' grid is editable and has a current row.
    ''' </summary>
    Public Class WICDataGridView
        Inherits DataGridView

        Private _addRowButton As Button
        Private _removeRowButton As Button
        Private _rowEditing As Integer = -1
        Private _rowValid As Boolean = True

        Public Property AddRowButton() As Button
            Get
                Return _addRowButton
            End Get
            Set(ByVal value As Button)
                _addRowButton = value
            End Set
        End Property

        Public Property RemoveRowButton() As Button
            Get
                Return _removeRowButton
            End Get
            Set(ByVal value As Button)
                _removeRowButton = value
            End Set
        End Property

        ''' <summary>
        ''' The index of the row being edited, -1 when none.
        ''' </summary>
        Public Property RowEditing() As Integer
            Get
                Return _rowEditing
            End Get
            Set(ByVal value As Integer)
                _rowEditing = value
            End Set
        End Property

        ''' <summary>
        ''' Whether the edited row is valid; a new row can be added only then.
        ''' </summary>
        Public Property RowValid() As Boolean
            Get
                Return _rowValid
            End Get
            Set(ByVal value As Boolean)
                _rowValid = value
                UpdateAddRowButton()
            End Set
        End Property

        ''' <summary>
        ''' Applies the product's plain grid colours.
        ''' </summary>
        Public Sub SetGridStyle()
            EnableHeadersVisualStyles = False
            BackgroundColor = SystemColors.Window
            ColumnHeadersDefaultCellStyle.BackColor = Color.MidnightBlue
            ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
            RowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            RowsDefaultCellStyle.ForeColor = Color.MidnightBlue
            AlternatingRowsDefaultCellStyle.BackColor = Color.Lavender
            DefaultCellStyle.SelectionBackColor = Color.CadetBlue
            DefaultCellStyle.SelectionForeColor = Color.WhiteSmoke
        End Sub

        Protected Overrides Sub OnReadOnlyChanged(ByVal e As EventArgs)
            MyBase.OnReadOnlyChanged(e)
            UpdateAddRowButton()
            UpdateRemoveRowButton()
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            UpdateRemoveRowButton()
        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            _rowEditing = e.RowIndex
            MyBase.OnCellBeginEdit(e)
        End Sub

        Private Sub UpdateAddRowButton()
            If _addRowButton IsNot Nothing Then _addRowButton.Enabled = Not [ReadOnly] AndAlso _rowValid
        End Sub

        Private Sub UpdateRemoveRowButton()
            If _removeRowButton IsNot Nothing Then _removeRowButton.Enabled = Not [ReadOnly] AndAlso CurrentRow IsNot Nothing
        End Sub

    End Class

End Namespace
