#Region " Imports "

Imports ICSharpCode.TextEditor
Imports ICSharpCode.TextEditor.Actions
Imports ICSharpCode.TextEditor.Document

Imports Microsoft.Win32

#End Region

Partial Public Class fMain
    Inherits Form

#Region " Extras "

    ''' <summary>
    ''' Opens the options form modally; its dialog result is not read here.
    ''' </summary>
    Private Sub miOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miOptions.Click
        Dim f As New fOptions
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Every chosen file is pasted at the caret in quotes, joined by ",".
    ''' </summary>
    Private Sub miOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miOpenFile.Click
        Dim ofd As New OpenFileDialog
        ' With Multiselect on, FileNames holds every chosen path, while FileName holds only the
        ' first.
        ofd.Multiselect = True
        ofd.ShowDialog()
        ' The dialog result is not checked, but a cancel leaves FileName empty, so nothing is
        ' pasted.
        If ofd.FileName <> "" Then Paste(SplitQuotes(ofd.FileNames, ","))
    End Sub

    Private Sub miOpenPluginDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miOpenPluginDir.Click
        ' As with the external preview, g.Run takes a display label first, then what to run.
        g.Run("Plugin Directory", Paths.GetPluginDir)
    End Sub

#End Region

#Region " Help "

    Private Sub miHelpfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miHelpfile.Click
        ' Passes no page, whereas filter help passes a path under CoreFilters/ or
        ' ExternalFilters/.
        g.ShowHelp("")
    End Sub

    Private Sub miGPL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miGPL.Click
        ' The file name is appended directly, so GetApplicationDir must end with a path separator;
        ' the three info items differ only in the file they open.
        Dim f As New fInfo(Paths.GetApplicationDir & "GPL.txt")
        f.ShowDialog()
    End Sub

    Private Sub miChangelog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miChangelog.Click
        Dim f As New fInfo(Paths.GetApplicationDir & "Changelog.txt")
        f.ShowDialog()
    End Sub

    Private Sub miInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miInfo.Click
        Dim f As New fInfo(Paths.GetApplicationDir & "Info.txt")
        f.ShowDialog()
    End Sub

#End Region

End Class
