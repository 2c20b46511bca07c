''' <summary>
''' A menu item with an image from its menu's ImageList, an editable key combination and radio
''' checking. Items with OwnerDraw set draw image, text and combination themselves.
''' </summary>
Public Class ExtendedMenuItem
  Inherits MenuItem

  Public Enum MenuCheckStyle
    None
    Radio
  End Enum

  Private mEnglishText As String
  Private mImageIndex As Integer = -1
  Private mKeyCombination As KeyCombination
  Private mCanEdit As Boolean = True
  Private mHandleKey As Boolean = True
  Private mCheckStyle As MenuCheckStyle

  Public Sub New()
  End Sub

  Public Sub New(ByVal text As String, ByVal checkStyle As MenuCheckStyle, ByVal onClick As EventHandler)
    MyBase.New(text, onClick)
    Me.CheckStyle = checkStyle
    RadioCheck = checkStyle = MenuCheckStyle.Radio
  End Sub

  ''' <summary>
  ''' The text before translation; Init keeps the designer's text here, and GetID is built from it.
  ''' </summary>
  Public Property EnglishText() As String
    Get
      Return mEnglishText
    End Get
    Set(ByVal Value As String)
      mEnglishText = Value
    End Set
  End Property

  Public Property ImageIndex() As Integer
    Get
      Return mImageIndex
    End Get
    Set(ByVal Value As Integer)
      mImageIndex = Value
    End Set
  End Property

  Public Property KeyCombination() As KeyCombination
    Get
      Return mKeyCombination
    End Get
    Set(ByVal Value As KeyCombination)
      mKeyCombination = Value
    End Set
  End Property

  ''' <summary>
  ''' False keeps the item out of the keys dialog.
  ''' </summary>
  Public Property CanEdit() As Boolean
    Get
      Return mCanEdit
    End Get
    Set(ByVal Value As Boolean)
      mCanEdit = Value
    End Set
  End Property

  ''' <summary>
  ''' False leaves the key to the focused control, as the editor runs cut, copy, paste and comment
  ''' itself.
  ''' </summary>
  Public Property HandleKey() As Boolean
    Get
      Return mHandleKey
    End Get
    Set(ByVal Value As Boolean)
      mHandleKey = Value
    End Set
  End Property

  Public Property CheckStyle() As MenuCheckStyle
    Get
      Return mCheckStyle
    End Get
    Set(ByVal Value As MenuCheckStyle)
      mCheckStyle = Value
    End Set
  End Property

  ''' <summary>
  ''' Every item under menu, depth first: an item comes before its sub items.
  ''' </summary>
  Public Shared Function GetItems(ByVal menu As Menu) As ArrayList
    Dim items As New ArrayList
    For Each item As MenuItem In menu.MenuItems
      items.Add(item)
      items.AddRange(GetItems(item))
    Next
    Return items
  End Function

  ''' <summary>
  ''' The English path, such as "File > Open Script", which stays the same in every language.
  ''' </summary>
  Public Function GetID() As String
    Dim id As String = mEnglishText
    If id Is Nothing Then id = Text
    If TypeOf Parent Is ExtendedMenuItem Then id = CType(Parent, ExtendedMenuItem).GetID() & " > " & id
    Return id
  End Function

  ''' <summary>
  ''' The path as the user reads it, such as "File > Open Script".
  ''' </summary>
  Public Function GetPath() As String
    If TypeOf Parent Is ExtendedMenuItem Then Return CType(Parent, ExtendedMenuItem).GetPath() & " > " & Text
    Return Text
  End Function

  ''' <summary>
  ''' Keeps the English texts, applies the saved combinations by ID and lets the form click the
  ''' enabled item whose combination is pressed. The menu is searched at each key, so a combination
  ''' changed later works at once.
  ''' </summary>
  Public Shared Sub Init(ByVal form As Form, ByVal menu As Menu, ByVal keyCombinations As ArrayList)
    For Each item As ExtendedMenuItem In GetItems(menu)
      If item.EnglishText Is Nothing Then item.EnglishText = item.Text
      For Each kc As KeyCombination In keyCombinations
        If kc.Name = item.GetID() Then item.KeyCombination = kc
      Next
    Next

    form.KeyPreview = True
    AddHandler form.KeyDown, AddressOf Form_KeyDown
  End Sub

  Private Shared Sub Form_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    For Each item As ExtendedMenuItem In GetItems(CType(sender, Form).Menu)
      Dim kc As KeyCombination = item.KeyCombination
      If item.HandleKey AndAlso item.Enabled AndAlso kc.Key <> AVSEdit.KeyCombination.Keys.None AndAlso _
         CInt(e.KeyData) = (kc.Modifier Or kc.Key) Then
        ' Handled keeps the editor from running the key a second time.
        e.Handled = True
        e.SuppressKeyPress = True
        item.PerformClick()
        Exit For
      End If
    Next
  End Sub

  ''' <summary>
  ''' A radio item is checked and its radio siblings unchecked before the click handlers run.
  ''' </summary>
  Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
    If mCheckStyle = MenuCheckStyle.Radio AndAlso Not Parent Is Nothing Then
      For Each item As MenuItem In Parent.MenuItems
        If TypeOf item Is ExtendedMenuItem AndAlso CType(item, ExtendedMenuItem).CheckStyle = MenuCheckStyle.Radio Then
          item.Checked = item Is Me
        End If
      Next
    End If
    MyBase.OnClick(e)
  End Sub

  ''' <summary>
  ''' Index of the checked radio item among menu's items, -1 if none is checked.
  ''' </summary>
  Friend Shared Function GetIndexOfCheckedRadioItem(ByVal menu As Menu) As Integer
    For Each item As MenuItem In menu.MenuItems
      If TypeOf item Is ExtendedMenuItem AndAlso CType(item, ExtendedMenuItem).CheckStyle = MenuCheckStyle.Radio AndAlso item.Checked Then
        Return item.Index
      End If
    Next
    Return -1
  End Function

#Region " Owner Draw "

  ' Images take a 24 pixel column at the left; text and combination are 24 pixels apart.
  Private Const ImageColumn As Integer = 24

  Private Function GetImageList() As ImageList
    Dim m As Menu = Parent
    While TypeOf m Is MenuItem
      m = CType(m, MenuItem).Parent
    End While
    If TypeOf m Is ExtendedMainMenu Then Return CType(m, ExtendedMainMenu).ImageList
    If TypeOf m Is ExtendedContextMenu Then Return CType(m, ExtendedContextMenu).ImageList
    Return Nothing
  End Function

  Private Function GetShortcutText() As String
    If ShowShortcut Then Return mKeyCombination.ToString
    Return ""
  End Function

  Private Sub ExtendedMenuItem_MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs) Handles Me.MeasureItem
    Dim font As Font = SystemInformation.MenuFont
    Dim width As Integer = CInt(e.Graphics.MeasureString(Text, font).Width)
    If GetShortcutText() <> "" Then width += ImageColumn + CInt(e.Graphics.MeasureString(GetShortcutText, font).Width)
    e.ItemWidth = ImageColumn + width + 16
    e.ItemHeight = Math.Max(font.Height, 16) + 6
  End Sub

  Private Sub ExtendedMenuItem_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles Me.DrawItem
    Dim selected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
    Dim b As Rectangle = e.Bounds
    Dim back As Brush = SystemBrushes.Menu
    If selected AndAlso Enabled Then back = SystemBrushes.Highlight
    e.Graphics.FillRectangle(back, b)

    Dim il As ImageList = GetImageList()
    If Not il Is Nothing AndAlso mImageIndex > -1 AndAlso mImageIndex < il.Images.Count Then
      If Enabled Then
        il.Draw(e.Graphics, b.Left + 3, b.Top + (b.Height - 16) \ 2, mImageIndex)
      Else
        ControlPaint.DrawImageDisabled(e.Graphics, il.Images(mImageIndex), b.Left + 3, b.Top + (b.Height - 16) \ 2, SystemColors.Menu)
      End If
    End If

    Dim brush As Brush = SystemBrushes.MenuText
    If Not Enabled Then
      brush = SystemBrushes.GrayText
    ElseIf selected Then
      brush = SystemBrushes.HighlightText
    End If
    Dim sf As New StringFormat
    sf.LineAlignment = StringAlignment.Center
    sf.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
    Dim r As New RectangleF(b.Left + ImageColumn, b.Top, b.Width - ImageColumn - 8, b.Height)
    e.Graphics.DrawString(Text, SystemInformation.MenuFont, brush, r, sf)
    sf.Alignment = StringAlignment.Far
    e.Graphics.DrawString(GetShortcutText, SystemInformation.MenuFont, brush, r, sf)
  End Sub

#End Region

End Class
