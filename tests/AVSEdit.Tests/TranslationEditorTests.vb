Imports System.IO

''' <summary>
''' The translation editor, with the language "Test" chosen. Its file holds one translation, "Zqx",
''' for the first key of English.txt; both files are put back after each test.
''' </summary>
Public Class TranslationEditorTests
    ''' <summary>
    ''' Ends in a backslash so file names are appended directly.
    ''' </summary>
    Private ReadOnly mFolder As String = Paths.GetApplicationDir & "languages\"
    ''' <summary>
    ''' Set by WithEditor for each test to the first key of English.txt.
    ''' </summary>
    Private mKey As String

    ''' <summary>
    ''' Keeps English.txt's bytes and the chosen language, writes Test.txt with one translation,
    ''' then switches to "Test" and reloads the translator before the editor is created, so the
    ''' editor opens on that file. Finally undoes all of this in reverse.
    ''' </summary>
    Private Sub WithEditor(ByVal steps As Action(Of fTranslationEditor))
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   Dim english As Byte() = File.ReadAllBytes(mFolder & "English.txt")
                   Dim language As String = g.Settings.Language
                   ' The key is the text before " =" on the first line: for "A = B" it is "A".
                   mKey = Str.GetLeft(File.ReadAllLines(mFolder & "English.txt")(0), " =")
                   File.WriteAllText(mFolder & "Test.txt", mKey & " = Zqx" & vbCrLf)
                   g.Settings.Language = "Test"
                   g.Translator.Load()
                   Dim f As New fTranslationEditor
                   Try
                       f.Show()
                       UI.Pump()
                       steps(f)
                   Finally
                       ' Any save question on disposal is answered No, so edits a test leaves
                       ' unsaved are not written.
                       UI.Answering(DialogResult.No, Sub() f.Dispose())
                       File.WriteAllBytes(mFolder & "English.txt", english)
                       File.Delete(mFolder & "Test.txt")
                       g.Settings.Language = language
                       g.Translator.Load()
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Closes the editor, answering the save question with result; returns how often it was asked.
    ''' </summary>
    Private Function Close(ByVal f As fTranslationEditor, ByVal result As DialogResult) As Integer
        ' A count of 0 means the editor closed without asking to save.
        Return UI.Answering(result, Sub() f.bClose.PerformClick()).Count
    End Function

    Private Function Lines(ByVal name As String) As String()
        Return File.ReadAllLines(mFolder & name)
    End Function

    ''' <summary>
    ''' A removed key, an added key and its typed translation are saved by one Close > Yes, and
    ''' the translation shows after a restart.
    ''' </summary>
    <Fact>
    Public Sub EditsAreSavedToBothFilesAndShowAfterRestart()
        WithEditor(Sub(f)
                       f.cbKeys.SelectedItem = mKey
                       Assert.Equal("Zqx", f.tbTranslation.Text)
                       ' Removing the shown key still leaves a key selected.
                       f.bRemove.PerformClick()
                       Assert.DoesNotContain(mKey, f.cbKeys.Items.Cast(Of String))
                       Assert.NotEqual(-1, f.cbKeys.SelectedIndex)
                       ' The input box is given the new key's text and closed with OK, as the user
                       ' would.
                       UI.Answering(Sub(d As Form)
                                        DirectCast(d, fInputBox).tbInput.Text = "Zz added key"
                                        d.DialogResult = DialogResult.OK
                                    End Sub, Sub() f.bAdd.PerformClick())
                       Assert.Equal("Zz added key", f.cbKeys.SelectedItem)
                       ' A new key gets its own text as its English value.
                       Assert.Equal("Zz added key", f.tbEnglish.Text)
                       f.tbTranslation.Text = "Übersetzt"
                       ' One Yes writes both files: the English line pairs the key with itself,
                       ' and the removed key is gone from both.
                       Assert.Equal(1, Close(f, DialogResult.Yes))
                       Assert.Contains("Zz added key = Zz added key", Lines("English.txt"))
                       Assert.Contains("Zz added key = Übersetzt", Lines("Test.txt"))
                       For Each name As String In New String() {"English.txt", "Test.txt"}
                           Assert.DoesNotContain(Lines(name), Function(l) l.StartsWith(mKey & " ="))
                       Next
                       ' Reloading stands in for a restart; the saved translation must be read
                       ' back from Test.txt.
                       g.Translator.Load()
                       Assert.Equal("Übersetzt", g.GetResource("Zz added key"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub EmptyKeyIsNotAdded()
        WithEditor(Sub(f)
                       Dim count As Integer = f.cbKeys.Items.Count
                       ' Cancelling the input box adds no key.
                       UI.Answering(DialogResult.Cancel, Sub() f.bAdd.PerformClick())
                       Assert.Equal(count, f.cbKeys.Items.Count)
                       ' A key typed and then left through the title bar's close box is not added either.
                       UI.Answering(Sub(d As Form)
                                        DirectCast(d, fInputBox).tbInput.Text = "Zz closed"
                                        d.Close()
                                    End Sub, Sub() f.bAdd.PerformClick())
                       Assert.Equal(count, f.cbKeys.Items.Count)
                       ' No change was counted, so closing would not ask to save.
                       Assert.False(g.Translator.WasModiefied)
                   End Sub)
    End Sub

    <Fact>
    Public Sub SearchListsHitsAndDoubleClickSelects()
        WithEditor(Sub(f)
                       ' Starts on a key other than mKey so that choosing the search hit visibly
                       ' changes the selection.
                       f.cbKeys.SelectedIndex = If(CStr(f.cbKeys.Items(0)) = mKey, 1, 0)
                       Dim hits As New List(Of String)
                       ' The handler sees two dialogs in turn: the input box for the search text,
                       ' then the list of hits.
                       UI.Answering(Sub(d As Form)
                                        If TypeOf d Is fInputBox Then
                                            ' Case is ignored.
                                            DirectCast(d, fInputBox).tbInput.Text = "zQX"
                                            d.DialogResult = DialogResult.OK
                                        ElseIf TypeOf d Is fTranslationSearchResults Then
                                            Dim lv As ListView = DirectCast(d, fTranslationSearchResults).lv
                                            For Each i As ListViewItem In lv.Items
                                                hits.Add(i.Text)
                                            Next
                                            lv.Items(0).Selected = True
                                            ' OnDoubleClick is protected, so it is raised by
                                            ' reflection on the list view after the first hit is
                                            ' selected.
                                            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lv, New Object() {EventArgs.Empty})
                                        End If
                                    End Sub, Sub() f.bSearch.PerformClick())
                       ' Only mKey matches, since "Zqx" is the single translation in Test.txt.
                       Assert.Equal(New String() {mKey}, hits.ToArray)
                       Assert.Equal(mKey, f.cbKeys.SelectedItem)
                       Assert.Equal("Zqx", f.tbTranslation.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWithNoChangeAsksNothing()
        WithEditor(Sub(f)
                       ' Looking at keys without a translation changes nothing.
                       f.cbKeys.SelectedIndex = 1
                       f.cbKeys.SelectedIndex = 2
                       ' No question is asked, so the Cancel answer is never used, and the editor
                       ' closes.
                       Assert.Equal(0, Close(f, DialogResult.Cancel))
                       Assert.False(f.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub AnsweringNoWritesNothingAndDropsTheEdit()
        WithEditor(Sub(f)
                       f.cbKeys.SelectedItem = mKey
                       f.tbTranslation.Text = "Dropped"
                       Assert.Equal(1, Close(f, DialogResult.No))
                       ' Answering No leaves Test.txt with only its original line, and the
                       ' translator still returns the old translation.
                       Assert.Equal(New String() {mKey & " = Zqx"}, Lines("Test.txt"))
                       Assert.Equal("Zqx", g.Translator.GetTranslation(mKey))
                   End Sub)
    End Sub
End Class
