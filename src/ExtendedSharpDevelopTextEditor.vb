''' <summary>
''' The script editor of the main window.
''' </summary>
Public Class ExtendedSharpDevelopTextEditor
  Inherits ICSharpCode.TextEditor.TextEditorControl

End Class
