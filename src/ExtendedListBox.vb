''' <summary>
''' A list box with helpers for adding, deleting, moving and reading back its items.
''' </summary>
Public Class ExtendedListBox
  Inherits ListBox

  ''' <summary>
  ''' Adds item and selects it.
  ''' </summary>
  Public Sub Add(ByVal item As Object)
    SelectedIndex = Items.Add(item)
  End Sub

  ''' <summary>
  ''' The selected ListItem, Nothing if none is selected.
  ''' </summary>
  Public ReadOnly Property SelectedListItem() As ListItem
    Get
      Return CType(SelectedItem, ListItem)
    End Get
  End Property

  Public Sub DeleteSelectedItem()
    If SelectedIndex > -1 Then Items.RemoveAt(SelectedIndex)
  End Sub

  Public Function GetObjectArray() As Object()
    Dim arr(Items.Count - 1) As Object
    Items.CopyTo(arr, 0)
    Return arr
  End Function

  Public Function GetArrayList() As ArrayList
    Return New ArrayList(GetObjectArray)
  End Function

  ''' <summary>
  ''' Adds the items again so changed ToString texts show; the selected item stays selected.
  ''' </summary>
  Public Sub Reload()
    Dim selected As Object = SelectedItem
    Dim arr() As Object = GetObjectArray()
    BeginUpdate()
    Items.Clear()
    Items.AddRange(arr)
    SelectedItem = selected
    EndUpdate()
  End Sub

  Public Sub MoveSelectedItemUp()
    MoveSelectedItem(-1)
  End Sub

  Public Sub MoveSelectedItemDown()
    MoveSelectedItem(1)
  End Sub

  ''' <summary>
  ''' Swaps the selected item with its neighbour; at either end nothing moves.
  ''' </summary>
  Private Sub MoveSelectedItem(ByVal offset As Integer)
    Dim index As Integer = SelectedIndex
    If index < 0 OrElse index + offset < 0 OrElse index + offset >= Items.Count Then Return
    Dim item As Object = Items(index)
    Items.RemoveAt(index)
    Items.Insert(index + offset, item)
    SelectedIndex = index + offset
  End Sub

End Class
