#Region " Imports "

Imports ICSharpCode.TextEditor
Imports ICSharpCode.TextEditor.Actions
Imports ICSharpCode.TextEditor.Document

Imports Microsoft.Win32

#End Region

Partial Public Class fMain
    Inherits Form

End Class
