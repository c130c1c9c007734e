Imports System.ComponentModel
Imports System.Reflection
Imports HarmonyLib

''' <summary>
''' Runs the Windows Forms data binding of the module under Mono as the .NET Framework does it. Mono's
''' BindingSource drops a DataMember that does not yet resolve while the designer initialises the chained sources,
''' does not take a Type as a data source's shape and leaves the position where it was after AddNew; its currency
''' manager reads a parent's Current at a stale position when a list is replaced, tells of a position change on
''' every reset and tells of none when removing the current last item moves it back; a data grid's combo box cell
''' shows and stores the chosen text instead of mapping it through its DisplayMember and ValueMember, and an image
''' cell without a value shows an error image instead of its column's Image. These patches, applied only under Mono,
''' give those methods the .NET Framework's behaviour.
''' </summary>
Public NotInheritable Class MonoWinForms

    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Sub New()
    End Sub

    Public Shared Sub Apply()
        If Type.GetType("Mono.Runtime") Is Nothing Then Return
        Dim patcher As New Harmony("TALMEBEX.Example.MonoWinForms")
        patcher.Patch(GetType(ListBindingHelper).GetMethod("GetList", New Type() {GetType(Object), GetType(String)}), Patch("GetList"))
        patcher.Patch(GetType(ListBindingHelper).GetMethod("GetListItemProperties", New Type() {GetType(Object), GetType(PropertyDescriptor())}), Patch("GetListItemProperties"))
        patcher.Patch(GetType(BindingSource).GetMethod("ResetDataMemberIfInvalid", Hidden), Patch("ResetDataMemberIfInvalid"))
        patcher.Patch(GetType(CurrencyManager).GetMethod("ListChangedHandler", Hidden), Patch("ListChangedHandler"))
        patcher.Patch(GetType(CurrencyManager).GetMethod("ChangeRecordState", Hidden), Patch("ChangeRecordState"))
        patcher.Patch(GetType(BindingSource).GetMethod("AddNew"), postfix:=Patch("AddNew"))
        Dim comboCell As Type = GetType(DataGridViewComboBoxCell)
        patcher.Patch(comboCell.GetMethod("GetFormattedValue", Hidden), postfix:=Patch("ComboBoxCellFormattedValue"))
        patcher.Patch(comboCell.GetMethod("ParseFormattedValue"), Patch("ComboBoxCellParsedValue"))
        patcher.Patch(comboCell.GetMethod("InitializeEditingControl"), postfix:=Patch("ComboBoxCellEditing"))
        patcher.Patch(GetType(DataGridViewImageCell).GetMethod("GetFormattedValue", Hidden), postfix:=Patch("ImageCellFormattedValue"))
    End Sub

    Private Shared Function Patch(ByVal name As String) As HarmonyMethod
        Return New HarmonyMethod(GetType(MonoWinForms).GetMethod(name))
    End Function

    ''' <summary>
    ''' A DataMember is checked only once the source has finished initialising.
    ''' </summary>
    Public Shared Function ResetDataMemberIfInvalid(ByVal ___is_initialized As Boolean) As Boolean
        Return ___is_initialized
    End Function

    ''' <summary>
    ''' A Type describes the items of a list of that type.
    ''' </summary>
    Public Shared Function GetListItemProperties(ByVal list As Object, ByVal listAccessors As PropertyDescriptor(), ByRef __result As PropertyDescriptorCollection) As Boolean
        If Not TypeOf list Is Type OrElse (listAccessors IsNot Nothing AndAlso listAccessors.Length > 0) Then Return True
        __result = TypeDescriptor.GetProperties(ItemType(CType(list, Type)))
        Return False
    End Function

    ''' <summary>
    ''' The list a DataMember names on the current item of the data source; where there is no current item, the type
    ''' of the list's items, so the source builds an empty list of them.
    ''' </summary>
    Public Shared Function GetList(ByVal dataSource As Object, ByVal dataMember As String, ByRef __result As Object) As Boolean
        dataSource = ListBindingHelper.GetList(dataSource)
        __result = dataSource
        If dataSource Is Nothing OrElse String.IsNullOrEmpty(dataMember) Then Return False
        Dim member As PropertyDescriptor = ListBindingHelper.GetListItemProperties(dataSource).Find(dataMember, True)
        If member Is Nothing Then Throw New ArgumentException("dataMember")
        Dim item As Object = Nothing
        Dim provider As ICurrencyManagerProvider = TryCast(dataSource, ICurrencyManagerProvider)
        If provider IsNot Nothing AndAlso provider.CurrencyManager IsNot Nothing Then
            Dim manager As CurrencyManager = provider.CurrencyManager
            If manager.Position >= 0 AndAlso manager.Position < manager.Count Then item = manager.Current
        ElseIf TypeOf dataSource Is IList Then
            If CType(dataSource, IList).Count > 0 Then item = CType(dataSource, IList)(0)
        ElseIf Not TypeOf dataSource Is Type Then
            item = dataSource
        End If
        If item Is Nothing Then
            __result = ItemType(member.PropertyType)
        Else
            __result = member.GetValue(item)
        End If
        Return False
    End Function

    ''' <summary>
    ''' When its list is replaced, or its current last item removed, a currency manager moves to a position inside
    ''' the list, telling of the new position, before it tells anyone of the change, as the .NET Framework's does.
    ''' </summary>
    Public Shared Sub ListChangedHandler(ByVal __instance As CurrencyManager, ByVal e As ListChangedEventArgs, ByVal ___list As IList, ByVal ___listposition As Integer)
        Dim currentDeleted As Boolean = e.ListChangedType = ListChangedType.ItemDeleted AndAlso e.NewIndex = ___listposition AndAlso ___list.Count > 0
        If Not currentDeleted AndAlso e.ListChangedType <> ListChangedType.Reset AndAlso e.ListChangedType < ListChangedType.PropertyDescriptorAdded Then Return
        Dim position As Integer = Math.Min(Math.Max(___listposition, 0), ___list.Count - 1)
        If position = ___listposition Then Return
        GetType(CurrencyManager).GetMethod("ChangeRecordState", Hidden).Invoke(__instance, New Object() {position, False, False, True, False})
        If position = -1 OrElse ___listposition = -1 Then GetType(BindingManagerBase).GetMethod("OnCurrentChanged", Hidden).Invoke(__instance, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A currency manager tells of a new position only when the position changes.
    ''' </summary>
    Public Shared Sub ChangeRecordState(ByVal newPosition As Integer, ByRef firePositionChanged As Boolean, ByVal ___list As IList, ByVal ___listposition As Integer)
        If Math.Min(newPosition, ___list.Count - 1) = ___listposition Then firePositionChanged = False
    End Sub

    ''' <summary>
    ''' The item AddNew adds becomes the current one, also for a grid that showed the list without it.
    ''' </summary>
    Public Shared Sub AddNew(ByVal __instance As BindingSource, ByVal __result As Object)
        Dim position As Integer = __instance.IndexOf(__result)
        If __instance.Position = position Then
            GetType(CurrencyManager).GetMethod("OnPositionChanged", Hidden).Invoke(__instance.CurrencyManager, New Object() {EventArgs.Empty})
        Else
            __instance.Position = position
        End If
    End Sub

    ''' <summary>
    ''' A combo box cell shows the DisplayMember of the item whose ValueMember is the cell's value...
    ''' </summary>
    Public Shared Sub ComboBoxCellFormattedValue(ByVal __instance As DataGridViewComboBoxCell, ByVal value As Object, ByRef __result As Object)
        Dim column As DataGridViewComboBoxColumn = TryCast(__instance.OwningColumn, DataGridViewComboBoxColumn)
        If column Is Nothing Then Return
        Dim item As Object = ComboBoxItem(column, column.ValueMember, value)
        If item IsNot Nothing Then __result = ItemMember(item, column.DisplayMember)
    End Sub

    ''' <summary>
    ''' ... takes a chosen text back as that item's value...
    ''' </summary>
    Public Shared Function ComboBoxCellParsedValue(ByVal __instance As DataGridViewComboBoxCell, ByVal formattedValue As Object, ByRef __result As Object) As Boolean
        Dim column As DataGridViewComboBoxColumn = TryCast(__instance.OwningColumn, DataGridViewComboBoxColumn)
        If column Is Nothing Then Return True
        Dim item As Object = ComboBoxItem(column, column.DisplayMember, formattedValue)
        If item Is Nothing Then Return True
        __result = ItemMember(item, column.ValueMember)
        Return False
    End Function

    ''' <summary>
    ''' ... and opens its editing combo box on that item of the column's list, or on the first item.
    ''' </summary>
    Public Shared Sub ComboBoxCellEditing(ByVal __instance As DataGridViewComboBoxCell, ByVal rowIndex As Integer)
        Dim column As DataGridViewComboBoxColumn = TryCast(__instance.OwningColumn, DataGridViewComboBoxColumn)
        If column Is Nothing OrElse column.DataSource Is Nothing Then Return
        Dim editor As ComboBox = CType(__instance.DataGridView.EditingControl, ComboBox)
        editor.DataSource = column.DataSource
        editor.DisplayMember = column.DisplayMember
        editor.ValueMember = column.ValueMember
        Dim item As Object = ComboBoxItem(column, column.ValueMember, __instance.DataGridView.Rows(rowIndex).Cells(__instance.ColumnIndex).Value)
        If item IsNot Nothing Then
            editor.SelectedItem = item
        ElseIf editor.Items.Count > 0 Then
            editor.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' An image cell without a value shows its column's Image.
    ''' </summary>
    Public Shared Sub ImageCellFormattedValue(ByVal __instance As DataGridViewImageCell, ByVal value As Object, ByRef __result As Object)
        Dim column As DataGridViewImageColumn = TryCast(__instance.OwningColumn, DataGridViewImageColumn)
        If value Is Nothing AndAlso column IsNot Nothing AndAlso column.Image IsNot Nothing Then __result = column.Image
    End Sub

    Private Shared Function ComboBoxItem(ByVal column As DataGridViewComboBoxColumn, ByVal memberName As String, ByVal wanted As Object) As Object
        If column.DataSource Is Nothing OrElse String.IsNullOrEmpty(memberName) OrElse wanted Is Nothing Then Return Nothing
        For Each item As Object In CType(ListBindingHelper.GetList(column.DataSource), IEnumerable)
            If Object.Equals(ItemMember(item, memberName), wanted) Then Return item
        Next
        Return Nothing
    End Function

    Private Shared Function ItemMember(ByVal item As Object, ByVal memberName As String) As Object
        Return TypeDescriptor.GetProperties(item).Find(memberName, True).GetValue(item)
    End Function

    Private Shared Function ItemType(ByVal listType As Type) As Type
        For Each implemented As Type In listType.GetInterfaces()
            If implemented.IsGenericType AndAlso implemented.GetGenericTypeDefinition() Is GetType(IList(Of )) Then Return implemented.GetGenericArguments()(0)
        Next
        Return listType
    End Function

End Class
