' Stand-in for the SharpDevelop text editor's selection classes (ICSharpCode.TextEditor.Document):
' ISelection, DefaultSelection and the SelectionManager of a text area.
Imports System.Collections.Generic

Namespace ICSharpCode.TextEditor.Document

    ''' <summary>
    ''' This stub's ISelection has only Offset and EndOffset, while the library's interface also has
    ''' StartPosition, EndPosition, Length, IsEmpty and SelectedText, among other members.
    ''' </summary>
    Public Interface ISelection
        ReadOnly Property Offset() As Integer
        ReadOnly Property EndOffset() As Integer
    End Interface

    ''' <summary>
    ''' The text between two Point(column, line) positions, in either order.
    ''' </summary>
    Public Class DefaultSelection
        Implements ISelection

        Private mOffset As Integer
        Private mEndOffset As Integer

        Public Sub New(ByVal document As DefaultDocument, ByVal startPosition As Point, ByVal endPosition As Point)
            Dim a As Integer = document.PositionToOffset(startPosition)
            Dim b As Integer = document.PositionToOffset(endPosition)
            mOffset = Math.Min(a, b)
            mEndOffset = Math.Max(a, b)
        End Sub

        Public ReadOnly Property Offset() As Integer Implements ISelection.Offset
            Get
                Return mOffset
            End Get
        End Property

        Public ReadOnly Property EndOffset() As Integer Implements ISelection.EndOffset
            Get
                Return mEndOffset
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds at most one selection; every change of the document clears it.
    ''' </summary>
    Public Class SelectionManager

        Private mDocument As DefaultDocument
        Public ReadOnly SelectionCollection As New List(Of ISelection)
        Public Event SelectionChanged As EventHandler

        Public Sub New(ByVal document As DefaultDocument)
            mDocument = document
            AddHandler document.Changed, AddressOf ClearSelection
        End Sub

        Public ReadOnly Property SelectedText() As String
            Get
                If SelectionCollection.Count = 0 Then Return ""
                Return mDocument.GetText(SelectionCollection(0).Offset, SelectionCollection(0).EndOffset - SelectionCollection(0).Offset)
            End Get
        End Property

        ''' <summary>
        ''' An empty selection clears the selection.
        ''' </summary>
        Public Sub SetSelection(ByVal selection As ISelection)
            SelectionCollection.Clear()
            If selection.EndOffset > selection.Offset Then SelectionCollection.Add(selection)
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub ClearSelection()
            If SelectionCollection.Count = 0 Then Exit Sub
            SelectionCollection.Clear()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub ClearSelection(ByVal sender As Object, ByVal e As EventArgs)
            ClearSelection()
        End Sub

        Public Sub RemoveSelectedText()
            If SelectionCollection.Count = 0 Then Exit Sub
            mDocument.Replace(SelectionCollection(0).Offset, SelectionCollection(0).EndOffset - SelectionCollection(0).Offset, "", False)
        End Sub

    End Class

End Namespace
