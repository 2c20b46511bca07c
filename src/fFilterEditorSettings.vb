''' <summary>
''' Edits the filter categories as multiline text, one category per line, loaded from g.Settings on
''' open and written back only when OK is clicked.
''' </summary>
Public Class fFilterEditorSettings

    Private Sub fFilterEditorSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        g.Translator.Translate(Me)

        ' Initialize
        tbFilterCategories.Text = Join(g.Settings.FilterCategories, vbCrLf)
    End Sub

    Private Sub bOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bOK.Click
        ' Normalizing CRLF to LF first means lines ending in either form are split; each blank or
        ' trailing line becomes an empty category.
        g.Settings.FilterCategories = Split(Replace(tbFilterCategories.Text, vbCrLf, vbLf), vbLf)
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub bCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
