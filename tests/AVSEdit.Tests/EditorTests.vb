''' <summary>
''' The script editor as the main window uses it: Comment, Undo, Cut and Paste through the Edit
''' menu, Undo through the editor's context menu, and filter names drawn in blue.
''' </summary>
Public Class EditorTests

    <Fact>
    Public Sub CommentTogglesHashOnSelectedLinesAndUndoRevertsIt()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   Dim te As ExtendedSharpDevelopTextEditor = main.te
                   te.Document.TextContent = "a" & vbCrLf & "#b" & vbCrLf & "c"
                   ' The selection ends at the start of "c", which stays out; not all lines start
                   ' with "#", so each gets one.
                   main.SelectText(0, 7)
                   main.miComment.PerformClick()
                   Assert.Equal("#a" & vbCrLf & "##b" & vbCrLf & "c", te.Document.TextContent)
                   ' Now every selected line starts with "#": it is taken away again.
                   main.miComment.PerformClick()
                   Assert.Equal("a" & vbCrLf & "#b" & vbCrLf & "c", te.Document.TextContent)
                   ' An empty selection selects nothing; then the caret's line is toggled.
                   main.SelectText(0, 0)
                   te.ActiveTextAreaControl.TextArea.Caret.Position = New Point(1, 2)
                   main.miComment.PerformClick()
                   Assert.Equal("a" & vbCrLf & "#b" & vbCrLf & "#c", te.Document.TextContent)
                   Assert.Equal(New Point(2, 2), te.ActiveTextAreaControl.TextArea.Caret.Position)
                   main.miUndo.PerformClick()
                   Assert.Equal("a" & vbCrLf & "#b" & vbCrLf & "c", te.Document.TextContent)
               End Sub)
    End Sub

    <Fact>
    Public Sub CutAndPasteMoveTextAndTheCaret()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   Dim te As ExtendedSharpDevelopTextEditor = main.te
                   te.Document.TextContent = "Blur(1)" & vbCrLf & "Crop"
                   main.SelectText(0, 4)
                   main.miCut.PerformClick()
                   Assert.Equal("(1)" & vbCrLf & "Crop", te.Document.TextContent)
                   Assert.Equal("", main.GetSelectedText)
                   ' Pasted at the caret, which lands behind the pasted text.
                   te.ActiveTextAreaControl.TextArea.Caret.Position = New Point(4, 1)
                   main.miPaste.PerformClick()
                   Assert.Equal("(1)" & vbCrLf & "CropBlur", te.Document.TextContent)
                   Assert.Equal(New Point(8, 1), te.ActiveTextAreaControl.TextArea.Caret.Position)
                   ' Pasted over a selection, it replaces it.
                   main.SelectText(0, 3)
                   main.miPaste.PerformClick()
                   Assert.Equal("Blur" & vbCrLf & "CropBlur", te.Document.TextContent)
                   Assert.Equal(4, te.ActiveTextAreaControl.TextArea.Caret.Offset)
                   main.miUndoContext.PerformClick()
                   Assert.Equal("(1)" & vbCrLf & "CropBlur", te.Document.TextContent)
                   ' An image on the clipboard holds no text: Paste leaves the script as it is.
                   Using b As New Bitmap(1, 1)
                       Clipboard.SetImage(b)
                       main.miPaste.PerformClick()
                   End Using
                   Assert.Equal("(1)" & vbCrLf & "CropBlur", te.Document.TextContent)
               End Sub)
    End Sub

    ''' <summary>
    ''' Counts the blue pixels of the editor as it draws itself.
    ''' </summary>
    Private Shared Function BluePixels(ByVal te As ExtendedSharpDevelopTextEditor, ByVal text As String) As Integer
        te.Document.TextContent = text
        Dim area As Control = te.ActiveTextAreaControl.TextArea
        Dim count As Integer = 0
        Using b As New Bitmap(area.Width, area.Height)
            area.DrawToBitmap(b, New Rectangle(0, 0, b.Width, b.Height))
            For x As Integer = 0 To b.Width - 1
                For y As Integer = 0 To Math.Min(b.Height, 40) - 1
                    Dim c As Color = b.GetPixel(x, y)
                    If c.B > 150 AndAlso c.R < 100 AndAlso c.G < 100 Then count += 1
                Next
            Next
        End Using
        Return count
    End Function

    <Fact>
    Public Sub FilterNamesAreDrawnBlueIgnoringCase()
        UI.Run(Sub()
                   Dim te As ExtendedSharpDevelopTextEditor = UI.Main.te
                   Assert.True(BluePixels(te, "x = colorBARS()") > 20)
                   ' Only whole words count, and not inside a comment.
                   Assert.Equal(0, BluePixels(te, "x = ColorBarsX() # ColorBars"))
               End Sub)
    End Sub

End Class
