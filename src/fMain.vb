' The main editor window for AviSynth scripts; its constructor sets the form up in a fixed order.
' It loads settings from a path kept in the registry, translates the menus and toolbars, and reads
' filter descriptions into g.Plugins and g.Filters. It then marks each filter name as a keyword of
' the AviSynth highlighter and hooks the text area's key, mouse and selection events. Next it
' opens a file given on the command line, or shows the configured header instead. Finally it fills
' the profile, recent-file and language menus, and lets .avs and .avsi scripts from the plugin
' folder add to the filter list before the tree is shown in the saved view.
Imports ICSharpCode.TextEditor

Partial Public Class fMain

  Inherits System.Windows.Forms.Form

  Friend WithEvents miSeperatorEdit1 As Extensions.ExtendedMenuItem
  Friend WithEvents cbGridObjects As System.Windows.Forms.ComboBox
  Friend WithEvents miExternalPreview As Extensions.ExtendedMenuItem
  Friend WithEvents cmParameter As System.Windows.Forms.ContextMenu
  Friend WithEvents tbbHelp As Extensions.ExtendedToolBarButton
  Friend WithEvents miHelpfile As Extensions.ExtendedMenuItem
  Friend WithEvents MenuItem3 As Extensions.ExtendedMenuItem
  Friend WithEvents MenuItem2 As Extensions.ExtendedMenuItem
  Friend WithEvents miOptions As Extensions.ExtendedMenuItem
  Friend WithEvents miOpenPluginDir As Extensions.ExtendedMenuItem
  Friend WithEvents miLanguage As Extensions.ExtendedMenuItem
  Friend WithEvents miGPL As Extensions.ExtendedMenuItem
  Friend WithEvents miReset As Extensions.ExtendedMenuItem
  Friend WithEvents miNew As Extensions.ExtendedMenuItem
  Friend WithEvents miSeperatorEdit0 As Extensions.ExtendedMenuItem
  Friend WithEvents il16 As System.Windows.Forms.ImageList
  Friend WithEvents miSeperatorContext As Extensions.ExtendedMenuItem
  Friend WithEvents miPasteContext As Extensions.ExtendedMenuItem
  Friend WithEvents miOpenFile As Extensions.ExtendedMenuItem
  Friend WithEvents tbbNew As Extensions.ExtendedToolBarButton
  Friend WithEvents bFilterEditor As System.Windows.Forms.Button
  Friend WithEvents miParameterHelp As Extensions.ExtendedMenuItem
  Friend WithEvents miInfo As Extensions.ExtendedMenuItem
  Friend WithEvents tbbSave As Extensions.ExtendedToolBarButton
  Friend WithEvents tbbOpen As Extensions.ExtendedToolBarButton
  Friend WithEvents miCutContext As Extensions.ExtendedMenuItem
  Friend WithEvents miCommentContext As Extensions.ExtendedMenuItem
  Friend WithEvents cmEditor As Extensions.ExtendedContextMenu
  Friend WithEvents cmTreeView As Extensions.ExtendedContextMenu
  Friend WithEvents tbbSep3 As Extensions.ExtendedToolBarButton
  Friend WithEvents tbbSep2 As Extensions.ExtendedToolBarButton
  Friend WithEvents tbbSep1 As Extensions.ExtendedToolBarButton
  Friend WithEvents miUndoContext As Extensions.ExtendedMenuItem
  Friend WithEvents tbbSep0 As Extensions.ExtendedToolBarButton
  Friend WithEvents miFileSeperator1 As Extensions.ExtendedMenuItem
  Friend WithEvents miRecentFiles As Extensions.ExtendedMenuItem
  Friend WithEvents mmMainMenu As Extensions.ExtendedMainMenu
  Friend WithEvents miFileSeperator0 As Extensions.ExtendedMenuItem
  Friend WithEvents MenuItem4 As Extensions.ExtendedMenuItem
  Friend WithEvents sbStatusBar As System.Windows.Forms.StatusBar
  Friend WithEvents miSaveAs As Extensions.ExtendedMenuItem
  Friend WithEvents miSave As Extensions.ExtendedMenuItem
  Friend WithEvents miOpen As Extensions.ExtendedMenuItem
  Friend WithEvents miTreeViewHelp As Extensions.ExtendedMenuItem
  Friend WithEvents tbbCopy As Extensions.ExtendedToolBarButton
  Friend WithEvents te As Extensions.ExtendedSharpDevelopTextEditor
  Friend WithEvents miTreeViewSeperator0 As Extensions.ExtendedMenuItem
  Friend WithEvents miExit As Extensions.ExtendedMenuItem
  Friend WithEvents miViewByPlugin As Extensions.ExtendedMenuItem
  Friend WithEvents miViewByCategory As Extensions.ExtendedMenuItem
  Friend WithEvents miViewAll As Extensions.ExtendedMenuItem
  Friend WithEvents miFilterList As Extensions.ExtendedMenuItem
  Friend WithEvents bSaveProfile As System.Windows.Forms.Button
  Friend WithEvents Panel As System.Windows.Forms.Panel
  Friend WithEvents bDeleteProfile As System.Windows.Forms.Button
  Friend WithEvents tbbCut As Extensions.ExtendedToolBarButton
  Friend WithEvents tbbPaste As Extensions.ExtendedToolBarButton
  Friend WithEvents tbbUndo As Extensions.ExtendedToolBarButton
  Friend WithEvents tbbComment As Extensions.ExtendedToolBarButton
  Friend WithEvents tbbPreview As Extensions.ExtendedToolBarButton
  Friend WithEvents bSaveSelectionProfile As System.Windows.Forms.Button
  Friend WithEvents miEdit As Extensions.ExtendedMenuItem
  Friend WithEvents miCopy As Extensions.ExtendedMenuItem
  Friend WithEvents miCut As Extensions.ExtendedMenuItem
  Friend WithEvents miPaste As Extensions.ExtendedMenuItem
  Friend WithEvents bLoadProfile As System.Windows.Forms.Button
  Friend WithEvents pg_Parameters As System.Windows.Forms.PropertyGrid
  Friend WithEvents miUndo As Extensions.ExtendedMenuItem
  Friend WithEvents miComment As Extensions.ExtendedMenuItem
  Friend WithEvents bPasteProfile As System.Windows.Forms.Button
  Friend WithEvents miFile As Extensions.ExtendedMenuItem
  Friend WithEvents miExtras As Extensions.ExtendedMenuItem
  Friend WithEvents DockHost As DockingSuite.DockHost
  Friend WithEvents tbNameProfile As System.Windows.Forms.TextBox
  Friend WithEvents lbProfiles As Extensions.ExtendedListBox
  Friend WithEvents bFilterPreview As System.Windows.Forms.Button
  Friend WithEvents dcProfiles As DockingSuite.DockControl
  Friend WithEvents miCopyContext As Extensions.ExtendedMenuItem
  Friend WithEvents tvFilters As System.Windows.Forms.TreeView
  Friend WithEvents miPreview As Extensions.ExtendedMenuItem
  Friend WithEvents tbPreviewProfile As System.Windows.Forms.TextBox
  Friend WithEvents dcParameters As DockingSuite.DockControl
  Friend WithEvents bFilterHelp As System.Windows.Forms.Button
  Friend WithEvents MenuItem1 As Extensions.ExtendedMenuItem
  Friend WithEvents dp_DockPanel As DockingSuite.DockPanel
  Friend WithEvents tbToolBar As Extensions.ExtendedToolBar
  Friend WithEvents dcFilters As DockingSuite.DockControl
  Friend WithEvents miHelp As Extensions.ExtendedMenuItem
  Friend WithEvents miChangelog As Extensions.ExtendedMenuItem

  Dim mBlock_SelectionChanged As Boolean
  Public mPath As String = ""
  ''' <summary>
  ''' The constructor sets this to the document text right after it loads the header, so it holds
  ''' the unedited starting text.
  ''' </summary>
  Dim mChanged As String = ""
  Public mFormCompletion As AVSEdit.fCompletion
  Private mFormParameterInfo As AVSEdit.fTip
  ''' <summary>
  ''' Full path of the settings file, read from the registry value SettingsFile, or a default under
  ''' the user's application data folder when that value is empty.
  ''' </summary>
  Public mSettingsFile As String = ""
  ''' <summary>
  ''' Filled by the constructor with EditorSignatur entries, each holding a translated title, an
  ''' ordered list of parameter names and the form type that edits them.
  ''' </summary>
  Public mEditorSignaturs As ArrayList = New ArrayList
  Public _ParameterInfoFilter As Filter
  Public _CurrentFilter As Filter
  Private _AlreadyProcessed As String

#Region " Windows Form-Designer "
  ''' <summary>
  ''' InitializeComponent has to run first because every later step uses the designer-created
  ''' controls; settings are loaded before the menu key combinations and before anything reads
  ''' g.Settings.
  ''' </summary>
  Public Sub New()
    ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
    InitializeComponent()

    mSettingsFile = Registry.ReadApplicationString("SettingsFile")
    ' An empty registry value means no path has been stored yet; the default is written back so
    ' every later start uses the same file.
    If mSettingsFile = "" Then
      mSettingsFile = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "AVSEdit\Settings.bin")
      Registry.WriteApplication("SettingsFile", mSettingsFile)
    End If
    Dim strDir As String = IO.Path.GetDirectoryName(mSettingsFile)

    ' The folder is created before loading so that it exists even on a first run, when the default
    ' path has only just been chosen.
    If Not IO.Directory.Exists(strDir) Then IO.Directory.CreateDirectory(strDir)
    Settings.Load(g.Settings, mSettingsFile)
    ' Gets the key combinations from the settings just loaded, so Settings.Load has to come before
    ' this line.
    Extensions.ExtendedMenuItem.Init(Me, mmMainMenu, g.Settings.KeyCombinations)
    g.Translator.Load()
    g.Translator.Translate(Me)
    g.Translator.Translate(mmMainMenu)
    g.Translator.Translate(tbToolBar)
    g.Translator.Translate(cmTreeView)
    g.Translator.Translate(cmEditor)
    g.Translator.Translate(Me.cmParameter)
    Me.Text = "AVSEdit " & Application.ProductVersion

    ' The editor is placed 2 pixels from the left and 1 from the top and shrunk by the same
    ' amounts; for a 600x400 panel it sits at (2,1) with size 598x399, reaching the panel's right
    ' and bottom edges.
    Me.te.Left = 2
    Me.te.Top = 1
    Me.te.Width = Panel.Width - 2
    Me.te.Height = Panel.Height - 1

    ' Set before LoadFilters and Open run, so the global reference already points at this form
    ' while they execute.
    g.FormMain = Me
    Me.bFilterPreview.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
    Me.bFilterHelp.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
    Me.bLoadProfile.Anchor = AnchorStyles.Top Or AnchorStyles.Right
    Me.bSaveProfile.Anchor = AnchorStyles.Top Or AnchorStyles.Right
    Me.bSaveSelectionProfile.Anchor = AnchorStyles.Top Or AnchorStyles.Right
    Me.bPasteProfile.Anchor = AnchorStyles.Top Or AnchorStyles.Right
    Me.bDeleteProfile.Anchor = AnchorStyles.Top Or AnchorStyles.Right

    ' Must come before the keyword loop below, which reads g.Filters.
    LoadFilters()

    Dim h As ICSharpCode.TextEditor.Document.HighlightingManager = New ICSharpCode.TextEditor.Document.HighlightingManager()
    ' Syntax mode definitions are read from the application's startup folder, and the one named
    ' AviSynth is used for the document.
    h.AddSyntaxModeFileProvider(New ICSharpCode.TextEditor.Document.FileSyntaxModeProvider(Application.StartupPath))
    te.Document.HighlightingStrategy = h.FindHighlighter("AviSynth")
    Dim ss As ICSharpCode.TextEditor.Document.DefaultHighlightingStrategy = te.Document.HighlightingStrategy

    ' Only the first rule set receives keywords; each filter name is coloured blue, neither bold
    ' nor italic, and filters sharing a name just write the same keyword again.
    Dim rs As ICSharpCode.TextEditor.Document.HighlightRuleSet = ss.Rules.Item(0)
    Dim i As Integer
    For i = 0 To g.Filters.Count - 1
      rs.KeyWords.Item(g.Filters.Item(i).Name) = New ICSharpCode.TextEditor.Document.HighlightColor(Color.Blue, False, False)
    Next

    te.ShowEOLMarkers = False
    te.ShowSpaces = False
    te.ShowVRuler = False

    te.AllowDrop = True
    ' The handlers are attached to the active text area control only.
    AddHandler te.ActiveTextAreaControl.TextArea.KeyDown, AddressOf TextArea_KeyDown
    AddHandler te.ActiveTextAreaControl.TextArea.KeyPress, AddressOf TextArea_KeyPress
    AddHandler te.ActiveTextAreaControl.TextArea.KeyUp, AddressOf TextArea_KeyUp
    AddHandler te.ActiveTextAreaControl.TextArea.SelectionManager.SelectionChanged, AddressOf TextArea_SelectionChanged
    AddHandler te.ActiveTextAreaControl.TextArea.KeyEventHandler, AddressOf TextArea_KeyEventHandler
    AddHandler te.ActiveTextAreaControl.TextArea.MouseDown, AddressOf TextArea_MouseDown
    AddHandler te.ActiveTextAreaControl.TextArea.MouseUp, AddressOf TextArea_MouseUp

    ' Argument 0 is the executable itself, so a count above 1 means a file was passed; only the
    ' first extra argument is opened.
    If Environment.GetCommandLineArgs.Length > 1 Then
      Open(Environment.GetCommandLineArgs(1))
    Else
      ' With no file to open, the editor starts with the header chosen in the settings, and that
      ' text becomes the unchanged baseline.
      te.Document.TextContent = g.GetHeader(g.Settings.Header)
      mChanged = te.Document.TextContent
    End If

    ' The Parameters tab is shown first.
    Me.dp_DockPanel.SelectedTab = Me.dcParameters
    ' These replace the anchors given to bFilterPreview and bFilterHelp earlier; with Bottom
    ' alone, all three buttons keep their distance from the bottom edge and do not stretch
    ' sideways.
    Me.bFilterPreview.Anchor = AnchorStyles.Bottom
    Me.bFilterHelp.Anchor = AnchorStyles.Bottom
    Me.bFilterEditor.Anchor = AnchorStyles.Bottom

    ' define editor signaturs
    mEditorSignaturs.Add(New EditorSignatur(g.GetResource("Crop Editor"), New String() {"clip", "left", "top", "right", "bottom"}, GetType(AVSEdit.fCropEditor)))
    mEditorSignaturs.Add(New EditorSignatur(g.GetResource("Resize Editor"), New String() {"clip", "target_width", "target_height"}, GetType(AVSEdit.fResizeEditor)))

    ' Restores the saved profiles into the list box.
    Me.lbProfiles.Items.AddRange(g.Settings.Profiles)
    ' An empty path only rebuilds the Recent Files menu from the settings.
    RecentFiles("")
    ' languages
    Dim e As String
    Dim mi As Extensions.ExtendedMenuItem
    ' Each file in the languages folder gives a radio item named by its file name without the
    ' extension, so languages\X.ext appears as X; the entry named Last modified is skipped, and
    ' the item equal to g.Settings.Language starts checked.
    For Each e In Dir.GetFilePaths(Paths.GetApplicationDir & "languages\")
      e = IO.Path.GetFileNameWithoutExtension(e)
      If e <> "Last modified" Then
        mi = New Extensions.ExtendedMenuItem(e, Extensions.ExtendedMenuItem.MenuCheckStyle.Radio, New EventHandler(AddressOf Language_Clicked))
        mi.ShowShortcut = False
        If g.Settings.Language = mi.Text Then mi.Checked = True
        miLanguage.MenuItems.Add(mi)
      End If
    Next

    ' Becomes True as soon as any plugin script reports through AddUserFunctions that it added
    ' something.
    Dim userfunction_added As Boolean
    Dim FilePath As String
    Try
      ' Only files whose extension is exactly ".avs" or ".avsi" are read, and the comparison is
      ' case-sensitive. A file that can't be read or parsed is skipped, and the scan goes on with
      ' the next one.
      For Each FilePath In System.IO.Directory.GetFiles(Paths.GetPluginDir)
        If System.IO.Path.GetExtension(FilePath) = ".avs" OrElse System.IO.Path.GetExtension(FilePath) = ".avsi" Then
          Try
            ' The script's text is gathered through Str and then handed to AddUserFunctions as one
            ' string.
            Dim s As Str = New Str
            s.AddFile(FilePath)
            If AddUserFunctions(s.Text) Then userfunction_added = True
          Catch ex As Exception
            'File with wrong format found
          End Try
        End If
      Next
    Catch ex As Exception
      'No plugin directory
    End Try
    ' The tree is rebuilt only when user functions were added, so it then includes them before the
    ' saved view is applied.
    If userfunction_added Then
      PopulateFilterTreeNodes()
      cmTreeView.MenuItems(g.Settings.FilterView).PerformClick()
    End If

    ' g.Settings.FilterView is used as an index into the tree view context menu, so it must lie
    ' between 0 and the item count minus 1. When user functions were added, this view item is
    ' clicked a second time.
    cmTreeView.MenuItems(g.Settings.FilterView).PerformClick()
  End Sub

  ''' <summary>
  ''' The designer's components container is disposed only on an explicit dispose, not when called
  ''' from finalization.
  ''' </summary>
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Erforderlich für den Windows Form-Designer
  Private components As System.ComponentModel.IContainer
#End Region

  ''' <summary>
  ''' Reads every filters\*.xml as fFilterEditor.SavePluginDescriptions writes it into g.Plugins and
  ''' g.Filters, both cleared first. Filters of one name stay side by side as overloads, and the tree
  ''' nodes are rebuilt; the callers then show them in the saved view.
  ''' </summary>
  Public Sub LoadFilters()
    ' Clearing first lets LoadFilters run again without adding duplicate plugins or filters.
    g.Plugins.Clear()
    g.Filters.Clear()

    For Each path As String In Dir.GetFilePaths(Paths.GetApplicationDir & "filters\", "*.xml")
      Dim doc As New Xml.XmlDocument
      ' No error is caught here, so a file that fails to parse or lacks a description element ends
      ' the whole load with an exception, and the later files are not read.
      doc.Load(path)
      Dim pluginNode As Xml.XmlNode = doc.SelectSingleNode("plugin")
      Dim p As New Plugin
      p.Name = XMLNodeHelper.GetStringAttribute(pluginNode, "name")
      p.FileName = path
      p.Description = pluginNode.SelectSingleNode("description").InnerText

      ' Filters keep the order in which they appear in the file, within the plugin and in
      ' g.Filters alike.
      For Each filterNode As Xml.XmlNode In pluginNode.SelectNodes("filters/filter")
        Dim f As New Filter
        f.Name = XMLNodeHelper.GetStringAttribute(filterNode, "name")
        f.Category = XMLNodeHelper.GetStringAttribute(filterNode, "category")
        f.Helpfile = XMLNodeHelper.GetStringAttribute(filterNode, "helpfile")
        ' The enum member name is stored, for example clip or int.
        f.Type = CType([Enum].Parse(GetType(AviSynthType), XMLNodeHelper.GetStringAttribute(filterNode, "type")), AviSynthType)
        f.Description = filterNode.SelectSingleNode("description").InnerText
        f.Plugin = p
        ' Each colorspace element adds its text to the filter's list as written.
        For Each colorspace As Xml.XmlNode In filterNode.SelectNodes("colorspaces/colorspace")
          f.Colorspaces.Add(colorspace.InnerText)
        Next

        ' Parameters are kept in file order, which is the order in which the filter receives its
        ' arguments.
        For Each paramNode As Xml.XmlNode In filterNode.SelectNodes("parameters/parameter")
          Dim param As New Parameter
          param.Name = XMLNodeHelper.GetStringAttribute(paramNode, "name")
          param.Type = CType([Enum].Parse(GetType(AviSynthType), XMLNodeHelper.GetStringAttribute(paramNode, "type")), AviSynthType)
          ' The default stays the raw attribute text and is not parsed or checked against Type.
          param.Default = XMLNodeHelper.GetStringAttribute(paramNode, "default")
          ' Written with the invariant culture; GetDouble turns the dot into the current separator.
          param.Max = DoubleHelper.GetDouble(XMLNodeHelper.GetStringAttribute(paramNode, "max"))
          param.Min = DoubleHelper.GetDouble(XMLNodeHelper.GetStringAttribute(paramNode, "min"))
          param.Step = DoubleHelper.GetDouble(XMLNodeHelper.GetStringAttribute(paramNode, "step"))
          ' Optional marks a parameter that may be left out, and paramList marks one read as a
          ' parameter list.
          param.Optional = XMLNodeHelper.GetBooleanAttribute(paramNode, "optional")
          param.ParameterList = XMLNodeHelper.GetBooleanAttribute(paramNode, "paramList")
          param.Description = paramNode.SelectSingleNode("description").InnerText
          For Each item As Xml.XmlNode In paramNode.SelectNodes("items/item")
            param.Items.Add(item.InnerText)
          Next
          f.Parameters.Add(param)
        Next

        ' Each filter is held both by its plugin and by the global list, and keeps a back
        ' reference through f.Plugin.
        p.Filters.Add(f)
        g.Filters.Add(f)
      Next

      ' The plugin is added only after all its filters have been read.
      g.Plugins.Add(p)
    Next

    ' The tree is rebuilt from the lists just filled; the callers then apply the chosen view.
    PopulateFilterTreeNodes()
  End Sub

  ''' <summary>
  ''' Moves path to the top of g.Settings.RecentFiles, so the list is newest first and holds each
  ''' path once, and rebuilds the Recent Files menu from it. An empty path only rebuilds the menu.
  ''' </summary>
  Sub RecentFiles(ByVal path As String)
    ' Removing before inserting keeps each path once; with [a, b, c], opening b gives [b, a, c],
    ' and opening d gives [d, a, b, c]. No length limit is applied here.
    If path <> "" Then
      g.Settings.RecentFiles.Remove(path)
      g.Settings.RecentFiles.Insert(0, path)
    End If

    ' The old items are cleared so that the menu mirrors the list exactly.
    miRecentFiles.MenuItems.Clear()
    For Each file As String In g.Settings.RecentFiles
      ' The item text is the full path, which RecentFile_Clicked passes unchanged to Open.
      Dim mi As New Extensions.ExtendedMenuItem(file, Extensions.ExtendedMenuItem.MenuCheckStyle.None, New EventHandler(AddressOf RecentFile_Clicked))
      mi.ShowShortcut = False
      miRecentFiles.MenuItems.Add(mi)
    Next
  End Sub

  ''' <summary>
  ''' Opens the clicked script, asking first to save changes as File > Open does.
  ''' </summary>
  Private Sub RecentFile_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
    ' The sender's Text is the full path set by RecentFiles, and the file is opened only when
    ' SaveNotCanceled returns True.
    If SaveNotCanceled() Then Open(CType(sender, MenuItem).Text)
  End Sub

End Class
