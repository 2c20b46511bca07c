''' <summary>
''' Serializable typed list of Filter objects on CollectionBase. SetItems clears the list and
''' refills it from an object array, and ToArray copies the items out. GetFilter returns the first
''' filter whose Name matches case-insensitively, or Nothing when none matches.
''' </summary>
<Serializable()>Public Class FilterCollection
  Inherits System.Collections.CollectionBase

  Default Public Property Item(ByVal index As Integer) As Filter
    Get
      Return CType(List(index), Filter)
    End Get
    Set(ByVal value As Filter)
      List(index) = value
    End Set
  End Property

  Public Function Add(ByVal value As Filter) As Integer
    Return List.Add(value)
  End Function

  Public Sub SetItems(ByVal items() As Object)
    Dim item As Object
    Clear()
    For Each item In items
      List.Add(item)
    Next
  End Sub

  Public Function ToArray() As Object()
    Dim arr(Me.Count - 1) As Object
    List.CopyTo(arr, 0)
    Return arr
  End Function

  Public Function GetFilter(ByVal name As String) As Filter
    Dim i As System.Int32
    For i = 0 To Count - 1
      If Me(i).Name.ToLower = name.ToLower Then
        Return CType(List(i), Filter)
      End If
    Next
  End Function

  Public Function IndexOf(ByVal f As Filter) As Integer
    Return List.IndexOf(f)
  End Function

End Class
