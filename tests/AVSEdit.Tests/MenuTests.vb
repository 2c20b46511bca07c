Imports System.IO
Imports System.Reflection

''' <summary>
''' Key combinations and toolbar buttons of the main window, and the list box moves of the filter
''' description editor.
''' </summary>
Public Class MenuTests

    ''' <summary>
    ''' Presses keys on the main window as the form itself raises KeyDown; returns the event args.
    ''' </summary>
    Private Shared Function Press(ByVal keys As Keys) As KeyEventArgs
        Dim e As New KeyEventArgs(keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(UI.Main, New Object() {e})
        Return e
    End Function

    ''' <summary>
    ''' Runs action on a changed script and returns how often File > New asked to save it.
    ''' </summary>
    Private Shared Function NewRuns(ByVal action As Action) As Integer
        UI.Main.te.Document.TextContent = "MenuTests"
        Dim asked As Integer = UI.Answering(DialogResult.No, action).Count
        If asked > 0 Then Assert.NotEqual("MenuTests", UI.Main.te.Document.TextContent)
        Return asked
    End Function

    <Fact>
    Public Sub KeyCombinationClicksItsMenuItem()
        UI.Run(Sub()
                   Dim e As KeyEventArgs = Nothing
                   Assert.Equal(1, NewRuns(Sub() e = Press(Keys.Control Or Keys.N)))
                   Assert.True(e.Handled)
                   Assert.True(e.SuppressKeyPress)
               End Sub)
    End Sub

    <Fact>
    Public Sub KeysPassDisabledItemsOtherModifiersAndItemsThatLeaveThemToTheEditor()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   Assert.Equal(0, NewRuns(Sub() Press(Keys.Control Or Keys.Shift Or Keys.N)))
                   main.miNew.Enabled = False
                   Try
                       Assert.Equal(0, NewRuns(Sub() Press(Keys.Control Or Keys.N)))
                   Finally
                       main.miNew.Enabled = True
                   End Try
                   ' Copy has HandleKey off: the form leaves Ctrl+C to the editor.
                   main.miCopy.Enabled = True
                   Assert.False(Press(Keys.Control Or Keys.C).Handled)
               End Sub)
    End Sub

    <Fact>
    Public Sub ToolBarButtonPerformsItsMenuItem()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   Dim click As Func(Of ToolBarButton, Integer) = Function(b) NewRuns(Sub() GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
                       .Invoke(main.tbToolBar, New Object() {New ToolBarButtonClickEventArgs(b)}))
                   Assert.Equal(1, click(main.tbbNew))
                   ' Mono raises the click for a separator too; it has no menu item.
                   Assert.Equal(0, click(main.tbbSep1))
               End Sub)
    End Sub

    ''' <summary>
    ''' A saved combination is applied by the next start, found by an ID that the translation of the
    ''' menu doesn't change.
    ''' </summary>
    <Fact>
    Public Sub SavedCombinationIsAppliedAtTheNextStartInAnotherLanguage()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main, again As fMain = Nothing
                   Dim settingsFile As String = main.mSettingsFile, saved As Byte() = Nothing
                   Dim language As String = g.Settings.Language, keys As New ArrayList(g.Settings.KeyCombinations)
                   If File.Exists(settingsFile) Then saved = File.ReadAllBytes(settingsFile)
                   Try
                       g.Settings.Language = If(language = "German", "English", "German")
                       g.Settings.KeyCombinations.Clear()
                       g.Settings.KeyCombinations.Add(New KeyCombination(main.miNew.GetID, KeyCombination.Keys.None, KeyCombination.Keys.F6))
                       Settings.Serialize(g.Settings, settingsFile)
                       again = New fMain
                       Assert.NotEqual(main.miNew.Text, again.miNew.Text)
                       Assert.Equal(main.miNew.GetID, again.miNew.GetID)
                       Assert.Equal("F6", again.miNew.KeyCombination.ToString)
                       Assert.Equal("Ctrl+O", again.miOpen.KeyCombination.ToString)
                   Finally
                       If again IsNot Nothing Then again.Dispose()
                       g.FormMain = main
                       If saved Is Nothing Then File.Delete(settingsFile) Else File.WriteAllBytes(settingsFile, saved)
                       g.Settings.Language = language
                       g.Settings.KeyCombinations.Clear()
                       g.Settings.KeyCombinations.AddRange(keys)
                       g.Translator.Load()
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Down and Up move the selected parameter of Crop, and the filter takes the new order; at
    ''' either end the list stays as it is.
    ''' </summary>
    <Fact>
    Public Sub ParametersMoveDownAndUpButNotPastTheEnds()
        UI.Run(Sub()
                   Dim fe As New fFilterEditor
                   Dim names As Func(Of String) = Function() String.Join(",", fe.lbParams.GetObjectArray)
                   Try
                       fe.Show()
                       fe.lbPlugins.SelectedIndex = fe.lbPlugins.FindStringExact("Core")
                       fe.lbFilters.SelectedIndex = fe.lbFilters.FindStringExact("Crop")
                       Dim crop As Filter = CType(fe.lbFilters.SelectedItem, Filter)
                       Dim order As String = names()
                       fe.lbParams.SelectedIndex = 0
                       fe.bUp.PerformClick()
                       Assert.Equal(order, names())
                       fe.bDown.PerformClick()
                       Dim first() As String = order.Split(","c)
                       Assert.Equal(first(1) & "," & first(0), String.Join(",", names().Split(","c), 0, 2))
                       Assert.Equal(1, fe.lbParams.SelectedIndex)
                       Assert.Equal(first(1), crop.Parameters(0).Name)
                       fe.bUp.PerformClick()
                       Assert.Equal(order, names())
                       fe.lbParams.SelectedIndex = fe.lbParams.Items.Count - 1
                       fe.bDown.PerformClick()
                       Assert.Equal(order, names())
                   Finally
                       UI.Answering(DialogResult.No, Sub() fe.Close())
                       fe.Dispose()
                       UI.Main.LoadFilters()
                   End Try
               End Sub)
    End Sub

End Class
