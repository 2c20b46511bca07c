''' <summary>
''' A main menu whose owner-drawn items take their images from ImageList.
''' </summary>
Public Class ExtendedMainMenu
  Inherits MainMenu

  Private mImageList As ImageList

  Public Property ImageList() As ImageList
    Get
      Return mImageList
    End Get
    Set(ByVal Value As ImageList)
      mImageList = Value
    End Set
  End Property

End Class
