Imports System.Reflection

''' <summary>
''' The filter list and the parameter tip of the editor, driven by keys in the text area as the
''' keyboard drives them.
''' </summary>
Public Class CompletionTests

    ''' <summary>
    ''' Puts text in the editor with the caret at its end, no list or tip open.
    ''' </summary>
    Private Shared Sub SetText(ByVal text As String)
        UI.Main.CloseCodeCompletion()
        UI.Main.CloseParameterInfo()
        UI.Main.te.Document.TextContent = text
        UI.Main.te.ActiveTextAreaControl.TextArea.Caret.Position = UI.Main.te.Document.OffsetToPosition(text.Length)
    End Sub

    ''' <summary>
    ''' Presses key in the text area: down, the typed character unless it is ChrW(0), up.
    ''' </summary>
    Private Shared Sub Press(ByVal key As Keys, Optional ByVal c As Char = ChrW(0))
        Dim area As Control = UI.Main.te.ActiveTextAreaControl.TextArea
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(Control).GetMethod("OnKeyDown", flags).Invoke(area, New Object() {New KeyEventArgs(key)})
        If c <> ChrW(0) Then GetType(Control).GetMethod("OnKeyPress", flags).Invoke(area, New Object() {New KeyPressEventArgs(c)})
        GetType(Control).GetMethod("OnKeyUp", flags).Invoke(area, New Object() {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' The open parameter tip, or Nothing.
    ''' </summary>
    Private Shared Function Tip() As fTip
        For Each f As Form In UI.Main.OwnedForms
            If TypeOf f Is fTip AndAlso Not f.IsDisposed Then Return CType(f, fTip)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub FilterListInsertsTheCallAndParenthesisShowsTheTipUntilClosed()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   SetText("c = 1" & vbCrLf & "x = bl")
                   main.miFilterList.PerformClick()
                   Assert.Equal("bl", main.mFormCompletion.Input)
                   Assert.Equal("BlankClip", main.mFormCompletion.lb.SelectedItem.ToString)
                   ' Typing narrows the choice; Up and Down move it but not the caret.
                   Press(Keys.B, "b"c)
                   Assert.Equal(-1, main.mFormCompletion.lb.SelectedIndex)
                   Press(Keys.Back, ControlChars.Back)
                   Press(Keys.Down)
                   Press(Keys.Up)
                   Press(Keys.Up)
                   Assert.Equal("BilinearResize", main.mFormCompletion.lb.SelectedItem.ToString)
                   Press(Keys.Enter)
                   Assert.Equal("c = 1" & vbCrLf & "x = BilinearResize(clip,target_width,target_height)", main.te.Document.TextContent)
                   Assert.Null(main.mFormCompletion)

                   ' "(" in the list inserts the name alone and shows its tip, ")" closes it.
                   SetText("y = cr")
                   main.miFilterList.PerformClick()
                   Press(Keys.D9 Or Keys.Shift, "("c)
                   Assert.Equal("y = Crop(", main.te.Document.TextContent)
                   Assert.Null(main.mFormCompletion)
                   Dim t As fTip = Tip()
                   Assert.Equal("Crop" & vbCrLf & "clip clip" & vbCrLf & "int left" & vbCrLf & "int top" & vbCrLf & _
                                "int right" & vbCrLf & "int bottom" & vbCrLf & "optional bool align = false", t.lText.Text)
                   Press(Keys.D0 Or Keys.Shift, ")"c)
                   Assert.True(t.IsDisposed)
                   Assert.Null(Tip())
               End Sub)
    End Sub

    <Fact>
    Public Sub PeriodAfterALetterOpensTheListThatBackspaceOrSpaceCloses()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   SetText("src")
                   Press(Keys.OemPeriod, "."c)
                   Assert.Equal("", main.mFormCompletion.Input)
                   Assert.Equal(0, main.mFormCompletion.lb.SelectedIndex)
                   Press(Keys.C, "c"c)
                   Press(Keys.Back, ControlChars.Back)
                   Assert.NotNull(main.mFormCompletion)
                   Press(Keys.Back, ControlChars.Back)
                   Assert.Null(main.mFormCompletion)
                   Assert.Equal("src", main.te.Document.TextContent)
                   Press(Keys.OemPeriod, "."c)
                   Press(Keys.Space, " "c)
                   Assert.Null(main.mFormCompletion)
                   Assert.Equal("src. ", main.te.Document.TextContent)
                   ' Not after a digit.
                   SetText("x = 1")
                   Press(Keys.OemPeriod, "."c)
                   Assert.Null(main.mFormCompletion)
               End Sub)
    End Sub

    <Fact>
    Public Sub AnyKeyButArrowsShowsTheTipInsideAnUnclosedCallOnItsLine()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   SetText("a = trim(1, 2")
                   Press(Keys.Left)
                   Assert.Null(Tip())
                   Press(Keys.End)
                   Assert.Equal("Trim", Str.GetLeft(Tip().lText.Text, vbCrLf))
                   ' Another line, a closed call, or a name that is no filter: no tip.
                   For Each text As String In New String() {"a = Trim(1," & vbCrLf & "b = 2", "a = Trim(1, 2) ", "a = Foo(1, 2"}
                       SetText(text)
                       Press(Keys.End)
                       Assert.Null(Tip())
                   Next
                   ' The last "(" before the caret counts.
                   SetText("a = Crop(Trim(1, 2), ColorBars(")
                   Press(Keys.End)
                   Assert.Equal("ColorBars", Str.GetLeft(Tip().lText.Text, vbCrLf))
               End Sub)
    End Sub

End Class
