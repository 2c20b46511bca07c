''' <summary>
''' The value is the pixel offset fMain.ShowCodeCompletion shifts the list to the right by. Source
''' opens on "." before the dot is typed, so it is shifted one character further than Filter.
''' </summary>
Public Enum CompletionKind
  Filter = 7
  Source = 14
End Enum
