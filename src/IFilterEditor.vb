''' <summary>
''' Contract for an editor that can be shown and that exposes an AVSEdit.EditorSignatur value.
''' </summary>
Public Interface IFilterEditor
  Sub ShowEditor()
  Property Signatur() As AVSEdit.EditorSignatur
End Interface
