''' <summary>
''' Serializable StringCollection that converts to a plain string array, giving an empty array when
''' it has no items, and is refilled from an array by replacing all current items.
''' </summary>
<Serializable()>Public Class ExtendedStringCollection
  Inherits System.Collections.Specialized.StringCollection

  Public Function ToStringArray() As String()
    Dim arr(Me.Count - 1) As String
    CopyTo(arr, 0)
    Return arr
  End Function

  Public Sub SetItems(ByVal items() As String)
    Clear()
    AddRange(items)
  End Sub

End Class
