' Edits plugin descriptions in three linked list boxes (plugins, their filters and each filter's
' parameters), with the detail controls for each level showing the selected item. Choosing an item
' in a list fills the controls for that level and selects its first child, which cascades down.
' Nearly every edit in a control calls Save, which copies the controls into the selected
' parameter, then filter, then plugin objects. Two flags keep these paths apart: one stops Save
' while controls are being filled, the other stops the selection handlers while Save reloads the
' lists. On closing, the user chooses whether each plugin is written out as its own XML file.
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.ComponentModel
Imports System.Globalization

Public Class fFilterEditor

    Private mBlockIndexChanged As Boolean '< Don't handle SelectedIndexChanged events until finished.
    ''' <summary>
    ''' Set while a selection handler fills the controls. Save returns at once while it is set, so
    ''' TextChanged events raised by loading an item don't write half-loaded values back into the
    ''' objects.
    ''' </summary>
    Private mBlockSave As Boolean

    ''' <summary>
    ''' Set by every Save that gets past the mBlockSave check, whether or not a value actually
    ''' differs; only the closing handler reads it.
    ''' </summary>
    Private mChanged As Boolean

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Translation runs after InitializeComponent, since the form, the main menu and the
        ' context menu must exist first.
        g.Translator.Translate(Me)
        g.Translator.Translate(mmMainMenu)
        g.Translator.Translate(cmListBox)
    End Sub

    Private Sub FilterEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The category list starts with these eleven entries; the settings dialog can replace it
        ' later.
        cbFilterCategory.Items.AddRange(New String() {"Producing", "Processing", "Editing", "Interlaced", "Audio", "Special", "Debug", "Resize", "Noise", "Source", "Sharpen"})
        ' Both type boxes share these six names, and they must match the Select Case labels in
        ' Save and in the selection handlers, which map them to and from AviSynthType.
        Dim filtertypesList() As String = New String() {"Boolean", "Clip", "Float", "Integer", "String", "Variant"}
        cbFilterType.Items.AddRange(filtertypesList)
        cbParameterType.Items.AddRange(filtertypesList)
        lbPlugins.Items.AddRange(g.Plugins.ToArray)
        ' Selecting the first plugin raises lbPlugins_SelectedIndexChanged, which fills the plugin
        ' controls and selects the first filter, which in turn selects the first parameter.
        If lbPlugins.Items.Count > 0 Then lbPlugins.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Copies the controls into the selected items from the innermost level out. The parameter
    ''' comes first, then the filter takes the whole parameter list, then the plugin takes the whole
    ''' filter list, so each outer object picks up the child just edited. A level with no selection
    ''' is skipped.
    ''' </summary>
    Public Sub Save()
        If mBlockSave = True Then Exit Sub
        ' The Reload calls below can raise SelectedIndexChanged; this flag keeps those handlers
        ' from refilling the controls in the middle of the save.
        mBlockIndexChanged = True
        mChanged = True
        Dim p As Plugin
        Dim f As Filter
        Dim param As Parameter
        p = lbPlugins.SelectedItem
        f = lbFilters.SelectedItem
        param = lbParams.SelectedItem

        If Not param Is Nothing Then
            param.Description = tbParamDescription.Text

            param.Items.Clear()
            Dim paramItem As String
            ' Blank lines are dropped: "a" CrLf CrLf "b" splits into "a", "", "b" and stores two
            ' items.
            For Each paramItem In Split(tbParamItems.Text, ControlChars.CrLf)
                If paramItem <> "" Then param.Items.Add(paramItem)
            Next

            ' Commas become points for every parameter type here, so "0,5" is stored as "0.5".
            param.Default = tbParamDefault.Text.Replace(",", ".")
            param.Optional = cbOptional.Checked
            param.ParameterList = cbParamList.Checked

            param.Name = tbParamName.Text
            param.Min = DoubleHelper.GetDouble(tbParamMin.Text)
            param.Max = DoubleHelper.GetDouble(tbParamMax.Text)
            param.Step = DoubleHelper.GetDouble(tbParamStep.Text)

            ' Text that matches none of the six names leaves the type unchanged.
            Select Case cbParameterType.Text
                Case "Boolean"
                    param.Type = AviSynthType.bool
                Case "Clip"
                    param.Type = AviSynthType.clip
                Case "Float"
                    param.Type = AviSynthType.float
                Case "Integer"
                    param.Type = AviSynthType.int
                Case "String"
                    param.Type = AviSynthType.string
                Case "Variant"
                    param.Type = AviSynthType.variant
            End Select

            lbParams.Reload()
        End If

        If Not f Is Nothing Then
            ' The filter's parameters are replaced by the list box contents, so a reordering or
            ' deletion in lbParams reaches the filter here.
            f.Parameters.SetItems(lbParams.GetArrayList.ToArray)
            f.Description = tbFilterDescription.Text
            f.Helpfile = tbFilterHelpfile.Text
            f.Name = tbFilterName.Text
            f.Category = cbFilterCategory.Text

            ' Colorspaces are split the same way as parameter items: one per line, with blank
            ' lines skipped.
            f.Colorspaces.Clear()
            Dim colorspace As String
            For Each colorspace In Split(tbColorspaces.Text, ControlChars.CrLf)
                If colorspace <> "" Then f.Colorspaces.Add(colorspace)
            Next

            Select Case cbFilterType.Text
                Case "Boolean"
                    f.Type = AviSynthType.bool
                Case "Clip"
                    f.Type = AviSynthType.clip
                Case "Float"
                    f.Type = AviSynthType.float
                Case "Integer"
                    f.Type = AviSynthType.int
                Case "String"
                    f.Type = AviSynthType.string
                Case "Variant"
                    f.Type = AviSynthType.variant
            End Select

            lbFilters.Reload()
        End If

        If Not p Is Nothing Then
            ' The plugin's filters are replaced by the list box contents, carrying the filter
            ' edited above.
            p.Filters.SetItems(lbFilters.GetObjectArray)
            p.Name = tbPluginName.Text
            p.Description = tbPluginDescription.Text

            lbPlugins.Reload()
        End If

        ' Reset only after all three Reload calls, so the selection events they raise are ignored.
        mBlockIndexChanged = False
    End Sub

    ''' <summary>
    ''' Builds a new Filter from the name, helpfile and parameter list controls only; description,
    ''' category, type and colorspaces stay at their defaults.
    ''' </summary>
    Private Function GetFilter() As Filter
        Dim f As New Filter
        f.Name = tbFilterName.Text
        f.Helpfile = tbFilterHelpfile.Text
        f.Parameters.SetItems(lbParams.GetArrayList.ToArray)

        Return f
    End Function

    Private Sub lbFilters_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbFilters.SelectedIndexChanged
        ' Ignored while Save reloads the lists.
        If mBlockIndexChanged Then Return
        ' Blocks Save while the controls are filled, since each assignment below raises a
        ' TextChanged or SelectedIndexChanged event that would call it.
        mBlockSave = True

        Dim f As Filter = lbFilters.SelectedItem

        If Not f Is Nothing Then
            ' Clears the previous filter's category selection before the new category text is
            ' assigned.
            cbFilterCategory.SelectedIndex = -1

            tbFilterName.Text = f.Name
            tbFilterHelpfile.Text = f.Helpfile
            cbFilterCategory.Text = f.Category
            tbFilterDescription.Text = f.Description
            lbParams.Items.Clear()
            If Not f.Parameters Is Nothing Then
                lbParams.Items.AddRange(f.Parameters.ToParameterArray)
            End If
            ' Colorspaces are shown one per line, the same form Save splits them back from.
            tbColorspaces.Text = Join(f.Colorspaces.ToStringArray, ControlChars.CrLf)

            Select Case f.Type
                Case AviSynthType.bool
                    cbFilterType.Text = "Boolean"
                Case AviSynthType.clip
                    cbFilterType.Text = "Clip"
                Case AviSynthType.float
                    cbFilterType.Text = "Float"
                Case AviSynthType.int
                    cbFilterType.Text = "Integer"
                Case AviSynthType.string
                    cbFilterType.Text = "String"
                Case AviSynthType.variant
                    cbFilterType.Text = "Variant"
            End Select
        End If

        ' With no parameters nothing is selected, and the parameter controls keep whatever text
        ' they had.
        If lbParams.Items.Count > 0 Then
            lbParams.SelectedIndex = 0
        End If

        ' The nested parameter handler raised above has already cleared this flag at its own end,
        ' so nothing after the cascade may rely on it still being set.
        mBlockSave = False
    End Sub

    Private Sub tbFilterDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbFilterDescription.TextChanged
        ' Going over 400 characters only gives a notice. Line breaks are also replaced with
        ' spaces, so "a" CrLf "b" becomes "a b". Setting the text raises this handler again, which
        ' then finds no break and saves.
        If tbFilterDescription.Text.Length > 400 Or Str.Contains(tbFilterDescription.Text, ControlChars.CrLf) Then
            Msg.Show(g.GetResource("Please don't use more than 400 characters or line breaks"), Application.ProductName, MessageBoxIcon.Information)

            If Str.Contains(tbFilterDescription.Text, ControlChars.CrLf) Then
                tbFilterDescription.Text = tbFilterDescription.Text.Replace(ControlChars.CrLf, " ")
            End If
        End If

        ' Runs even when the event comes from filling the controls; Save itself returns while
        ' mBlockSave is set.
        Save()
    End Sub

    Private Sub lbPlugins_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbPlugins.SelectedIndexChanged
        If mBlockIndexChanged Then Exit Sub
        ' Uses the same flag pattern as lbFilters_SelectedIndexChanged.
        mBlockSave = True

        Dim p As Plugin = lbPlugins.SelectedItem

        If Not p Is Nothing Then
            tbPluginName.Text = p.Name
            tbPluginDescription.Text = p.Description
            lbFilters.Items.Clear()
            lbFilters.Items.AddRange(p.Filters.ToArray)
        End If

        ' Selecting the first filter cascades into its controls and its first parameter.
        If lbFilters.Items.Count > 0 Then
            lbFilters.SelectedIndex = 0
        End If

        mBlockSave = False
    End Sub

    ''' <summary>
    ''' Builds a new Plugin from the name, description and filter list controls.
    ''' </summary>
    Private Function GetPlugin() As Plugin
        Dim p As New Plugin
        p.Name = tbPluginName.Text
        p.Filters.SetItems(lbFilters.GetObjectArray)
        p.Description = tbPluginDescription.Text

        Return p
    End Function

    Private Sub tbPluginName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPluginName.TextChanged
        ' Save checks the same flag itself, so this test only skips the call early.
        If Not mBlockSave Then
            Save()
        End If
    End Sub

    Private Sub tbFilterName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbFilterName.TextChanged
        If Not mBlockSave Then
            Save()
        End If
    End Sub

    Private Sub tbParamName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbParamName.TextChanged
        If Not mBlockSave Then
            Save()
        End If
    End Sub

    Private Sub tbPluginDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPluginDescription.TextChanged
        ' Only warns on length; unlike the filter and parameter descriptions, line breaks are
        ' kept.
        If tbPluginDescription.Text.Length > 400 Then Msg.Show(g.GetResource("Please don't use more than 400 characters or line breaks"), Application.ProductName, MessageBoxIcon.Information)
        Save()
    End Sub

    Private Sub tbFilterHelpfile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFilterHelpfile.TextChanged
        Save()
    End Sub

    Private Sub cbGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFilterCategory.SelectedIndexChanged
        Save()
    End Sub

    Private Sub cbOptional_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOptional.CheckedChanged
        ' A default can only be edited for an optional parameter; the stored default is kept while
        ' the box is disabled.
        tbParamDefault.Enabled = cbOptional.Checked
        Save()
    End Sub

    Private Sub tbParamDefault_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbParamDefault.TextChanged
        ' The comma is swapped before saving, so Save reads the corrected text.
        PreventComma(tbParamDefault)
        Save()
    End Sub

    Private Sub lbParams_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbParams.SelectedIndexChanged
        If mBlockIndexChanged Then Return
        mBlockSave = True

        Dim param As Parameter = lbParams.SelectedItem

        If Not param Is Nothing Then
            tbParamName.Text = param.Name
            cbOptional.Checked = param.Optional
            cbParamList.Checked = param.ParameterList
            tbParamDefault.Text = param.Default

            ' Invariant formatting shows 0.5 as "0.5" in every locale, matching the point that
            ' PreventComma enforces.
            tbParamMin.Text = param.Min.ToString(NumberFormatInfo.InvariantInfo)
            tbParamMax.Text = param.Max.ToString(NumberFormatInfo.InvariantInfo)
            tbParamStep.Text = param.Step.ToString(NumberFormatInfo.InvariantInfo)

            tbParamItems.Text = Join(param.Items.ToStringArray, ControlChars.CrLf)

            tbParamDescription.Text = param.Description

            Select Case param.Type
                Case AviSynthType.bool
                    cbParameterType.Text = "Boolean"
                Case AviSynthType.clip
                    cbParameterType.Text = "Clip"
                Case AviSynthType.float
                    cbParameterType.Text = "Float"
                Case AviSynthType.int
                    cbParameterType.Text = "Integer"
                Case AviSynthType.string
                    cbParameterType.Text = "String"
                Case AviSynthType.variant
                    cbParameterType.Text = "Variant"
            End Select
        End If

        mBlockSave = False
    End Sub

    Private Sub FilterEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The question is asked on every close, even when nothing was edited.
        Dim result As DialogResult = MessageBox.Show(Me, g.GetResource("Save Changes?"), g.GetResource("Save"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

        ' Yes writes the files only after some Save has run. No skips writing but still has the
        ' main form load its filters again. Cancel keeps the editor open. Yes with no changes
        ' closes without doing either.
        If mChanged AndAlso result = DialogResult.Yes Then
            SavePluginDescriptions()
            g.FormMain.LoadFilters()
        ElseIf result = DialogResult.No Then
            g.FormMain.LoadFilters()
        ElseIf result = DialogResult.Cancel Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Writes one indented UTF-8 XML file for each plugin in the list box, into the filters folder
    ''' under the application directory. Each file holds a plugin element with its description, then
    ''' a filters element holding each filter with its description, colorspaces and parameters.
    ''' </summary>
    Private Sub SavePluginDescriptions()
        Dim p As Plugin
        Dim xtw As XmlTextWriter
        Dim f As Filter
        Dim colorspace As String
        Dim param As Parameter
        Dim item As String
        Dim fileName As String

        For Each p In lbPlugins.Items
            ' A character that can't stand in a file name, such as the "?" of a new plugin's
            ' placeholder name, is written as "_".
            fileName = p.Name
            For Each c As Char In Path.GetInvalidFileNameChars
                fileName = fileName.Replace(c, "_"c)
            Next
            ' A renamed plugin's old file is removed, so the plugin isn't loaded twice.
            If Not p.FileName Is Nothing AndAlso Path.GetFileNameWithoutExtension(p.FileName) <> fileName Then File.Delete(p.FileName)
            ' For example, a plugin named "My?Plugin" is written to filters\My_Plugin.xml,
            ' replacing any file of that name.
            xtw = New XmlTextWriter(Paths.GetApplicationDir() + "filters\" + fileName + ".xml", Encoding.UTF8)
            xtw.Formatting = Formatting.Indented

            xtw.WriteStartDocument()
            xtw.WriteComment("AviSynth plugin description version 1.1")
            xtw.WriteStartElement("plugin")
            xtw.WriteAttributeString("name", p.Name)
            xtw.WriteElementString("description", p.Description)

            xtw.WriteStartElement("filters")
            For Each f In p.Filters
                xtw.WriteStartElement("filter")
                xtw.WriteAttributeString("name", f.Name)
                xtw.WriteAttributeString("category", f.Category)
                xtw.WriteAttributeString("helpfile", f.Helpfile)
                ' The enum name, such as "float", is written rather than a number.
                xtw.WriteAttributeString("type", f.Type.ToString)
                xtw.WriteElementString("description", f.Description)

                If Not f.Colorspaces Is Nothing Then
                    xtw.WriteStartElement("colorspaces")
                    For Each colorspace In f.Colorspaces
                        xtw.WriteElementString("colorspace", colorspace)
                    Next
                    xtw.WriteEndElement()
                End If

                xtw.WriteStartElement("parameters")
                For Each param In f.Parameters
                    xtw.WriteStartElement("parameter")
                    xtw.WriteAttributeString("name", param.Name)
                    xtw.WriteAttributeString("type", param.Type.ToString)
                    xtw.WriteAttributeString("default", param.Default)
                    ' Invariant culture keeps the decimal point, so 0.5 is written as "0.5"
                    ' whatever the user's locale.
                    xtw.WriteAttributeString("max", param.Max.ToString(NumberFormatInfo.InvariantInfo))
                    xtw.WriteAttributeString("min", param.Min.ToString(NumberFormatInfo.InvariantInfo))
                    xtw.WriteAttributeString("step", param.Step.ToString(NumberFormatInfo.InvariantInfo))
                    ' Boolean.ToString writes "True" or "False".
                    xtw.WriteAttributeString("optional", param.Optional.ToString)
                    xtw.WriteAttributeString("paramList", param.ParameterList.ToString)
                    xtw.WriteElementString("description", param.Description)

                    If Not param.Items Is Nothing Then
                        xtw.WriteStartElement("items")
                        For Each item In param.Items
                            xtw.WriteElementString("item", item)
                        Next
                        xtw.WriteEndElement()
                    End If

                    ' This closes parameter; the following WriteEndElement calls close parameters,
                    ' filter, filters and plugin, in that order.
                    xtw.WriteEndElement()
                Next
                xtw.WriteEndElement()

                xtw.WriteEndElement()
            Next
            xtw.WriteEndElement()

            xtw.WriteEndElement()

            xtw.WriteEndDocument()
            xtw.Flush()
            ' Closing the writer releases the file before the next plugin's file is opened.
            xtw.Close()
        Next
    End Sub

    Private Sub tbDefault_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbParamDefault.DoubleClick
        ' Only for Boolean parameters: "true" toggles to "false", and any other text, empty
        ' included, becomes "true". The text change then saves through tbParamDefault_TextChanged.
        If cbParameterType.Text = "Boolean" Then
            If tbParamDefault.Text = "true" Then
                tbParamDefault.Text = "false"
            Else
                tbParamDefault.Text = "true"
            End If
        End If
    End Sub

    Private Sub tbParamItems_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbParamItems.TextChanged
        ' A space suggests several items on one line. This only warns; the text is still saved
        ' with one item per line break.
        If Str.Contains(tbParamItems.Text, " ") Then
            Msg.Show(g.GetResource("Please enter one item each line"), Application.ProductName, MessageBoxIcon.Information)
        End If

        Save()
    End Sub

    Private Sub tbParamDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbParamDescription.TextChanged
        If tbParamDescription.Text.Length > 400 Or Str.Contains(tbParamDescription.Text, ControlChars.CrLf) Then
            Msg.Show(g.GetResource("Please don't use more than 400 characters or line breaks"), Application.ProductName, MessageBoxIcon.Information)
            If Str.Contains(tbParamDescription.Text, ControlChars.CrLf) Then
                tbParamDescription.Text = tbParamDescription.Text.Replace(ControlChars.CrLf, " ")
            End If
        End If

        Save()
    End Sub

    Private Sub tbParamMin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbParamMin.TextChanged
        PreventComma(tbParamMin)
        Save()
    End Sub

    Private Sub tbParamMax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbParamMax.TextChanged
        PreventComma(tbParamMax)
        Save()
    End Sub

    Private Sub tbParamStep_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbParamStep.TextChanged
        PreventComma(tbParamStep)
        Save()
    End Sub

    Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExit.Click
        Me.Close()
    End Sub

    Private Sub cmbParameterType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbParameterType.SelectedIndexChanged
        ' Integer and Float switch the container to cgb_IntFloat, and String switches it to
        ' cgb_String; any other type hides the container.
        If cbParameterType.Text = "Integer" OrElse cbParameterType.Text = "Float" Then
            gbcParameters.Visible = True
            gbcParameters.ActiveContainerGroupBox = cgb_IntFloat
        ElseIf cbParameterType.Text = "String" Then
            gbcParameters.Visible = True
            gbcParameters.ActiveContainerGroupBox = cgb_String
        Else
            gbcParameters.Visible = False
        End If

        Save()
    End Sub

    Private Sub tbColorspaces_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbColorspaces.TextChanged
        If Str.Contains(tbColorspaces.Text, " ") Then
            Msg.Show(g.GetResource("Please enter one item each line"), Application.ProductName, MessageBoxIcon.Information)
        End If

        Save()
    End Sub

    Private Sub bUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bUp.Click
        ' Save copies the new order into the selected filter.
        lbParams.MoveSelectedItemUp()
        Save()
    End Sub

    Private Sub bDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bDown.Click
        lbParams.MoveSelectedItemDown()
        Save()
    End Sub

    Private Sub miNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miNew.Click
        ' One context menu serves all three lists; SourceControl tells which list it was opened
        ' on.
        Dim mi As MenuItem = sender
        Dim cm As ContextMenu = mi.Parent

        If cm.SourceControl Is lbPlugins Then
            NewPlugin()
        ElseIf cm.SourceControl Is lbFilters Then
            NewFilter()
        ElseIf cm.SourceControl Is lbParams Then
            NewParam()
        End If
    End Sub

    ''' <summary>
    ''' A new plugin always gets one new filter holding one new parameter, each named "???". The
    ''' Save in NewParam, at the end of the chain, then writes the controls into the selected items.
    ''' </summary>
    Private Sub NewPlugin()
        Dim p As New Plugin
        p.Name = "???"
        lbPlugins.Add(p)
        NewFilter()
    End Sub

    Private Sub NewFilter()
        Dim f As New Filter
        f.Name = "???"
        lbFilters.Add(f)
        NewParam()
    End Sub

    Private Sub NewParam()
        Dim p As New Parameter
        p.Name = "???"
        lbParams.Add(p)
        Me.Save()
    End Sub

    Private Sub miDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDelete.Click
        ' Anything but OK leaves everything as it was.
        If MessageBox.Show(g.GetResource("Please confirm to delete"), g.GetResource("Delete"), MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Exit Sub

        Dim mi As MenuItem = sender
        Dim cm As ContextMenu = mi.Parent

        If cm.SourceControl Is lbPlugins Then
            ' The file the plugin was read from is removed at once, so answering No when closing
            ' does not bring it back. A plugin added since has no file yet.
            Dim p As Plugin = lbPlugins.SelectedItem
            If Not p Is Nothing AndAlso Not p.FileName Is Nothing Then File.Delete(p.FileName)
            ' The child lists are cleared before the plugin goes, and Save then writes back the
            ' remaining selection.
            lbParams.Items.Clear()
            lbFilters.Items.Clear()
            lbPlugins.DeleteSelectedItem()
            Save()
        ElseIf cm.SourceControl Is lbFilters Then
            ' The parameters shown belong to the filter being removed, so they are cleared first;
            ' Save then copies the remaining filter list into the selected plugin.
            lbParams.Items.Clear()
            lbFilters.DeleteSelectedItem()
            Save()
        ElseIf cm.SourceControl Is lbParams Then
            lbParams.DeleteSelectedItem()
            Save()
        End If
    End Sub

    Private Sub cbParamList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbParamList.CheckedChanged
        Save()
    End Sub

    Private Sub PreventComma(ByVal tb As TextBox)
        ' Only Float values get the swap, so "1,25" becomes "1.25". The assignment raises
        ' TextChanged again, and that second pass finds no comma.
        If cbParameterType.Text = "Float" Then
            If Str.Contains(tb.Text, ",") Then tb.Text = tb.Text.Replace(",", ".")
        End If
    End Sub

    Private Sub miSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSettings.Click
        ' The current category is kept and set again after the item list is replaced with the
        ' categories from the settings.
        Dim filterCategory As String = cbFilterCategory.Text
        Dim form As New fFilterEditorSettings
        form.ShowDialog()
        cbFilterCategory.Items.Clear()
        cbFilterCategory.Items.AddRange(g.Settings.FilterCategories)
        cbFilterCategory.Text = filterCategory
    End Sub

    Private Sub tbParamDefault_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbParamDefault.KeyPress
        ' Setting Handled drops the typed quote, so it never reaches the box.
        If e.KeyChar = """" Then
            e.Handled = True
            Msg.Show(g.GetResource("Quotes are not allowed."), g.GetResource("Warning"), MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub tbParamItems_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbParamItems.KeyPress
        If e.KeyChar = """" Then
            e.Handled = True
            Msg.Show(g.GetResource("Quotes are not allowed."), g.GetResource("Warning"), MessageBoxIcon.Warning)
        End If
    End Sub
End Class
