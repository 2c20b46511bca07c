''' <summary>
''' Edits the English texts and the current language's translations through g.Translator. Every
''' field change goes straight into the tables; the files are written only when the form closes.
''' </summary>
Public Class fTranslationEditor

    Private mBlockChange As Boolean '< Set while the fields are filled from the tables.

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        g.Translator.Translate(Me)
    End Sub

    Private Sub fTranslationEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        g.Translator.InitChangedState()

        For Each key As String In g.Translator.GetKeys
            cbKeys.Items.Add(key)
        Next

        ' With English chosen there is no translation file to write.
        tbTranslation.Enabled = g.Settings.Language <> "English"
        If cbKeys.Items.Count > 0 Then cbKeys.SelectedIndex = 0
    End Sub

    Private Sub cbKeys_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbKeys.SelectedIndexChanged
        ' Without the block, filling the fields would store an empty translation for every key
        ' looked at, and closing would count that as a change.
        mBlockChange = True
        tbEnglish.Text = g.Translator.GetEnglish(cbKeys.Text)
        tbTranslation.Text = g.Translator.GetTranslation(cbKeys.Text)
        mBlockChange = False
    End Sub

    Private Sub tbEnglish_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbEnglish.TextChanged
        If Not mBlockChange Then g.Translator.SetEnglisch(cbKeys.Text, tbEnglish.Text)
    End Sub

    Private Sub tbTranslation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTranslation.TextChanged
        If Not mBlockChange Then g.Translator.SetTranslation(cbKeys.Text, tbTranslation.Text)
    End Sub

#Region " Button Events"

    Private Sub bAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAdd.Click
        Dim key As String = fInputBox.Show(g.GetResource("Please enter a new key"), g.GetResource("Add"))

        ' Cancel gives an empty key, which is not added.
        If key = "" Then Exit Sub

        If Not g.Translator.ContainsKey(key) Then
            ' Keys are English texts themselves, so the key is the English text to begin with.
            g.Translator.SetEnglisch(key, key)
            cbKeys.Items.Add(key)
        End If

        cbKeys.SelectedItem = key
    End Sub

    Private Sub bRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bRemove.Click
        Dim index As Integer = cbKeys.SelectedIndex
        If index < 0 Then Exit Sub

        g.Translator.RemoveKey(cbKeys.Text)
        cbKeys.Items.RemoveAt(index)
        ' The key that followed the removed one is shown, or the last key when it was the last.
        cbKeys.SelectedIndex = Math.Min(index, cbKeys.Items.Count - 1)
    End Sub

    Private Sub bSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSearch.Click
        Dim word As String = fInputBox.Show(g.GetResource("Search for"), g.GetResource("Search")).ToLower
        If word = "" Then Exit Sub

        ' A double-click on a hit puts its key into cbKeys, which selects it.
        Dim f As New fTranslationSearchResults(cbKeys)

        ' Case is ignored, and the hits come in the sorted order of cbKeys.
        For Each key As String In cbKeys.Items
            Dim english As String = g.Translator.GetEnglish(key)
            Dim translation As String = g.Translator.GetTranslation(key)

            If Str.Contains(key.ToLower, word) OrElse Str.Contains(english.ToLower, word) OrElse Str.Contains(translation.ToLower, word) Then
                f.lv.Items.Add(New ListViewItem(New String() {key, english, translation}))
            End If
        Next

        f.ShowDialog()
    End Sub

    Private Sub bClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bClose.Click
        Me.Close()
    End Sub

#End Region

    Private Sub fTranslationEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing with no change asks nothing.
        If Not g.Translator.WasModiefied Then Exit Sub

        Select Case MessageBox.Show(Me, g.GetResource("Save Changes?"), g.GetResource("Save"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                g.Translator.Save()
            Case DialogResult.No
                ' The files are read again, so the dropped edits don't live on in the program.
                g.Translator.Load()
            Case DialogResult.Cancel
                e.Cancel = True
        End Select
    End Sub

End Class
