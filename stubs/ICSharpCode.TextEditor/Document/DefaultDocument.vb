' Stand-in for the SharpDevelop text editor's document (ICSharpCode.TextEditor.Document): the
' editor's text, its lines and undo steps, and the highlighting strategy that colours it.
Imports System.Collections.Generic

Namespace ICSharpCode.TextEditor.Document

    Public Class DefaultDocument

        Private mText As String = ""
        Private mLineStarts As New List(Of Integer)(New Integer() {0})
        Private mUndo As New Stack(Of UndoStep)

        Public HighlightingStrategy As DefaultHighlightingStrategy

        ''' <summary>
        ''' Raised after every change of the text.
        ''' </summary>
        Friend Event Changed As EventHandler

        ''' <summary>
        ''' Setting a new text starts a new document, so the undo steps are dropped. Setting the same
        ''' text changes nothing.
        ''' </summary>
        Public Property TextContent() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                If value = mText Then Exit Property
                mUndo.Clear()
                SetText(value)
            End Set
        End Property

        Private Sub SetText(ByVal value As String)
            mText = value
            ' A line ends after LF, after CR not followed by LF, or at the end of the text.
            mLineStarts.Clear()
            mLineStarts.Add(0)
            For i As Integer = 0 To mText.Length - 1
                If mText(i) = ControlChars.Lf OrElse (mText(i) = ControlChars.Cr AndAlso (i + 1 = mText.Length OrElse mText(i + 1) <> ControlChars.Lf)) Then
                    mLineStarts.Add(i + 1)
                End If
            Next
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Friend ReadOnly Property TotalNumberOfLines() As Integer
            Get
                Return mLineStarts.Count
            End Get
        End Property

        Friend Function GetLineStart(ByVal line As Integer) As Integer
            Return mLineStarts(line)
        End Function

        ''' <summary>
        ''' The length of the line without its line break.
        ''' </summary>
        Friend Function GetLineLength(ByVal line As Integer) As Integer
            Dim e As Integer = mText.Length
            If line + 1 < mLineStarts.Count Then e = mLineStarts(line + 1)
            While e > mLineStarts(line) AndAlso (mText(e - 1) = ControlChars.Lf OrElse mText(e - 1) = ControlChars.Cr)
                e -= 1
            End While
            Return e - mLineStarts(line)
        End Function

        Friend Function GetLineText(ByVal line As Integer) As String
            Return mText.Substring(mLineStarts(line), GetLineLength(line))
        End Function

        Friend Function GetText(ByVal offset As Integer, ByVal length As Integer) As String
            Return mText.Substring(offset, length)
        End Function

        ''' <summary>
        ''' Gives Point(column, line), both from 0. An offset inside a CR LF pair stays at the line's
        ''' end.
        ''' </summary>
        Public Function OffsetToPosition(ByVal offset As Integer) As Point
            offset = Math.Max(0, Math.Min(offset, mText.Length))
            Dim line As Integer = mLineStarts.BinarySearch(offset)
            If line < 0 Then line = (Not line) - 1
            Return New Point(Math.Min(offset - mLineStarts(line), GetLineLength(line)), line)
        End Function

        ''' <summary>
        ''' A line or column out of range is moved to the nearest one that exists.
        ''' </summary>
        Friend Function PositionToOffset(ByVal position As Point) As Integer
            Dim line As Integer = Math.Max(0, Math.Min(position.Y, mLineStarts.Count - 1))
            Return mLineStarts(line) + Math.Max(0, Math.Min(position.X, GetLineLength(line)))
        End Function

        ''' <summary>
        ''' With typed, an insertion right behind the last typed text joins its undo step, so a typed
        ''' word is undone at once.
        ''' </summary>
        Friend Sub Replace(ByVal offset As Integer, ByVal length As Integer, ByVal text As String, ByVal typed As Boolean)
            If length = 0 AndAlso text = "" Then Exit Sub
            If typed AndAlso length = 0 AndAlso mUndo.Count > 0 AndAlso mUndo.Peek.Typed AndAlso mUndo.Peek.Offset + mUndo.Peek.Inserted.Length = offset Then
                mUndo.Peek.Inserted &= text
            Else
                mUndo.Push(New UndoStep(offset, mText.Substring(offset, length), text, typed))
            End If
            SetText(mText.Remove(offset, length).Insert(offset, text))
        End Sub

        ''' <summary>
        ''' Reverts the last change and returns the offset behind the restored text, or -1 when there
        ''' is nothing to undo.
        ''' </summary>
        Friend Function Undo() As Integer
            If mUndo.Count = 0 Then Return -1
            Dim u As UndoStep = mUndo.Pop
            SetText(mText.Remove(u.Offset, u.Inserted.Length).Insert(u.Offset, u.Removed))
            Return u.Offset + u.Removed.Length
        End Function

        Private Class UndoStep
            Public Offset As Integer
            Public Removed As String
            Public Inserted As String
            Public Typed As Boolean

            Public Sub New(ByVal offset As Integer, ByVal removed As String, ByVal inserted As String, ByVal typed As Boolean)
                Me.Offset = offset
                Me.Removed = removed
                Me.Inserted = inserted
                Me.Typed = typed
            End Sub
        End Class

    End Class

End Namespace
