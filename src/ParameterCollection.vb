''' <summary>
''' Serializable typed list of Parameter objects on CollectionBase. SetItems clears it and refills
''' it in array order. ToParameterArray copies the items into a new array and gives an empty array
''' when the list is empty.
''' </summary>
<Serializable()>Public Class ParameterCollection
  Inherits System.Collections.CollectionBase

  Default Public Property Item(ByVal index As Integer) As Parameter
    Get
      Return CType(List(index), Parameter)
    End Get
    Set(ByVal value As Parameter)
      List(index) = value
    End Set
  End Property

  Public Function Add(ByVal value As Parameter) As Integer
    Return List.Add(value)
  End Function

  Public Sub SetItems(ByVal items() As Object)
    Dim item As Object
    Clear()
    For Each item In items
      List.Add(item)
    Next
  End Sub

  Public Function ToParameterArray() As Parameter()
    Dim arr(Me.Count - 1) As Parameter
    List.CopyTo(arr, 0)
    Return arr
  End Function

End Class
