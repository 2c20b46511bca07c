''' <summary>
''' A context menu whose owner-drawn items take their images from ImageList.
''' </summary>
Public Class ExtendedContextMenu
  Inherits ContextMenu

  Private mImageList As ImageList

  Public Property ImageList() As ImageList
    Get
      Return mImageList
    End Get
    Set(ByVal Value As ImageList)
      mImageList = Value
    End Set
  End Property

  Public Function GetIndexOfCheckedRadioSubItem() As Integer
    Return ExtendedMenuItem.GetIndexOfCheckedRadioItem(Me)
  End Function

End Class
