Imports System.ComponentModel

Namespace BusinessEntities

    ''' <summary>
    ''' A bindable list of business entities. Search criteria map property names to values; an item matches
    ''' when every named property Equals its value.
    ''' </summary>
    Public Class ClientList(Of T)
        Inherits BindingList(Of T)

        Public Function Find(ByVal match As Predicate(Of T)) As T
            For Each item As T In Me
                If match(item) Then Return item
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Sets item to the first match; item keeps what it held when nothing matches.
        ''' </summary>
        Public Sub FindFirstInTheList(ByVal criteria As Hashtable, ByRef item As T)
            For Each candidate As T In Me
                If Matches(candidate, criteria) Then
                    item = candidate
                    Return
                End If
            Next
        End Sub

        Public Function FindFirstInTheList(ByVal criteria As Hashtable) As T
            Dim found As T = Nothing
            FindFirstInTheList(criteria, found)
            Return found
        End Function

        ''' <summary>
        ''' Adds every match to list.
        ''' </summary>
        Public Sub FindIntheList(ByVal criteria As Hashtable, ByRef list As ClientList(Of T))
            If list Is Nothing Then list = New ClientList(Of T)()
            For Each candidate As T In Me
                If Matches(candidate, criteria) Then list.Add(candidate)
            Next
        End Sub

        ''' <summary>
        ''' Sorts the list in place by one property; items with equal values keep their order.
        ''' </summary>
        Public Sub SortList(ByVal propertyName As String, ByVal direction As ListSortDirection)
            Dim member As PropertyDescriptor = TypeDescriptor.GetProperties(GetType(T)).Find(propertyName, False)
            Dim sorted As List(Of T)
            If direction = ListSortDirection.Ascending Then
                sorted = Me.OrderBy(Function(item) member.GetValue(item)).ToList()
            Else
                sorted = Me.OrderByDescending(Function(item) member.GetValue(item)).ToList()
            End If
            Dim raise As Boolean = RaiseListChangedEvents
            RaiseListChangedEvents = False
            ClearItems()
            For Each item As T In sorted
                Add(item)
            Next
            RaiseListChangedEvents = raise
            ResetBindings()
        End Sub

        Private Shared Function Matches(ByVal candidate As T, ByVal criteria As Hashtable) As Boolean
            Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(candidate)
            For Each entry As DictionaryEntry In criteria
                If Not Object.Equals(properties(CStr(entry.Key)).GetValue(candidate), entry.Value) Then Return False
            Next
            Return True
        End Function

    End Class

End Namespace
