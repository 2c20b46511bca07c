Imports System.IO
Imports System.Reflection

''' <summary>
''' The main window's own jobs: filters and their views, inserting a call, user functions, recent
''' files, File > New, and profiles.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Calls a private or protected method of type on target, e.g. Control.OnKeyUp to raise KeyUp as the
    ''' control itself does.
    ''' </summary>
    Private Shared Function CallOn(ByVal type As Type, ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' Only non-public instance methods are found, by name alone. args reach Invoke as they
        ' are, so a single Nothing argument must be wrapped in an array, as GetFilterString's test
        ' does below.
        Return type.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Only the given level is read; child nodes are not visited.
    ''' </summary>
    Private Shared Function NodeTexts(ByVal nodes As TreeNodeCollection) As List(Of String)
        Dim texts As New List(Of String)
        For Each n As TreeNode In nodes
            texts.Add(n.Text)
        Next
        Return texts
    End Function

    <Fact>
    Public Sub LoadFiltersReadsCoreAndWhatTheFilterEditorWrites()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   ' BlankClip comes from the core description: its first parameter is optional,
                   ' parameter 10 has the default "$000000", and parameter 4 lists YV12 among its
                   ' items.
                   Dim blank As Filter = g.Filters.GetFilter("BlankClip")
                   Assert.Equal("Core", blank.Plugin.Name)
                   Assert.Contains(blank, blank.Plugin.Filters.ToArray)
                   Assert.True(blank.Parameters(0).Optional)
                   Assert.Equal("$000000", blank.Parameters(10).Default)
                   Assert.Contains("YV12", blank.Parameters(4).Items.ToStringArray)
                   For Each name As String In New String() {"ColorBars", "AviSource", "Crop", "BilinearResize", "LanczosResize", "Trim"}
                       Assert.NotNull(g.Filters.GetFilter(name))
                   Next

                   ' A second plugin with an overload of Crop, written by the filter editor's own code.
                   Dim p As New Plugin With {.Name = "ZzOverloads", .Description = "d"}
                   ' Every field of the filter and of its parameter gets a value of its own, so
                   ' that the reload below checks each round trip.
                   Dim f As New Filter With {.Name = "Crop", .Category = "Special", .Helpfile = "h", .Type = AviSynthType.int, .Description = "fd"}
                   f.Colorspaces.Add("YV12")
                   Dim param As New Parameter With {.Name = "n", .Type = AviSynthType.float, .Default = "1.5", .Min = 0.5, .Max = 2, .Step = 0.25, .Optional = True, .ParameterList = True, .Description = "pd"}
                   param.Items.AddRange(New String() {"a", "b"})
                   f.Parameters.Add(param)
                   p.Filters.Add(f)
                   Dim editor As New fFilterEditor
                   ' The file carries the plugin's name in the application's filters folder, and
                   ' the Finally block deletes it.
                   Dim path As String = Paths.GetApplicationDir & "filters\ZzOverloads.xml"
                   Try
                       editor.lbPlugins.Items.Add(p)
                       ' The private save routine writes the plugins held in lbPlugins, and p is
                       ' the only one added.
                       CallOn(GetType(fFilterEditor), editor, "SavePluginDescriptions")
                       main.LoadFilters()
                       Dim crops As New List(Of Filter)
                       For Each fi As Filter In g.Filters
                           If fi.Name = "Crop" Then crops.Add(fi)
                       Next
                       ' The second Crop is kept beside the core one as an overload rather than
                       ' replacing it.
                       Assert.Equal(2, crops.Count)
                       Dim read As Filter = crops.Find(Function(x) x.Plugin.Name = "ZzOverloads")
                       Assert.Equal("d", read.Plugin.Description)
                       Assert.Equal(New String() {"Special", "h", "fd", "YV12"}, New String() {read.Category, read.Helpfile, read.Description, read.Colorspaces(0)})
                       Assert.Equal(AviSynthType.int, read.Type)
                       Dim rp As Parameter = read.Parameters(0)
                       ' Items(1) being "b" checks that the list kept its order through the file.
                       Assert.Equal(New Object() {"n", AviSynthType.float, "1.5", 0.5, 2.0, 0.25, True, True, "pd", "b"}, _
                                    New Object() {rp.Name, rp.Type, rp.Default, rp.Min, rp.Max, rp.Step, rp.Optional, rp.ParameterList, rp.Description, rp.Items(1)})
                   Finally
                       editor.Dispose()
                       File.Delete(path)
                       ' Reloading without the file leaves a single Crop for later tests.
                       main.LoadFilters()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub FilterViewsSwitchTheTreeAndAreRemembered()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   ' The saved view is put back in Finally by clicking the context menu item at
                   ' that index. The asserts show 0 = all, 1 = by category and 2 = by plugin, so
                   ' the menu's item order must match these values.
                   Dim view As Integer = g.Settings.FilterView
                   Try
                       main.miViewByPlugin.PerformClick()
                       Assert.Contains("Core", NodeTexts(main.tvFilters.Nodes))
                       Assert.Equal(2, g.Settings.FilterView)
                       main.miViewByCategory.PerformClick()
                       Assert.Contains("Producing", NodeTexts(main.tvFilters.Nodes))
                       Assert.Equal(1, g.Settings.FilterView)
                       main.miViewAll.PerformClick()
                       ' In the flat view every filter is its own top-level node, so the node
                       ' count equals the filter count.
                       Assert.Equal(g.Filters.Count, main.tvFilters.Nodes.Count)
                       Assert.Equal(0, g.Settings.FilterView)
                   Finally
                       main.cmTreeView.MenuItems(view).PerformClick()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub EnterOnAFilterInsertsItsCallAtTheCaret()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   ' The flat view puts Crop among the top-level nodes, so the loop below finds it
                   ' without descending.
                   main.miViewAll.PerformClick()
                   main.te.Document.TextContent = "AB"
                   ' Offset 1 puts the caret between A and B.
                   main.te.ActiveTextAreaControl.TextArea.Caret.Position = main.te.Document.OffsetToPosition(1)
                   For Each n As TreeNode In main.tvFilters.Nodes
                       If n.Text = "Crop" Then main.tvFilters.SelectedNode = n
                   Next
                   ' The call is inserted on KeyUp of Enter, raised through the protected OnKeyUp,
                   ' and it lists Crop's required parameter names.
                   CallOn(GetType(Control), main.tvFilters, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                   Assert.Equal("ACrop(clip,left,top,right,bottom)B", main.te.Document.TextContent)
                   main.cmTreeView.MenuItems(g.Settings.FilterView).PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub FilterStringHoldsRequiredParametersOnly()
        UI.Run(Sub()
                   ' Worked case: c has no default, so its name is written; n writes its default
                   ' 8; s is a string, so its default is written quoted as "x"; t has no default
                   ' and writes its name; o is optional and left out. The result is F(c,8,"x",t).
                   Dim f As New Filter With {.Name = "F"}
                   f.Parameters.Add(New Parameter With {.Name = "c", .Type = AviSynthType.clip})
                   f.Parameters.Add(New Parameter With {.Name = "n", .Type = AviSynthType.int, .Default = "8"})
                   f.Parameters.Add(New Parameter With {.Name = "s", .Type = AviSynthType.string, .Default = "x"})
                   f.Parameters.Add(New Parameter With {.Name = "t", .Type = AviSynthType.string})
                   f.Parameters.Add(New Parameter With {.Name = "o", .Type = AviSynthType.int, .Default = "1", .Optional = True})
                   Assert.Equal("F(c,8,""x"",t)", CallOn(GetType(fMain), UI.Main, "GetFilterString", f))
                   ' BlankClip has only optional parameters, so nothing goes between the
                   ' parentheses.
                   Assert.Equal("BlankClip()", CallOn(GetType(fMain), UI.Main, "GetFilterString", g.Filters.GetFilter("BlankClip")))
                   ' Nothing is wrapped so that the ParamArray receives one Nothing argument
                   ' rather than a null array; no filter gives "".
                   Assert.Equal("", CallOn(GetType(fMain), UI.Main, "GetFilterString", New Object() {Nothing}))
               End Sub)
    End Sub

    <Fact>
    Public Sub UserFunctionsKeepTypedParametersAndSkipComments()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   Try
                       ' The untyped x is left out, which leaves two parameters. The line starting
                       ' with # is a comment, so ZzHidden is not added. True means a function was
                       ' added.
                       Assert.True(main.AddUserFunctions("Function ZzFn(clip c, x, float f) {" & vbCrLf & "}" & vbCrLf & "# function ZzHidden(int a) { }" & vbCrLf))
                       Dim f As Filter = g.Filters.GetFilter("ZzFn")
                       Assert.Equal("User", f.Plugin.Name)
                       Assert.Equal(2, f.Parameters.Count)
                       Assert.Equal(New Object() {"c", AviSynthType.clip, "f", AviSynthType.float}, New Object() {f.Parameters(0).Name, f.Parameters(0).Type, f.Parameters(1).Name, f.Parameters(1).Type})
                       Assert.Null(g.Filters.GetFilter("ZzHidden"))
                       ' The same function name a second time adds nothing, so the result is
                       ' False.
                       Assert.False(main.AddUserFunctions("function ZzFn(int a) {}"))
                   Finally
                       ' Reloading drops the user functions added here.
                       main.LoadFilters()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub RecentFilesAreNewestFirstAndReopenTheirScript()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   ' The copy lets Finally restore the list exactly.
                   Dim saved As String() = New String(g.Settings.RecentFiles.Count - 1) {}
                   g.Settings.RecentFiles.CopyTo(saved, 0)
                   Dim a As String = Path.GetTempFileName, b As String = Path.GetTempFileName
                   File.WriteAllText(b, "function ZzOpened(int a) { }" & vbCrLf & "ZzOpened(1)")
                   Try
                       ' Adding a, b, a moves the second a to the front instead of adding it
                       ' twice. The list then starts a, b and has grown by two.
                       main.RecentFiles(a)
                       main.RecentFiles(b)
                       main.RecentFiles(a)
                       Assert.Equal(New String() {a, b}, New String() {g.Settings.RecentFiles(0), g.Settings.RecentFiles(1)})
                       Assert.Equal(saved.Length + 2, g.Settings.RecentFiles.Count)
                       ' The menu lists the files in the same order, with b as the second entry.
                       Assert.Equal(b, main.miRecentFiles.MenuItems(1).Text)

                       main.te.Document.TextContent = "unsaved"
                       ' The unsaved text causes one prompt, answered No, so the text is dropped
                       ' and b is opened and moved to the top of the list.
                       Assert.Equal(1, UI.Answering(DialogResult.No, Sub() main.miRecentFiles.MenuItems(1).PerformClick()).Count)
                       Assert.Equal(File.ReadAllText(b), main.te.Document.TextContent)
                       Assert.Equal(b, g.Settings.RecentFiles(0))
                       ' Opening b read its function definition into the User plugin, which the
                       ' by-plugin view shows.
                       main.miViewByPlugin.PerformClick()
                       Dim user As TreeNode = Nothing
                       For Each n As TreeNode In main.tvFilters.Nodes
                           If n.Text = "User" Then user = n
                       Next
                       Assert.Contains("ZzOpened", NodeTexts(user.Nodes))
                   Finally
                       g.Settings.RecentFiles.Clear()
                       g.Settings.RecentFiles.AddRange(saved)
                       main.RecentFiles("")
                       ' mPath is cleared so that the window no longer points at b, which is
                       ' deleted below.
                       main.mPath = ""
                       main.LoadFilters()
                       File.Delete(a)
                       File.Delete(b)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub NewAsksToSaveChanges()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   Dim script As String = Path.GetTempFileName
                   Try
                       main.te.Document.TextContent = "changed"
                       ' Cancel keeps the changed text after exactly one prompt.
                       Assert.Equal(1, UI.Answering(DialogResult.Cancel, Sub() main.miNew.PerformClick()).Count)
                       Assert.Equal("changed", main.te.Document.TextContent)

                       ' With a path set, Yes saves the script to it before the new script starts.
                       main.mPath = script
                       Assert.Equal(1, UI.Answering(DialogResult.Yes, Sub() main.miNew.PerformClick()).Count)
                       Assert.Equal("changed", File.ReadAllText(script))
                       ' The new script is the header template as GetHeader fills it in, and it
                       ' has no path.
                       Assert.Equal(g.GetHeader(g.Settings.Header), main.te.Document.TextContent)
                       Assert.Equal("", main.mPath)
                       ' Nothing has changed since New, so no prompt appears.
                       Assert.Equal(0, UI.Answering(DialogResult.Cancel, Sub() main.miNew.PerformClick()).Count)
                   Finally
                       ' Saving added script to the recent files, so it is taken out before the
                       ' file is deleted.
                       g.Settings.RecentFiles.Remove(script)
                       main.RecentFiles("")
                       File.Delete(script)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ProfilesSaveLoadPasteDeleteAndAreKept()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   main.dp_DockPanel.SelectedTab = main.dcProfiles
                   ' Pumping messages lets the Profiles tab lay out its controls before they are
                   ' used.
                   UI.Pump()
                   main.te.Document.TextContent = "ColorBars()"
                   main.tbNameProfile.Text = "ZzProfile"
                   main.bSaveProfile.PerformClick()
                   ' The profile is selected by name, and Load, Paste and Delete below all act on
                   ' that selection.
                   main.lbProfiles.SelectedIndex = main.lbProfiles.FindStringExact("ZzProfile")

                   main.te.Document.TextContent = "AB"
                   main.bLoadProfile.PerformClick()
                   Assert.Equal("ColorBars()", main.te.Document.TextContent)

                   main.te.Document.TextContent = "AB"
                   main.te.ActiveTextAreaControl.TextArea.Caret.Position = main.te.Document.OffsetToPosition(1)
                   ' Paste inserts the profile at offset 1 and leaves the inserted text selected.
                   main.bPasteProfile.PerformClick()
                   Assert.Equal("AColorBars()B", main.te.Document.TextContent)
                   Assert.Equal("ColorBars()", main.GetSelectedText)

                   ' Closing writes the profiles into the settings file that the next start reads.
                   UI.Answering(DialogResult.No, Sub() CallOn(GetType(Form), main, "OnClosing", New System.ComponentModel.CancelEventArgs))
                   ' A fresh Settings filled from the window's settings file shows what a later
                   ' start would read.
                   Dim s As New Settings
                   Settings.Load(s, main.mSettingsFile)
                   Assert.Contains("ZzProfile", Array.ConvertAll(s.Profiles, Function(o) o.ToString))

                   main.dp_DockPanel.SelectedTab = main.dcProfiles
                   ' Delete acts on ZzProfile, which is still selected.
                   main.bDeleteProfile.PerformClick()
                   Assert.Equal(-1, main.lbProfiles.FindStringExact("ZzProfile"))
                   ' Closing once more writes the settings file again, now without the deleted
                   ' profile.
                   UI.Answering(DialogResult.No, Sub() CallOn(GetType(Form), main, "OnClosing", New System.ComponentModel.CancelEventArgs))
               End Sub)
    End Sub

End Class
