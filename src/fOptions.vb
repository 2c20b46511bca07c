' Options dialog that edits shared settings in g.Settings, writes registry values and opens the
' other editor dialogs. The header box is loaded from g.Settings.Header in the constructor, and
' every TextChanged writes it straight back, so there is no separate save step. The header menu
' items all go through SetHeader, which inserts their own caption at the caret.
Imports System.IO
Imports AVSEdit.Win32
Imports AVSEdit.Scripting

Public Class fOptions

    Public Sub New()
        Me.InitializeComponent()

		' Translation runs before the header text is loaded. Assigning Text then fires
		' TextChanged, which writes the same value back to the settings.
		g.Translator.Translate(Me)
        tbHeader.Text = g.Settings.Header
    End Sub

#Region " Button Events"

    Private Sub bAssociation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAssociation.Click
        Registry.SetDefaultExtension("avs")
        Msg.Show(g.GetResource("Operation Successful"), Application.ProductName, MessageBoxIcon.Information)
    End Sub

    Private Sub bKeys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bKeys.Click
        ' The key editor gets the main form's menu and the stored key combinations.
        Dim f As New fKeys(g.FormMain.mmMainMenu, g.Settings.KeyCombinations)
        f.ShowDialog()
    End Sub

    Private Sub bPluginDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bPluginDir.Click
		Dim Dialog As New FolderBrowserDialog
		Dialog.Description = g.GetResource("Please select a directory")
		Dialog.SelectedPath = Paths.GetPluginDir()
		' The dialog result is not checked. On cancel, SelectedPath keeps the preset directory, so
		' that same path is written back.
		Dialog.ShowDialog()

		If Dialog.SelectedPath <> "" Then
			' Writes to HKEY_LOCAL_MACHINE, under SOFTWARE\AviSynth, value plugindir2_5.
			Registry.Write(Registry.Root.LocalMachine, "SOFTWARE\AviSynth", "plugindir2_5", Dialog.SelectedPath)
		End If
	End Sub

	Private Sub bFilterDescriptionEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bFilterDescriptionEditor.Click
		Dim f As New fFilterEditor
        f.ShowDialog()
        ' Re-runs the context-menu item at index g.Settings.FilterView, so the main form rebuilds
        ' its tree view after the descriptions are edited.
        g.FormMain.cmTreeView.MenuItems(g.Settings.FilterView).PerformClick()
    End Sub

    Private Sub bTranslationEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bTranslationEditor.Click
        Dim f As New fTranslationEditor
        f.ShowDialog()
    End Sub

#End Region

    Private Sub bClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bClose.Click
        Me.Close()
    End Sub

#Region " bSettingsFile Events"

    Private Sub bSettingsFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSettingsFile.Click
        Dim Dialog As New OpenFileDialog
        ' Turned off so the user can name a settings file that does not exist yet.
        Dialog.CheckFileExists = False
        Dialog.FileName = g.FormMain.mSettingsFile

        If Dialog.ShowDialog <> DialogResult.Cancel Then
            If Dialog.FileName <> "" Then
                ' Only the registry is updated here; the file in use stays the same until restart.
                Registry.WriteApplication("SettingsFile", Dialog.FileName)
                Msg.Show(g.GetResource("The changes will be active on next startup"), g.GetResource("Restart"), MessageBoxIcon.Information)
            End If
        End If
    End Sub

#End Region

	Private Sub bExternalPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bExternalPreview.Click
        Dim opf As New OpenFileDialog
        opf.Filter = g.GetResource("Program Files") & " (*.exe)|*.exe|" & g.GetResource("All Files") & " (*.*)|*.*"
		opf.FileName = g.Settings.ExternalPreview
		opf.ShowDialog()
        ' On cancel, FileName still holds the preset value, so the setting is unchanged.
        g.Settings.ExternalPreview = opf.FileName
	End Sub

#Region " Header "

	Private Sub miUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mi_User.Click
		SetHeader(sender)
	End Sub

	Private Sub miDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mi_Date.Click
		SetHeader(sender)
	End Sub

	Private Sub miTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mi_Time.Click
		SetHeader(sender)
    End Sub

    Sub SetHeader(ByVal menuItem As Object)
        ' Replaces the current selection, or inserts at the caret if nothing is selected.
        ' DirectCast throws if the sender is not a MenuItem.
        tbHeader.SelectedText = DirectCast(menuItem, MenuItem).Text
    End Sub

    Private Sub tbHeader_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbHeader.TextChanged
        g.Settings.Header = tbHeader.Text
    End Sub

    Private Sub bHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_Header.Click
        ' Opens the menu at the button's top-right corner.
        cmHeader.Show(b_Header, New Point(b_Header.Width, 0))
    End Sub

#End Region


End Class
