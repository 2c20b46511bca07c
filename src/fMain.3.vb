#Region " Imports "

Imports AVSEdit.AVIFile
Imports System
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Imports Microsoft.Win32

Imports WeifenLuo.WinFormsUI


Imports ICSharpCode.TextEditor
Imports ICSharpCode.TextEditor.Actions
Imports ICSharpCode.TextEditor.Document
Imports ICSharpCode.TextEditor.Searching

#End Region

#Region " fMain : Droplist "

Partial Public Class fMain : Inherits System.Windows.Forms.Form

#Region " Fields "

#End Region

End Class

#End Region
