' Stand-in for the SharpDevelop text editor control (ICSharpCode.TextEditor): the editor holds one
' document and shows it in one text area with a vertical scroll bar. Of the Show... options the
' text area draws ShowTabs; folding and bracket matching are not part of this stand-in.
Imports ICSharpCode.TextEditor.Document

Namespace ICSharpCode.TextEditor

    Public Class TextEditorControl
        Inherits UserControl

        Public ReadOnly Document As New DefaultDocument
        Public ReadOnly ActiveTextAreaControl As TextAreaControl
        Public ShowEOLMarkers As Boolean
        Public ShowSpaces As Boolean
        Public ShowTabs As Boolean
        Public ShowVRuler As Boolean
        Public VRulerRow As Integer
        Public ShowMatchingBracket As Boolean
        Public EnableFolding As Boolean
        Public Encoding As System.Text.Encoding

        Public Sub New()
            Font = New Font(FontFamily.GenericMonospace, 10)
            BackColor = SystemColors.Window
            ActiveTextAreaControl = New TextAreaControl(Me)
            Controls.Add(ActiveTextAreaControl)
        End Sub

        ''' <summary>
        ''' Reverts the last change and puts the caret behind the restored text.
        ''' </summary>
        Public Sub Undo()
            Dim offset As Integer = Document.Undo()
            If offset >= 0 Then ActiveTextAreaControl.TextArea.Caret.Position = Document.OffsetToPosition(offset)
        End Sub

        ''' <summary>
        ''' The keyboard goes to the text area, and so does the editor's context menu.
        ''' </summary>
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            ActiveTextAreaControl.TextArea.Focus()
        End Sub

        Protected Overrides Sub OnContextMenuChanged(ByVal e As EventArgs)
            MyBase.OnContextMenuChanged(e)
            ActiveTextAreaControl.TextArea.ContextMenu = ContextMenu
        End Sub

    End Class

    Public Class TextAreaControl
        Inherits Panel

        Public ReadOnly TextArea As TextArea

        Friend Sub New(ByVal editor As TextEditorControl)
            Dock = DockStyle.Fill
            Dim scrollBar As New VScrollBar
            scrollBar.Dock = DockStyle.Right
            TextArea = New TextArea(editor, scrollBar)
            TextArea.Dock = DockStyle.Fill
            Controls.Add(TextArea)
            Controls.Add(scrollBar)
        End Sub

        Public ReadOnly Property SelectionManager() As SelectionManager
            Get
                Return TextArea.SelectionManager
            End Get
        End Property

    End Class

End Namespace
