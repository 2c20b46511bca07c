Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.ExceptionServices

''' <summary>
''' The Extras and Help menus and the Options dialog. Each dialog is answered once, after the
''' timer tick that found it, so that the answer may open further dialogs.
''' </summary>
Public Class DialogsTests
    ''' <summary>
    ''' CreateDirectory returns the folder as it is if it already exists, so every test in this
    ''' class gets the same path for the files and folders it creates.
    ''' </summary>
    Private ReadOnly mTemp As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "DialogsTests")).FullName

    ''' <summary>
    ''' Clicks item while UI.Answering passes each dialog that appears to answer. It returns the
    ''' captions of those dialogs in the order they were first seen, and rethrows here any exception
    ''' that answer threw.
    ''' </summary>
    Private Function Click(ByVal item As MenuItem, ByVal answer As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of Form), captions As New List(Of String), err As Exception = Nothing
        UI.Answering(Sub(f As Form)
            ' The handler may be given a form that is still open on a later tick; seen makes sure
            ' each form is answered only once.
            If seen.Contains(f) Then Exit Sub
            seen.Add(f)
            captions.Add(f.Text)
            ' The answer is queued on the form's own message loop, so it runs while that form is
            ' shown modally.
            f.BeginInvoke(New MethodInvoker(Sub()
                Try
                    answer(f)
                Catch ex As Exception
                    ' Closing the form ends its modal loop, so PerformClick returns and the error
                    ' can be thrown below.
                    err = ex
                    f.Close()
                End Try
            End Sub))
        End Sub, Sub() item.PerformClick())
        ' Rethrowing keeps the stack trace of the line where answer failed. If several answers
        ' fail, only the last stored error is thrown.
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(err).Throw()
        Return captions
    End Function

    ''' <summary>
    ''' Opens Options, runs steps on it and closes it; answer gets the dialogs that steps open.
    ''' </summary>
    Private Function Options(ByVal steps As Action(Of fOptions), ByVal answer As Action(Of Form)) As List(Of String)
        ' Every dialog goes through Click. The Options form is recognised by its type and closed
        ' after steps so that the click on Options returns. Nothing may be passed for answer only
        ' when steps open no other dialog.
        Return Click(UI.Main.miOptions, Sub(f As Form)
            If TypeOf f Is fOptions Then
                steps(DirectCast(f, fOptions))
                f.Close()
            Else
                answer(f)
            End If
        End Sub)
    End Function

    ''' <summary>
    ''' Chooses path in Mono's file or folder dialog and presses its OK button; Nothing cancels.
    ''' </summary>
    Private Shared Sub Choose(ByVal f As Form, ByVal path As String)
        ' Setting DialogResult to Cancel closes the modal dialog without pressing a button.
        If path Is Nothing Then
            f.DialogResult = DialogResult.Cancel
            Exit Sub
        End If
        For Each c As Control In f.Controls
            ' The exact type check passes only a plain editable combo box, where a name can be
            ' typed. Subclasses and drop-down lists are skipped.
            If c.GetType Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = path
            If TypeOf c Is TreeView Then
                ' Walks down from the root to the node whose tag is the folder's path.
                Dim tv As TreeView = CType(c, TreeView), nodes As TreeNodeCollection = tv.Nodes, found As Boolean
                Do
                    found = False
                    For Each n As TreeNode In nodes
                        Dim tag As String = CStr(n.Tag)
                        ' The desktop and computer roots are always entered. Any other node
                        ' matches when its tag is a leading part of path that ends at a folder
                        ' boundary. For path "/tmp/x/plugins", tag "/tmp/x/" matches because
                        ' "/tmp/x/plugins/" begins with "/tmp/x/", but tag "/tmp/x/plug" gives
                        ' "/tmp/x/plug/", which does not. The walk stops when no child matches or
                        ' when the selected node's tag equals path.
                        If tag = "Desktop://" OrElse tag = "MyComputer://" OrElse (path & "/").StartsWith(tag.TrimEnd("/"c) & "/") Then
                            n.Expand()
                            tv.SelectedNode = n
                            nodes = n.Nodes
                            found = True
                            Exit For
                        End If
                    Next
                Loop While found AndAlso CStr(tv.SelectedNode.Tag) <> path
            End If
        Next
        ' The accept button takes the typed name or the selected folder.
        CType(f.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Only KeyDown is raised on c, through the protected OnKeyDown as the control itself raises
    ''' it. No KeyPress or KeyUp follows.
    ''' </summary>
    Private Shared Sub Press(ByVal c As Control, ByVal keys As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(keys)})
    End Sub

    <Fact>
    Public Sub HeaderTemplateIsUsedByNew()
        UI.Run(Sub()
            Dim header As String = g.Settings.Header
            Try
                Options(Sub(o)
                    o.tbHeader.Text = "# by "
                    ' SelectionStart 5 puts the caret after "# by ", so the <User> placeholder
                    ' that mi_User inserts lands at the end and gives "# by <User>".
                    o.tbHeader.SelectionStart = 5
                    o.mi_User.PerformClick()
                End Sub, Nothing)
                Assert.Equal("# by <User>", g.Settings.Header)
                ' The script as last saved, so New doesn't ask.
                UI.Main.te.Document.TextContent = CStr(GetType(fMain).GetField("mChanged", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(UI.Main))
                ' Cancel answers any prompt that New raises. The new script must then hold the
                ' header with <User> replaced by the current user's name.
                UI.Answering(DialogResult.Cancel, Sub() UI.Main.miNew.PerformClick())
                Assert.Equal("# by " & Environment.UserName, UI.Main.te.Document.TextContent)
            Finally
                g.Settings.Header = header
            End Try
        End Sub)
    End Sub

    ''' <summary>
    ''' Edits File > New's combination twice, pressing Control alone first: Cancel keeps the old
    ''' one, OK shows Ctrl+F6 in the menu and keeps it in the settings.
    ''' </summary>
    <Fact>
    Public Sub ChangedKeyShowsWorksAndIsSavedButCancelKeepsTheOld()
        UI.Run(Sub()
            ' old and saved let the Finally block put back the combination and the settings list
            ' even when an assertion fails.
            Dim mi As ExtendedMenuItem = UI.Main.miNew, old As KeyCombination = mi.KeyCombination
            Dim saved As New ArrayList(g.Settings.KeyCombinations), stayedOpen As Boolean
            Try
                ' The first pass cancels the keys dialog and the second confirms it, so the menu
                ' shows the old combination and then Ctrl+F6.
                For Each ok As Boolean In New Boolean() {False, True}
                    Options(Sub(o) o.bKeys.PerformClick(), Sub(f)
                        If TypeOf f Is fKeyCombination Then
                            ' Control pressed alone, sent as ControlKey with the Control modifier,
                            ' must not complete the combination. Whether the dialog is still
                            ' visible right after is recorded here and checked once Options has
                            ' returned.
                            Press(f, Keys.ControlKey Or Keys.Control)
                            stayedOpen = f.Visible
                            Press(f, Keys.F6 Or Keys.Control)
                        Else
                            Dim k As fKeys = DirectCast(f, fKeys)
                            For Each i As ListViewItem In k.lvKeys.Items
                                ' Only the row whose text is the menu item's path is selected, so
                                ' Edit changes File > New alone.
                                i.Selected = i.Text = mi.GetPath
                            Next
                            k.bEdit.PerformClick()
                            ' bEdit showed the combination dialog modally, so these clicks run
                            ' only after that dialog has been answered and closed.
                            If ok Then k.bOK.PerformClick() Else k.bCancel.PerformClick()
                        End If
                    End Sub)
                    Assert.True(stayedOpen)
                    Assert.Equal(If(ok, "Ctrl+F6", old.ToString), mi.KeyCombination.ToString)
                Next
                Assert.Contains(mi.KeyCombination, g.Settings.KeyCombinations.ToArray)
            Finally
                mi.KeyCombination = old
                g.Settings.KeyCombinations.Clear()
                g.Settings.KeyCombinations.AddRange(saved)
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub AssociationRegistersTheProgramForAvsFiles()
        UI.Run(Sub()
            ' The association step shows a message box captioned AVSEdit, which is answered OK.
            ' The caption list proves that it appeared.
            Assert.Contains("AVSEdit", Options(Sub(o) o.bAssociation.PerformClick(), Sub(f) f.DialogResult = DialogResult.OK))
            ' The default value of .avs names a file type. Under that type the default verb must
            ' be AVSEdit, and its command must quote both the executable and %1.
            Dim type As String = Registry.GetString(Registry.Root.ClassesRoot, ".avs", "")
            Assert.Equal("AVSEdit", Registry.GetString(Registry.Root.ClassesRoot, type & "\shell", ""))
            Assert.Equal("""" & Application.ExecutablePath & """ ""%1""", Registry.GetString(Registry.Root.ClassesRoot, type & "\shell\AVSEdit\command", ""))
        End Sub)
    End Sub

    ''' <summary>
    ''' The plugin folder, the settings file and the external player: Cancel keeps the old ones, a
    ''' choice is kept.
    ''' </summary>
    <Fact>
    Public Sub FolderAndFilesAreChosenAndCancelKeepsTheOld()
        UI.Run(Sub()
            Dim folder As String = Paths.GetPluginDir, settings As String = Registry.ReadApplicationString("SettingsFile")
            Dim player As String = g.Settings.ExternalPreview, other As String = Path.Combine(mTemp, "Other.exe")
            Dim chooseAll As Action(Of String, String) = Sub(dir, file)
                Options(Sub(o)
                    o.bPluginDir.PerformClick()
                    o.bSettingsFile.PerformClick()
                    o.bExternalPreview.PerformClick()
                End Sub, Sub(f)
                    ' A Restart prompt is confirmed. A dialog holding a TreeView is treated as a
                    ' folder dialog and gets dir; any other dialog is treated as a file dialog and
                    ' gets file.
                    If f.Text = g.GetResource("Restart") Then f.DialogResult = DialogResult.OK Else Choose(f, If(f.Controls.OfType(Of TreeView).Any, dir, file))
                End Sub)
            End Sub
            Try
                File.WriteAllText(other, "")
                ' Pointing plugindir2_5 at mTemp gives the plugin folder a known value to compare
                ' against after Cancel.
                Registry.Write(Registry.Root.LocalMachine, "SOFTWARE\AviSynth", "plugindir2_5", mTemp)
                ' Nothing cancels all three dialogs. The plugin folder stays mTemp, compared with
                ' the trailing backslash that GetPluginDir returns, and the other two values stay
                ' unchanged.
                chooseAll(Nothing, Nothing)
                Assert.Equal({AVSEdit.Dir.Backslash(mTemp), settings, player}, {Paths.GetPluginDir, Registry.ReadApplicationString("SettingsFile"), g.Settings.ExternalPreview})
                ' The plugins folder is created before the dialog opens so that the tree can reach
                ' it. The same empty executable serves as both the settings file and the player.
                chooseAll(Directory.CreateDirectory(Path.Combine(mTemp, "plugins")).FullName, other)
                Assert.Equal({AVSEdit.Dir.Backslash(Path.Combine(mTemp, "plugins")), other, other}, {Paths.GetPluginDir, Registry.ReadApplicationString("SettingsFile"), g.Settings.ExternalPreview})
            Finally
                ' The registry value is written without a trailing backslash, here as in the test
                ' setup, so the saved folder is trimmed before it goes back.
                Registry.Write(Registry.Root.LocalMachine, "SOFTWARE\AviSynth", "plugindir2_5", AVSEdit.Dir.TrimBackslash(folder))
                Registry.WriteApplication("SettingsFile", settings)
                g.Settings.ExternalPreview = player
            End Try
        End Sub)
    End Sub

    ''' <summary>
    ''' Adds a plugin and saves it (Yes), renames its filter and drops that (No), renames the
    ''' plugin and saves that, then deletes it. Mono's ContextMenu.Show waits for the user, so the
    ''' right-click on the plugin list is stood in for by the source control it sets.
    ''' </summary>
    <Fact>
    Public Sub FilterEditorAddsEditsAndDeletesPlugins()
        UI.Run(Sub()
            Dim xml As String = Paths.GetApplicationDir & "filters\DialogsTest.xml"
            Dim renamed As String = Paths.GetApplicationDir & "filters\DialogsRenamed.xml"
            Dim plugin As String = "DialogsTest"
            Dim edit As Action(Of Action(Of fFilterEditor), DialogResult) = Sub(steps, result)
                Options(Sub(o) o.bFilterDescriptionEditor.PerformClick(), Sub(f)
                    If TypeOf f Is fFilterEditor Then
                        Dim fe As fFilterEditor = DirectCast(f, fFilterEditor)
                        ' The plugin is looked up by its current name, which the test updates
                        ' after renaming it.
                        fe.lbPlugins.SelectedIndex = fe.lbPlugins.FindStringExact(plugin)
                        GetType(ContextMenu).GetField("src_control", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(fe.cmListBox, fe.lbPlugins)
                        steps(fe)
                        f.Close()
                    Else
                        ' Only the Save prompt gets the answer under test. Any other dialog on the
                        ' way is confirmed with OK.
                        f.DialogResult = If(f.Text = g.GetResource("Save"), result, DialogResult.OK)
                    End If
                End Sub)
            End Sub
            Try
                edit(Sub(fe)
                    fe.miNew.PerformClick()
                    fe.tbPluginName.Text = "DialogsTest"
                    fe.tbFilterName.Text = "DialogsTestFilter"
                End Sub, DialogResult.Yes)
                ' Yes to Save wrote the description file, and the reloaded filters include the new
                ' filter under its plugin.
                Assert.True(File.Exists(xml))
                Assert.Equal("DialogsTest", g.Filters.GetFilter("DialogsTestFilter").Plugin.Name)
                ' No to Save drops the rename, so the filter keeps its old name and "Renamed"
                ' stays unknown.
                edit(Sub(fe) fe.tbFilterName.Text = "Renamed", DialogResult.No)
                Assert.NotNull(g.Filters.GetFilter("DialogsTestFilter"))
                Assert.Null(g.Filters.GetFilter("Renamed"))
                ' The renamed plugin is written under its new name only, so it is loaded once.
                edit(Sub(fe) fe.tbPluginName.Text = "DialogsRenamed", DialogResult.Yes)
                plugin = "DialogsRenamed"
                ' The old file is gone and the new one exists, and exactly one loaded plugin
                ' carries the new name.
                Assert.Equal({False, True}, {File.Exists(xml), File.Exists(renamed)})
                Assert.Single(g.Plugins.ToArray, Function(p) CType(p, Plugin).Name = plugin)
                ' Deleting removes both the file and the filter even though Save is answered No.
                edit(Sub(fe) fe.miDelete.PerformClick(), DialogResult.No)
                Assert.False(File.Exists(renamed))
                Assert.Null(g.Filters.GetFilter("DialogsTestFilter"))
            Finally
                File.Delete(xml)
                File.Delete(renamed)
                ' Reloading after the files are gone leaves g.Filters and g.Plugins free of the
                ' test plugin for later tests.
                UI.Main.LoadFilters()
            End Try
        End Sub)
    End Sub

    ''' <summary>
    ''' Each line typed in the filter editor's Settings is one category, whether it ends in CR LF
    ''' or, as Mono's text box types it, in LF alone.
    ''' </summary>
    <Fact>
    Public Sub FilterEditorSettingsTakeOneCategoryALine()
        UI.Run(Sub()
            Dim fe As New fFilterEditor, old As String() = g.Settings.FilterCategories
            Try
                ' fe is shown modeless, so its Settings dialog is the form that UI.Answering
                ' finds.
                fe.Show()
                UI.Answering(Sub(f As Form)
                    ' The first line ends in LF alone and the second in CR LF, and each must
                    ' become its own category.
                    DirectCast(f, fFilterEditorSettings).tbFilterCategories.Text = "MyCat" & vbLf & "NewCat" & vbCrLf & "Third"
                    DirectCast(f, fFilterEditorSettings).bOK.PerformClick()
                End Sub, Sub() fe.miSettings.PerformClick())
                Assert.Equal({"MyCat", "NewCat", "Third"}, fe.cbFilterCategory.Items.Cast(Of String))
            Finally
                g.Settings.FilterCategories = old
                ' No answers any prompt that closing the editor raises, so Close returns.
                UI.Answering(DialogResult.No, Sub() fe.Close())
                fe.Dispose()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub TranslationEditorOpensFromOptions()
        ' Whatever dialog the button opens is closed at once; only its caption is checked.
        UI.Run(Sub() Assert.Contains("Translation Editor", Options(Sub(o) o.bTranslationEditor.PerformClick(), Sub(f) f.Close())))
    End Sub

    <Fact>
    Public Sub InfoGplAndChangelogShowTheirFiles()
        UI.Run(Sub()
            Dim files As New Dictionary(Of MenuItem, String) From {{UI.Main.miInfo, "Info.txt"}, {UI.Main.miGPL, "GPL.txt"}, {UI.Main.miChangelog, "Changelog.txt"}}
            For Each item As MenuItem In files.Keys
                Dim text As String = ""
                Click(item, Sub(f)
                    text = DirectCast(f, fInfo).rtb.Text
                    f.Close()
                End Sub)
                ' The first line of the file, read from the application folder, must appear in the
                ' shown text.
                Assert.Contains(File.ReadAllLines(Paths.GetApplicationDir & files(item))(0), text)
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub OpenFilesPastesQuotedPathsAtTheCaret()
        UI.Run(Sub()
            Dim a As String = Path.Combine(mTemp, "a.avs"), b As String = Path.Combine(mTemp, "b.avs")
            File.WriteAllText(a, "")
            File.WriteAllText(b, "")
            UI.Main.te.Document.TextContent = ""
            ' Nothing cancels the dialog, so the empty script must stay empty.
            Click(UI.Main.miOpenFile, Sub(f) Choose(f, Nothing))
            Assert.Equal("", UI.Main.te.Document.TextContent)
            ' Two quoted names typed into the name box select both files. They are pasted quoted
            ' and joined by a comma with no space.
            Click(UI.Main.miOpenFile, Sub(f) Choose(f, """" & a & """ """ & b & """"))
            Assert.Equal("""" & a & """,""" & b & """", UI.Main.te.Document.TextContent)
        End Sub)
    End Sub

    <Fact>
    Public Sub OpenPluginDirectoryWithoutAviSynthShowsAnError()
        UI.Run(Sub()
            Dim old As String = Paths.GetPluginDir
            Try
                ' Without plugindir2_5, the menu item must show exactly one dialog, captioned with
                ' the Error resource.
                Registry.DeleteValue(Registry.Root.LocalMachine, "SOFTWARE\AviSynth", "plugindir2_5")
                Assert.Equal(New List(Of String) From {g.GetResource("Error")}, Click(UI.Main.miOpenPluginDir, Sub(f) f.DialogResult = DialogResult.OK))
            Finally
                ' An empty old value is not written back, so the value stays absent as it was.
                If old <> "" Then Registry.Write(Registry.Root.LocalMachine, "SOFTWARE\AviSynth", "plugindir2_5", AVSEdit.Dir.TrimBackslash(old))
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub LanguageChoiceAppliesAtTheNextStart()
        UI.Run(Sub()
            Dim old As String = g.Settings.Language
            Try
                For Each mi As MenuItem In UI.Main.miLanguage.MenuItems
                    ' Only the German item is clicked, and its Restart notice is confirmed.
                    If mi.Text = "German" Then Assert.Contains(g.GetResource("Restart"), Click(mi, Sub(f) f.DialogResult = DialogResult.OK))
                Next
                Assert.Equal("German", g.Settings.Language)
                ' The language takes effect only once the translator loads again, as it does at
                ' the next start.
                g.Translator.Load()
                Assert.Equal("Optionen", g.GetResource("Options"))
            Finally
                g.Settings.Language = old
                ' The translator is reloaded after the restore so that later tests see the old
                ' language's texts.
                g.Translator.Load()
            End Try
        End Sub)
    End Sub
End Class
