Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' The Parameters tab: a call selected in the main window's editor shows its values in the grid,
''' and a value changed there rewrites the call.
''' </summary>
Public Class ParameterGridTests
    ''' <summary>
    ''' Four calls, one per line and joined with CRLF; tests select a call by its exact text, so a
    ''' change to a call here must also change the strings passed to Pick. The comma inside the
    ''' quoted AviSource file name must not be taken as an argument separator.
    ''' </summary>
    Private Const Script As String = "ColorBars(width=640, height=480)" & vbCrLf & _
        "BlankClip(length=100, width=320, height=240, color=$FF0000)" & vbCrLf & _
        "AviSource(""a,b.avi"")" & vbCrLf & "LanczosResize(640, 360)"

    ''' <summary>
    ''' Puts text into the editor and selects part of it as the user would; returns the shown filter.
    ''' </summary>
    Private Function Pick(ByVal text As String, ByVal part As String) As Filter
        ' Cleared first so that a selection which shows no filter returns Nothing, not the filter
        ' left by an earlier test.
        UI.Main._CurrentFilter = Nothing
        UI.Main.te.Document.TextContent = text
        ' Selects the first occurrence of part, so part must occur in text and should not appear
        ' earlier in it.
        UI.Main.SelectText(text.IndexOf(part), part.Length)
        Return UI.Main._CurrentFilter
    End Function

    ''' <summary>
    ''' Matches the parameter name exactly and throws ArgumentException with that name, so a
    ''' misspelt name fails the test instead of comparing against Nothing; a found parameter may
    ''' still have a Nothing value.
    ''' </summary>
    Private Function Value(ByVal f As Filter, ByVal name As String) As String
        For Each p As Parameter In f.Parameters
            If p.Name = name Then Return p.Value
        Next
        Throw New ArgumentException(name)
    End Function

    ''' <summary>
    ''' Sets a value through the grid's descriptor and raises the grid's PropertyValueChanged, as
    ''' an edit in the grid does.
    ''' </summary>
    Private Sub Change(ByVal label As String, ByVal v As String)
        Dim pg As PropertyGrid = UI.Main.pg_Parameters
        ' The descriptor is found by the label the grid shows, which can differ from the parameter
        ' name, as the bracketed "[width]" and "[height]" in the default test show.
        Dim pd As PropertyDescriptor = TypeDescriptor.GetProperties(pg.SelectedObject)(label)
        ' The old value is read before SetValue because PropertyValueChangedEventArgs carries it
        ' to the handler; the grid item argument is left Nothing.
        Dim old As Object = pd.GetValue(pg.SelectedObject)
        pd.SetValue(pg.SelectedObject, v)
        ' OnPropertyValueChanged is protected, so it is reached by reflection on the PropertyGrid
        ' type.
        GetType(PropertyGrid).GetMethod("OnPropertyValueChanged", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pg, New Object() {New PropertyValueChangedEventArgs(Nothing, old)})
    End Sub

    <Fact>
    Public Sub ChangedValueRewritesSelectedCall()
        UI.Run(Sub()
                   ' The last call of Script, so the rewritten text must end the document.
                   Pick(Script, "LanczosResize(640, 360)")
                   Change("target_width", "720")
                   ' The call is rewritten with no space after the comma: "LanczosResize(640,
                   ' 360)" with target_width 720 becomes "LanczosResize(720,360)", and the
                   ' selection covers the new text.
                   Assert.EndsWith(vbCrLf & "LanczosResize(720,360)", UI.Main.te.Document.TextContent)
                   Assert.Equal("LanczosResize(720,360)", UI.Main.GetSelectedText)
                   ' The values live in a copy; the loaded filter keeps none.
                   Assert.Null(Value(g.Filters.GetFilter("LanczosResize"), "target_width"))
               End Sub)
    End Sub

    <Fact>
    Public Sub NamedAndPositionalValuesAndLeftOutClip()
        UI.Run(Sub()
                   ' Named arguments fill parameters by name; parameters the call leaves out still
                   ' get values, as the pixel_type and clip checks below show.
                   Dim f As Filter = Pick(Script, "BlankClip(length=100, width=320, height=240, color=$FF0000)")
                   Assert.Equal("100", Value(f, "length"))
                   Assert.Equal("320", Value(f, "width"))
                   Assert.Equal("$FF0000", Value(f, "color"))
                   Assert.Equal("RGB32", Value(f, "pixel_type"))
                   ' No clip is given, so clip shows an empty string rather than Nothing.
                   Assert.Equal("", Value(f, "clip"))

                   ' The first argument is not a clip, so positional values start at target_width:
                   ' 640, then 360, and the named taps gives 4.
                   f = Pick("LanczosResize(640, 360, taps=4)", "LanczosResize(640, 360, taps=4)")
                   Assert.Equal("", Value(f, "clip"))
                   Assert.Equal("640", Value(f, "target_width"))
                   Assert.Equal("360", Value(f, "target_height"))
                   Assert.Equal("4", Value(f, "taps"))
                   ' src_left, which the call leaves out, shows "0".
                   Assert.Equal("0", Value(f, "src_left"))

                   ' A first argument of "last" is taken as the clip, and a whole conditional
                   ' expression stays one value even though it holds spaces and operators.
                   f = Pick("LanczosResize(last, 640, x == 1 ? 360 : 480)", "LanczosResize(last, 640, x == 1 ? 360 : 480)")
                   Assert.Equal("last", Value(f, "clip"))
                   Assert.Equal("640", Value(f, "target_width"))
                   Assert.Equal("x == 1 ? 360 : 480", Value(f, "target_height"))
               End Sub)
    End Sub

    <Fact>
    Public Sub QuotedStringsAndFileLists()
        UI.Run(Sub()
                   Dim f As Filter = Pick(Script, "AviSource(""a,b.avi"")")
                   ' The value is shown without its quotes and keeps its inner comma.
                   Assert.Equal("a,b.avi", Value(f, "filename"))

                   ' Several files chosen in the file dialog.
                   Change("filename", fMain.SplitQuotes(New String() {"a.avi", "b.avi"}, ","))
                   ' Each chosen file is quoted on its own and joined by a comma with no space.
                   Assert.Equal("AviSource(""a.avi"",""b.avi"")", UI.Main.GetSelectedText)
                   ' Selecting the rewritten call again reads the new text, where the value with
                   ' several quoted files keeps its quotes.
                   f = Pick(UI.Main.te.Document.TextContent, "AviSource(""a.avi"",""b.avi"")")
                   Assert.Equal("""a.avi"",""b.avi""", Value(f, "filename"))
                   Assert.Equal("true", Value(f, "audio"))

                   ' The file dialog cancelled over an empty file name leaves it empty.
                   Pick("AviSource()", "AviSource()")
                   Dim pd As PropertyDescriptor = TypeDescriptor.GetProperties(UI.Main.pg_Parameters.SelectedObject)("filename")
                   ' The file name property's editor is asked for directly so its Cancel path can
                   ' be run without the grid.
                   Dim editor As Drawing.Design.UITypeEditor = CType(pd.GetEditor(GetType(Drawing.Design.UITypeEditor)), Drawing.Design.UITypeEditor)
                   Dim chosen As Object = Nothing
                   ' Context and provider are both Nothing; the dialog the editor shows is
                   ' answered Cancel.
                   UI.Answering(DialogResult.Cancel, Sub() chosen = editor.EditValue(Nothing, Nothing, pd.GetValue(UI.Main.pg_Parameters.SelectedObject)))
                   Assert.Equal("", chosen)
               End Sub)
    End Sub

    <Fact>
    Public Sub ValueEqualToDefaultIsDroppedAndResetDropsIt()
        UI.Run(Sub()
                   Pick(Script, "BlankClip(length=100, width=320, height=240, color=$FF0000)")
                   ' Setting width to 640 drops width=320 from the call entirely instead of
                   ' writing width=640, so the expected text has no width at all.
                   Change("[width]", "640")
                   Assert.Equal("BlankClip(length=100,height=240,color=$FF0000)", UI.Main.GetSelectedText)

                   Dim pg As PropertyGrid = UI.Main.pg_Parameters
                   Dim root As GridItem = pg.SelectedGridItem
                   ' Walks up from the selected item to the root so that the top-level items can
                   ' be searched by label.
                   Do While Not root.Parent Is Nothing
                       root = root.Parent
                   Loop
                   For Each gi As GridItem In root.GridItems
                       ' Only the root's direct children are searched; the last item labelled
                       ' "[height]" becomes selected.
                       If gi.Label = "[height]" Then pg.SelectedGridItem = gi
                   Next
                   ' Reset acts on the selected grid item: height=240 leaves the call, and the
                   ' shown value becomes 480.
                   UI.Main.miReset.PerformClick()
                   Assert.Equal("BlankClip(length=100,color=$FF0000)", UI.Main.GetSelectedText)
                   Assert.Equal("480", Value(UI.Main._CurrentFilter, "height"))
               End Sub)
    End Sub

    <Fact>
    Public Sub RememberedOverloadIsShownAndAnotherCanBeChosen()
        UI.Run(Sub()
                   ' Two overloads of one name in plugins One and Two; Two has an extra optional
                   ' y.
                   Dim one As Filter = Overload("One", "clip", "x")
                   Dim two As Filter = Overload("Two", "clip", "x", "y")
                   Try
                       ' Index 1 selects the Two overload; the call below is written in lower
                       ' case, so the name must still find the remembered entry.
                       g.Settings.LastOverloadedFilter("Zoverload") = 1
                       ' The clip is left out, so 5 goes to x, and y is given by name.
                       Dim f As Filter = Pick("zoverload(5, y=7)", "zoverload(5, y=7)")
                       Assert.Equal("7", Value(f, "y"))
                       Assert.Equal("5", Value(f, "x"))
                       Assert.Equal("", Value(f, "clip"))
                       Assert.Equal(2, UI.Main.cbGridObjects.Items.Count)
                       ' Both overloads are offered; the shown text is the plugin name, "::", then
                       ' the filter name.
                       Assert.Equal("Two::Zoverload", UI.Main.cbGridObjects.Text)

                       ' Choosing the other overload stores its index and rebuilds the current
                       ' filter with One's two parameters, keeping x = 5.
                       UI.Main.cbGridObjects.SelectedIndex = 0
                       Assert.Equal(0, g.Settings.LastOverloadedFilter("Zoverload"))
                       Assert.Equal(2, UI.Main._CurrentFilter.Parameters.Count)
                       Assert.Equal("5", Value(UI.Main._CurrentFilter, "x"))
                   Finally
                       ' Removed in Finally so that the shared filter list and the remembered
                       ' overload are as before for later tests; IndexOf finds these exact
                       ' objects.
                       g.Filters.RemoveAt(g.Filters.IndexOf(one))
                       g.Filters.RemoveAt(g.Filters.IndexOf(two))
                       g.Settings.LastOverloadedFilter.Remove("Zoverload")
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Builds a filter named "Zoverload" and adds it to the shared filter list; the caller must
    ''' remove it. Only a parameter named "clip" is typed as a clip, every other one as an int, and
    ''' only "y" is optional.
    ''' </summary>
    Private Function Overload(ByVal plugin As String, ByVal ParamArray names() As String) As Filter
        Dim f As New Filter
        f.Name = "Zoverload"
        f.Plugin = New Plugin
        f.Plugin.Name = plugin
        For Each n As String In names
            Dim p As New Parameter
            p.Name = n
            p.Type = IIf(n = "clip", AviSynthType.clip, AviSynthType.int)
            p.Optional = n = "y"
            f.Parameters.Add(p)
        Next
        g.Filters.Add(f)
        Return f
    End Function

    <Fact>
    Public Sub NoCallHidesButtonsAndLeavesTextAlone()
        UI.Run(Sub()
                   Dim f As Filter = Pick(Script, "LanczosResize(640, 360)")
                   Assert.True(UI.Main.bFilterHelp.Visible)
                   Assert.True(UI.Main.bFilterPreview.Visible)
                   ' Selecting only the arguments inside a call selects no call.
                   UI.Main.SelectText(Script.IndexOf("640, 360"), "640, 360".Length)
                   Assert.False(UI.Main.bFilterHelp.Visible)
                   Assert.False(UI.Main.bFilterEditor.Visible)
                   ' The filter last shown stays current, and the text is not rewritten.
                   Assert.Same(f, UI.Main._CurrentFilter)
                   Assert.Equal(Script, UI.Main.te.Document.TextContent)
               End Sub)
    End Sub

    <Fact>
    Public Sub ResizeEditorFromGridWritesSize()
        UI.Run(Sub()
                   ' ColorBars shows no editor button, while LanczosResize does.
                   Pick(Script, "ColorBars(width=640, height=480)")
                   Assert.False(UI.Main.bFilterEditor.Visible)
                   Pick(Script, "LanczosResize(640, 360)")
                   Assert.True(UI.Main.bFilterEditor.Visible)
                   Assert.Equal(g.GetResource("Resize Editor"), UI.Main.bFilterEditor.Text)
                   Dim shown As String = ""
                   ' The handler runs on the resize editor: it records the width it opened with,
                   ' then sets 720 by 400 and confirms.
                   UI.Answering(Sub(f As Form)
                                    Dim r As fResizeEditor = CType(f, fResizeEditor)
                                    shown = r.cbWidth.Text
                                    r.cbWidth.Text = "720"
                                    r.cbHeight.Text = "400"
                                    r.bOK.PerformClick()
                                End Sub, Sub() UI.Main.bFilterEditor.PerformClick())
                   ' The editor opened with the width read from the selected call.
                   Assert.Equal("640", shown)
                   Assert.Equal("LanczosResize(720,400)", UI.Main.GetSelectedText)
               End Sub)
    End Sub

    ''' <summary>
    ''' The crop editor opens with the top margin active; + adds 2 to it. Space steps through the
    ''' clip, which here, without a window manager, is not open yet.
    ''' </summary>
    <Fact>
    Public Sub CropEditorFromGridWritesMarginsButCancelKeepsThem()
        UI.Run(Sub()
                   Dim text As String = "BlankClip(width=200, height=100)" & vbCrLf & "Crop(10, 10, -10, -10)"
                   ' Cancel runs first, so the text checked after the loop holds only the change
                   ' from the OK run.
                   For Each ok As Boolean In New Boolean() {False, True}
                       Pick(text, "Crop(10, 10, -10, -10)")
                       Assert.Equal(g.GetResource("Crop Editor"), UI.Main.bFilterEditor.Text)
                       UI.Answering(Sub(f As Form)
                                        Dim c As fCropEditor = CType(f, fCropEditor)
                                        Try
                                            ' Space comes before Add; Add raises the active top
                                            ' margin, the second argument, by 2.
                                            For Each k As Keys In New Keys() {Keys.Space, Keys.Add}
                                                GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(k)})
                                            Next
                                        Finally
                                            If ok Then c.bOK.PerformClick() Else c.bCancel.PerformClick()
                                        End Try
                                    End Sub, Sub() UI.Main.bFilterEditor.PerformClick())
                       If Not ok Then Assert.Equal(text, UI.Main.te.Document.TextContent)
                   Next
                   ' The OK run changed only the top margin: 10 + 2 = 12.
                   Assert.Equal("Crop(10,12,-10,-10)", UI.Main.GetSelectedText)

                   ' The clip's size is read from the script above the call, written to
                   ' temp\Values.avs. One that couldn't be written there is read again next time,
                   ' not given the size of the script before it.
                   Dim above As String = "BlankClip(width=300, height=100)"
                   ' FileShare.Read on this open stream prevents the file from being written while
                   ' it is held, so GetWidth must show exactly one dialog, answered OK.
                   Using lock As New IO.FileStream(Paths.GetApplicationDir & "temp\Values.avs", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                       Assert.Single(UI.Answering(DialogResult.OK, Sub() AVSEdit.Script.GetWidth(above)))
                   End Using
                   ' With the file free again, the width is read anew as 300, not the 200 of the
                   ' script read before.
                   Assert.Equal(300, AVSEdit.Script.GetWidth(above))
               End Sub)
    End Sub
End Class
