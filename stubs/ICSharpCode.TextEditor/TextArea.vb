' Stand-in for the SharpDevelop text editor's text area (ICSharpCode.TextEditor): it draws the
' document with its highlighting, the selection and the caret, scrolls, and does the editing keys
' and mouse selection. Its KeyEventHandler event comes from the C# base class in Events\.
Imports System.Collections.Generic
Imports ICSharpCode.TextEditor.Document

Namespace ICSharpCode.TextEditor

    Public Class TextArea
        Inherits TextAreaBase

        Private mEditor As TextEditorControl
        Private mDocument As DefaultDocument
        Private mScrollBar As VScrollBar
        Private mLeft As Integer
        Private mDragging As Boolean
        Private mKeyCode As Keys
        Public ReadOnly Caret As Caret
        Public ReadOnly SelectionManager As SelectionManager
        Public ReadOnly TextView As TextView

        Friend Sub New(ByVal editor As TextEditorControl, ByVal scrollBar As VScrollBar)
            mEditor = editor
            mDocument = editor.Document
            mScrollBar = scrollBar
            SelectionManager = New SelectionManager(mDocument)
            Caret = New Caret(mDocument)
            TextView = New TextView(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
            Cursor = Cursors.IBeam
            AddHandler mDocument.Changed, AddressOf Document_Changed
            AddHandler SelectionManager.SelectionChanged, AddressOf Repaint
            AddHandler Caret.PositionChanged, AddressOf Caret_PositionChanged
            AddHandler mScrollBar.ValueChanged, AddressOf Repaint
        End Sub

        ''' <summary>
        ''' The scrolled distance in pixels: X across, Y down.
        ''' </summary>
        Public ReadOnly Property VirtualTop() As Point
            Get
                Return New Point(mLeft, mScrollBar.Value * TextView.FontHeight)
            End Get
        End Property

#Region " Editing "

        ''' <summary>
        ''' Replaces the selection, or inserts at the caret, and puts the caret behind the new text.
        ''' </summary>
        Public Sub InsertString(ByVal text As String)
            Replace(text, False)
        End Sub

        Private Sub Replace(ByVal text As String, ByVal typed As Boolean)
            Dim start As Integer = Caret.Offset
            Dim length As Integer = 0
            If SelectionManager.SelectionCollection.Count > 0 Then
                start = SelectionManager.SelectionCollection(0).Offset
                length = SelectionManager.SelectionCollection(0).EndOffset - start
            End If
            mDocument.Replace(start, length, text, typed)
            Caret.Position = mDocument.OffsetToPosition(start + text.Length)
        End Sub

        ''' <summary>
        ''' Does what an editing key does; False when keyData is no editing key. Shift with a caret
        ''' key extends the selection.
        ''' </summary>
        Public Function ExecuteDialogKey(ByVal keyData As Keys) As Boolean
            Dim p As Point = Caret.Position
            Dim extend As Boolean = (keyData And Keys.Shift) = Keys.Shift
            Dim page As Integer = TextView.VisibleLines
            Dim key As Keys = keyData And Not Keys.Shift
            ' Keys that the library binds, such as Ctrl+Left and Ctrl+Right by word, Ctrl+A,
            ' Ctrl+Z and Insert, reach Case Else in this stub and give False.
            Select Case key
                Case Keys.Left
                    MoveCaret(NextPosition(p, False), extend)
                Case Keys.Right
                    MoveCaret(NextPosition(p, True), extend)
                Case Keys.Up
                    MoveCaret(New Point(p.X, Math.Max(0, p.Y - 1)), extend)
                Case Keys.Down
                    MoveCaret(New Point(p.X, p.Y + 1), extend)
                Case Keys.PageUp
                    MoveCaret(New Point(p.X, Math.Max(0, p.Y - page)), extend)
                Case Keys.PageDown
                    MoveCaret(New Point(p.X, p.Y + page), extend)
                ' Home always goes to column 0 here, while the library's Home first goes to the
                ' line's first non-blank character.
                Case Keys.Home
                    MoveCaret(New Point(0, p.Y), extend)
                Case Keys.End
                    MoveCaret(New Point(Integer.MaxValue, p.Y), extend)
                Case Keys.Control Or Keys.Home
                    MoveCaret(New Point(0, 0), extend)
                Case Keys.Control Or Keys.End
                    MoveCaret(New Point(Integer.MaxValue, Integer.MaxValue), extend)
                Case Keys.Back, Keys.Delete
                    If SelectionManager.SelectionCollection.Count = 0 Then
                        MoveCaret(NextPosition(p, key = Keys.Delete), True)
                    End If
                    Replace("", False)
                ' Enter inserts a bare line break and copies no indentation, unlike the library's
                ' default automatic indenting.
                Case Keys.Enter
                    Replace(vbCrLf, False)
                ' Tab always replaces the selection with one tab, and Shift+Tab does the same
                ' because Shift was masked off above, while the library indents or unindents the
                ' selected lines.
                Case Keys.Tab
                    Replace(vbTab, False)
                Case Keys.Control Or Keys.C, Keys.Control Or Keys.X
                    If SelectionManager.SelectedText <> "" Then Clipboard.SetDataObject(SelectionManager.SelectedText)
                    If key = (Keys.Control Or Keys.X) Then Replace("", False)
                Case Keys.Control Or Keys.V
                    If Clipboard.ContainsText Then InsertString(Clipboard.GetText)
                Case Keys.Control Or Keys.OemQuestion
                    ToggleComment()
                Case Else
                    Return False
            End Select
            Return True
        End Function

        Private Function NextPosition(ByVal p As Point, ByVal forward As Boolean) As Point
            If forward AndAlso p.X < mDocument.GetLineLength(p.Y) Then Return New Point(p.X + 1, p.Y)
            If forward AndAlso p.Y + 1 < mDocument.TotalNumberOfLines Then Return New Point(0, p.Y + 1)
            If Not forward AndAlso p.X > 0 Then Return New Point(p.X - 1, p.Y)
            If Not forward AndAlso p.Y > 0 Then Return New Point(mDocument.GetLineLength(p.Y - 1), p.Y - 1)
            Return p
        End Function

        ''' <summary>
        ''' With extend, the selection runs from its end away from the caret (or from the caret when
        ''' nothing is selected) to the new caret position.
        ''' </summary>
        Private Sub MoveCaret(ByVal position As Point, ByVal extend As Boolean)
            Dim anchor As Integer = Caret.Offset
            If SelectionManager.SelectionCollection.Count > 0 Then
                Dim s As ISelection = SelectionManager.SelectionCollection(0)
                anchor = If(anchor = s.Offset, s.EndOffset, s.Offset)
            End If
            Caret.Position = position
            If extend Then
                SelectionManager.SetSelection(New DefaultSelection(mDocument, mDocument.OffsetToPosition(anchor), Caret.Position))
            Else
                SelectionManager.ClearSelection()
            End If
        End Sub

        ''' <summary>
        ''' Comments the selected lines, or the caret's line, with a "#" at their start; when all of
        ''' them already start with "#" it is taken away instead. A selection ending at the start of
        ''' a line leaves that line out.
        ''' </summary>
        Private Sub ToggleComment()
            Dim first As Integer = Caret.Position.Y
            Dim last As Integer = first
            Dim selected As Boolean = SelectionManager.SelectionCollection.Count > 0
            If selected Then
                first = mDocument.OffsetToPosition(SelectionManager.SelectionCollection(0).Offset).Y
                Dim e As Point = mDocument.OffsetToPosition(SelectionManager.SelectionCollection(0).EndOffset)
                last = If(e.X = 0 AndAlso e.Y > first, e.Y - 1, e.Y)
            End If
            Dim comment As Boolean = False
            For l As Integer = first To last
                If Not mDocument.GetLineText(l).StartsWith("#") Then comment = True
            Next
            Dim sb As New System.Text.StringBuilder
            For l As Integer = first To last
                sb.Append(If(comment, "#" & mDocument.GetLineText(l), mDocument.GetLineText(l).Substring(1)))
                If l < last Then
                    Dim lineEnd As Integer = mDocument.GetLineStart(l) + mDocument.GetLineLength(l)
                    sb.Append(mDocument.GetText(lineEnd, mDocument.GetLineStart(l + 1) - lineEnd))
                End If
            Next
            Dim p As Point = Caret.Position
            Dim start As Integer = mDocument.GetLineStart(first)
            mDocument.Replace(start, mDocument.GetLineStart(last) + mDocument.GetLineLength(last) - start, sb.ToString, False)
            If selected Then
                Caret.Position = New Point(mDocument.GetLineLength(last), last)
                SelectionManager.SetSelection(New DefaultSelection(mDocument, New Point(0, first), Caret.Position))
            Else
                Caret.Position = New Point(p.X + If(comment, 1, -1), p.Y)
            End If
        End Sub

#End Region

#Region " Keys and mouse "

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Tab, Keys.Enter
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>
        ''' The KeyDown handlers and the form (KeyPreview) come first; a key they handled is left
        ''' alone.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            mKeyCode = e.KeyCode
            MyBase.OnKeyDown(e)
            If Not e.Handled AndAlso ExecuteDialogKey(e.KeyData) Then e.Handled = True
        End Sub

        ''' <summary>
        ''' A typed character replaces the selection, unless a KeyPress handler or a KeyEventHandler
        ''' handler took it. Control characters and Ctrl combinations (but AltGr, which is Ctrl+Alt)
        ''' type nothing. Mono gives Ctrl+Space as NUL where Windows gives a space: the handlers get
        ''' the space.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If e.KeyChar = ChrW(0) AndAlso mKeyCode = Keys.Space Then e = New KeyPressEventArgs(" "c)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Exit Sub
            If OnKeyEventHandler(e.KeyChar) OrElse (ModifierKeys And (Keys.Control Or Keys.Alt)) = Keys.Control Then
                e.Handled = True
                Exit Sub
            End If
            Replace(e.KeyChar, True)
            e.Handled = True
        End Sub

        ''' <summary>
        ''' A click puts the caret (Shift extends the selection), a drag selects.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            ' Only the left button moves the caret, and a double-click selects nothing more, while
            ' the library selects the word under the pointer.
            MyBase.OnMouseDown(e)
            Focus()
            If e.Button <> MouseButtons.Left Then Exit Sub
            MoveCaret(TextView.GetPosition(e.Location), (ModifierKeys And Keys.Shift) = Keys.Shift)
            mDragging = True
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If mDragging AndAlso e.Button = MouseButtons.Left Then MoveCaret(TextView.GetPosition(e.Location), True)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            mDragging = False
            MyBase.OnMouseUp(e)
        End Sub

#End Region

#Region " View "

        Private Sub Document_Changed(ByVal sender As Object, ByVal e As EventArgs)
            Caret.Position = Caret.Position
            UpdateScrollBar()
        End Sub

        Private Sub UpdateScrollBar()
            Dim page As Integer = TextView.VisibleLines
            mScrollBar.Maximum = mDocument.TotalNumberOfLines - 1
            mScrollBar.LargeChange = page
            mScrollBar.Value = Math.Max(0, Math.Min(mScrollBar.Value, mDocument.TotalNumberOfLines - page))
            Invalidate()
        End Sub

        ''' <summary>
        ''' Scrolls so that the caret is in view.
        ''' </summary>
        Private Sub Caret_PositionChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim page As Integer = TextView.VisibleLines
            Dim p As Point = Caret.Position
            If p.Y < mScrollBar.Value Then mScrollBar.Value = p.Y
            If p.Y >= mScrollBar.Value + page Then mScrollBar.Value = p.Y - page + 1
            Dim x As Integer = TextView.GetDrawingXPos(p.Y, p.X) + mLeft
            Dim w As Integer = TextView.DrawingPosition.Width - 2 * TextView.CharWidth
            If x < mLeft Then mLeft = x
            If w > 0 AndAlso x > mLeft + w Then mLeft = x - w
            Invalidate()
        End Sub

        ''' <summary>
        ''' A line past the end gives the last line.
        ''' </summary>
        Friend Function LineText(ByVal line As Integer) As String
            Return mDocument.GetLineText(Math.Min(line, mDocument.TotalNumberOfLines - 1))
        End Function

        Private Sub Repaint(ByVal sender As Object, ByVal e As EventArgs)
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            UpdateScrollBar()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        ''' <summary>
        ''' Draws the visible lines run by run: a run has one colour and lies wholly inside or outside
        ''' the selection. Selected text is drawn in the highlight colours.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim v As TextView = TextView
            g.Clear(BackColor)
            Dim selStart As Integer = -1
            Dim selEnd As Integer = -1
            If SelectionManager.SelectionCollection.Count > 0 Then
                selStart = SelectionManager.SelectionCollection(0).Offset
                selEnd = SelectionManager.SelectionCollection(0).EndOffset
            End If
            Dim fonts As New Dictionary(Of FontStyle, Font)
            ' No margin with line numbers or folding is drawn, and the text starts 4 pixels from
            ' the left, while the library shows line numbers by default.
            For line As Integer = mScrollBar.Value To Math.Min(mDocument.TotalNumberOfLines - 1, mScrollBar.Value + v.VisibleLines)
                Dim y As Integer = v.DrawingPosition.Y + (line - mScrollBar.Value) * v.FontHeight
                Dim text As String = mDocument.GetLineText(line)
                Dim lineStart As Integer = mDocument.GetLineStart(line)
                Dim colors(text.Length - 1) As HighlightColor
                If mDocument.HighlightingStrategy IsNot Nothing Then colors = mDocument.HighlightingStrategy.GetColors(text)
                Dim i As Integer = 0
                While i < text.Length
                    Dim inSel As Boolean = lineStart + i >= selStart AndAlso lineStart + i < selEnd
                    Dim j As Integer = i + 1
                    While j < text.Length AndAlso colors(j) Is colors(i) AndAlso text(j) <> vbTab AndAlso text(i) <> vbTab AndAlso (lineStart + j >= selStart AndAlso lineStart + j < selEnd) = inSel
                        j += 1
                    End While
                    Dim x As Integer = v.DrawingPosition.X + v.GetDrawingXPos(line, i)
                    Dim color As Color = ForeColor
                    Dim style As FontStyle = FontStyle.Regular
                    If colors(i) IsNot Nothing Then
                        color = colors(i).Color
                        If colors(i).Bold Then style = style Or FontStyle.Bold
                        If colors(i).Italic Then style = style Or FontStyle.Italic
                    End If
                    If inSel Then
                        g.FillRectangle(SystemBrushes.Highlight, x, y, v.DrawingPosition.X + v.GetDrawingXPos(line, j) - x, v.FontHeight)
                        color = SystemColors.HighlightText
                    End If
                    If Not fonts.ContainsKey(style) Then fonts(style) = New Font(Font, style)
                    Dim s As String = text.Substring(i, j - i)
                    If s = vbTab Then
                        If mEditor.ShowTabs Then g.DrawString(ChrW(&HBB), Font, Brushes.Gray, x, y, StringFormat.GenericTypographic)
                    Else
                        Using b As New SolidBrush(color)
                            g.DrawString(s, fonts(style), b, x, y, StringFormat.GenericTypographic)
                        End Using
                    End If
                    i = j
                End While
                Dim endX As Integer = v.DrawingPosition.X + v.GetDrawingXPos(line, text.Length)
                ' A selected line break shows as one selected character width.
                If lineStart + text.Length >= selStart AndAlso lineStart + text.Length < selEnd Then g.FillRectangle(SystemBrushes.Highlight, endX, y, v.CharWidth, v.FontHeight)
            Next
            If Focused Then
                Dim p As Point = Caret.Position
                Dim x As Integer = v.DrawingPosition.X + v.GetDrawingXPos(p.Y, p.X)
                Dim y As Integer = v.DrawingPosition.Y + (p.Y - mScrollBar.Value) * v.FontHeight
                ' The caret is a fixed 2-pixel black bar that is drawn only while focused, not the
                ' blinking caret the library shows.
                g.FillRectangle(Brushes.Black, x, y, 2, v.FontHeight)
            End If
            For Each f As Font In fonts.Values
                f.Dispose()
            Next
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' The caret of a text area. Position is Point(column, line); a position outside the document is
    ''' moved to the nearest one inside it.
    ''' </summary>
    Public Class Caret

        Private mDocument As DefaultDocument
        Private mPosition As Point
        Friend Event PositionChanged As EventHandler

        Friend Sub New(ByVal document As DefaultDocument)
            mDocument = document
        End Sub

        Public Property Position() As Point
            Get
                Return mPosition
            End Get
            Set(ByVal value As Point)
                mPosition = mDocument.OffsetToPosition(mDocument.PositionToOffset(value))
                RaiseEvent PositionChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property Offset() As Integer
            Get
                Return mDocument.PositionToOffset(mPosition)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The metrics of a text area's drawing: a monospaced font, tabs 4 columns wide.
    ''' </summary>
    Public Class TextView

        Private mArea As TextArea
        Private mFont As Font
        Private mCharWidth As Single

        Friend Sub New(ByVal area As TextArea)
            mArea = area
        End Sub

        Public ReadOnly Property FontHeight() As Integer
            Get
                Return mArea.Font.Height
            End Get
        End Property

        Friend ReadOnly Property CharWidth() As Integer
            Get
                If mFont IsNot mArea.Font Then
                    mFont = mArea.Font
                    Using b As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(b)
                        mCharWidth = g.MeasureString(New String("M"c, 20), mFont, PointF.Empty, StringFormat.GenericTypographic).Width / 20
                    End Using
                End If
                Return CInt(Math.Ceiling(mCharWidth))
            End Get
        End Property

        ''' <summary>
        ''' The text's area inside the text area, a small margin on the left.
        ''' </summary>
        Public ReadOnly Property DrawingPosition() As Rectangle
            Get
                Return New Rectangle(4, 0, mArea.ClientSize.Width - 4, mArea.ClientSize.Height)
            End Get
        End Property

        Friend ReadOnly Property VisibleLines() As Integer
            Get
                Return Math.Max(1, DrawingPosition.Height \ FontHeight)
            End Get
        End Property

        ''' <summary>
        ''' The x of a column of a line from DrawingPosition's left, less the scrolled distance.
        ''' </summary>
        Public Function GetDrawingXPos(ByVal line As Integer, ByVal column As Integer) As Integer
            Dim text As String = mArea.LineText(line)
            Dim x As Integer = 0
            For i As Integer = 0 To Math.Min(column, text.Length) - 1
                x = If(text(i) = vbTab, (x \ 4 + 1) * 4, x + 1)
            Next
            Return x * CharWidth - mArea.VirtualTop.X
        End Function

        ''' <summary>
        ''' The Point(column, line) nearest to a point of the text area.
        ''' </summary>
        Friend Function GetPosition(ByVal location As Point) As Point
            Dim line As Integer = mArea.VirtualTop.Y \ FontHeight + CInt(Math.Floor((location.Y - DrawingPosition.Y) / FontHeight))
            line = Math.Max(0, line)
            Dim text As String = mArea.LineText(line)
            Dim x As Integer = location.X - DrawingPosition.X
            For c As Integer = 0 To text.Length - 1
                If x < (GetDrawingXPos(line, c) + GetDrawingXPos(line, c + 1)) \ 2 Then Return New Point(c, line)
            Next
            Return New Point(text.Length, line)
        End Function

    End Class

End Namespace
