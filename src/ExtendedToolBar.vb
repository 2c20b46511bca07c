''' <summary>
''' A toolbar whose buttons perform the click of their menu item.
''' </summary>
Public Class ExtendedToolBar
  Inherits ToolBar

  Protected Overrides Sub OnButtonClick(ByVal e As ToolBarButtonClickEventArgs)
    MyBase.OnButtonClick(e)
    If TypeOf e.Button Is ExtendedToolBarButton Then
      ' Mono raises ButtonClick for separators too, which have no menu item.
      Dim mi As MenuItem = CType(e.Button, ExtendedToolBarButton).MenuItem
      If Not mi Is Nothing Then mi.PerformClick()
    End If
  End Sub

End Class

Public Class ExtendedToolBarButton
  Inherits ToolBarButton

  Private mMenuItem As MenuItem

  ''' <summary>
  ''' The menu item whose click the button performs; Nothing for separators.
  ''' </summary>
  Public Property MenuItem() As MenuItem
    Get
      Return mMenuItem
    End Get
    Set(ByVal Value As MenuItem)
      mMenuItem = Value
    End Set
  End Property

End Class
