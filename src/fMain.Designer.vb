Imports System
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO.Compression
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Diagnostics
Imports ICSharpCode.TextEditor
Imports ICSharpCode.TextEditor.Actions
Imports ICSharpCode.TextEditor.Document
Imports System.Runtime.InteropServices
Imports AVIFile
Imports DockingSuite
Imports System.Collections.Generic

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form-Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fMain))
        Me.tbToolBar = New ExtendedToolBar
        Me.tbbSep0 = New ExtendedToolBarButton
        Me.tbbNew = New ExtendedToolBarButton
        Me.miNew = New ExtendedMenuItem
        Me.tbbOpen = New ExtendedToolBarButton
        Me.miOpen = New ExtendedMenuItem
        Me.tbbSave = New ExtendedToolBarButton
        Me.miSave = New ExtendedMenuItem
        Me.tbbSep1 = New ExtendedToolBarButton
        Me.tbbCut = New ExtendedToolBarButton
        Me.miCut = New ExtendedMenuItem
        Me.tbbCopy = New ExtendedToolBarButton
        Me.miCopy = New ExtendedMenuItem
        Me.tbbPaste = New ExtendedToolBarButton
        Me.miPaste = New ExtendedMenuItem
        Me.tbbSep2 = New ExtendedToolBarButton
        Me.tbbUndo = New ExtendedToolBarButton
        Me.miUndo = New ExtendedMenuItem
        Me.tbbComment = New ExtendedToolBarButton
        Me.miComment = New ExtendedMenuItem
        Me.tbbPreview = New ExtendedToolBarButton
        Me.miPreview = New ExtendedMenuItem
        Me.tbbSep3 = New ExtendedToolBarButton
        Me.tbbHelp = New ExtendedToolBarButton
        Me.miHelpfile = New ExtendedMenuItem
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmEditor = New ExtendedContextMenu
        Me.miCutContext = New ExtendedMenuItem
        Me.miCopyContext = New ExtendedMenuItem
        Me.miPasteContext = New ExtendedMenuItem
        Me.MenuItem4 = New ExtendedMenuItem
        Me.miUndoContext = New ExtendedMenuItem
        Me.miSeperatorContext = New ExtendedMenuItem
        Me.miCommentContext = New ExtendedMenuItem
        Me.sbStatusBar = New System.Windows.Forms.StatusBar
        Me.mmMainMenu = New ExtendedMainMenu
        Me.miFile = New ExtendedMenuItem
        Me.miFileSeperator0 = New ExtendedMenuItem
        Me.miOpenFile = New ExtendedMenuItem
        Me.miFileSeperator1 = New ExtendedMenuItem
        Me.miSaveAs = New ExtendedMenuItem
        Me.MenuItem1 = New ExtendedMenuItem
        Me.miRecentFiles = New ExtendedMenuItem
        Me.MenuItem2 = New ExtendedMenuItem
        Me.miExit = New ExtendedMenuItem
        Me.miEdit = New ExtendedMenuItem
        Me.miSeperatorEdit0 = New ExtendedMenuItem
        Me.miSeperatorEdit1 = New ExtendedMenuItem
        Me.miExtras = New ExtendedMenuItem
        Me.miExternalPreview = New ExtendedMenuItem
        Me.miFilterList = New ExtendedMenuItem
        Me.miOpenPluginDir = New ExtendedMenuItem
        Me.miLanguage = New ExtendedMenuItem
        Me.MenuItem3 = New ExtendedMenuItem
        Me.miOptions = New ExtendedMenuItem
        Me.miHelp = New ExtendedMenuItem
        Me.miGPL = New ExtendedMenuItem
        Me.miChangelog = New ExtendedMenuItem
        Me.miInfo = New ExtendedMenuItem
        Me.DockHost = New DockingSuite.DockHost
        Me.dp_DockPanel = New DockingSuite.DockPanel
        Me.dcParameters = New DockingSuite.DockControl
        Me.cbGridObjects = New System.Windows.Forms.ComboBox
        Me.pg_Parameters = New System.Windows.Forms.PropertyGrid
        Me.cmParameter = New System.Windows.Forms.ContextMenu
        Me.miReset = New ExtendedMenuItem
        Me.miParameterHelp = New ExtendedMenuItem
        Me.bFilterEditor = New System.Windows.Forms.Button
        Me.bFilterPreview = New System.Windows.Forms.Button
        Me.bFilterHelp = New System.Windows.Forms.Button
        Me.dcFilters = New DockingSuite.DockControl
        Me.tvFilters = New System.Windows.Forms.TreeView
        Me.cmTreeView = New ExtendedContextMenu
        Me.miViewAll = New ExtendedMenuItem
        Me.miViewByCategory = New ExtendedMenuItem
        Me.miViewByPlugin = New ExtendedMenuItem
        Me.miTreeViewSeperator0 = New ExtendedMenuItem
        Me.miTreeViewHelp = New ExtendedMenuItem
        Me.dcProfiles = New DockingSuite.DockControl
        Me.tbPreviewProfile = New System.Windows.Forms.TextBox
        Me.bPasteProfile = New System.Windows.Forms.Button
        Me.bLoadProfile = New System.Windows.Forms.Button
        Me.bSaveSelectionProfile = New System.Windows.Forms.Button
        Me.bDeleteProfile = New System.Windows.Forms.Button
        Me.bSaveProfile = New System.Windows.Forms.Button
        Me.lbProfiles = New ExtendedListBox
        Me.tbNameProfile = New System.Windows.Forms.TextBox
        Me.te = New ExtendedSharpDevelopTextEditor
        Me.Panel = New System.Windows.Forms.Panel
        Me.DockHost.SuspendLayout()
        Me.dp_DockPanel.SuspendLayout()
        Me.dcParameters.SuspendLayout()
        Me.dcFilters.SuspendLayout()
        Me.dcProfiles.SuspendLayout()
        Me.Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbToolBar
        '
        Me.tbToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbSep0, Me.tbbNew, Me.tbbOpen, Me.tbbSave, Me.tbbSep1, Me.tbbCut, Me.tbbCopy, Me.tbbPaste, Me.tbbSep2, Me.tbbUndo, Me.tbbComment, Me.tbbPreview, Me.tbbSep3, Me.tbbHelp})
        Me.tbToolBar.ButtonSize = New System.Drawing.Size(20, 20)
        Me.tbToolBar.DropDownArrows = True
        Me.tbToolBar.ImageList = Me.il16
        Me.tbToolBar.Location = New System.Drawing.Point(0, 0)
        Me.tbToolBar.Name = "tbToolBar"
        Me.tbToolBar.ShowToolTips = True
        Me.tbToolBar.Size = New System.Drawing.Size(720, 28)
        Me.tbToolBar.TabIndex = 0
        '
        'tbbSep0
        '
        Me.tbbSep0.MenuItem = Nothing
        Me.tbbSep0.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbNew
        '
        Me.tbbNew.ImageIndex = 14
        Me.tbbNew.MenuItem = Me.miNew
        '
        'miNew
        '
        Me.miNew.EnglishText = Nothing
        Me.miNew.ImageIndex = 14
        Me.miNew.Index = 0
        Me.miNew.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.N)
        Me.miNew.OwnerDraw = True
        Me.miNew.Text = "New"
        '
        'tbbOpen
        '
        Me.tbbOpen.ImageIndex = 11
        Me.tbbOpen.MenuItem = Me.miOpen
        '
        'miOpen
        '
        Me.miOpen.EnglishText = Nothing
        Me.miOpen.ImageIndex = 11
        Me.miOpen.Index = 2
        Me.miOpen.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.O)
        Me.miOpen.OwnerDraw = True
        Me.miOpen.Text = "Open Script"
        '
        'tbbSave
        '
        Me.tbbSave.Enabled = False
        Me.tbbSave.ImageIndex = 12
        Me.tbbSave.MenuItem = Me.miSave
        '
        'miSave
        '
        Me.miSave.EnglishText = Nothing
        Me.miSave.ImageIndex = 12
        Me.miSave.Index = 5
        Me.miSave.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.S)
        Me.miSave.OwnerDraw = True
        Me.miSave.Text = "Save"
        '
        'tbbSep1
        '
        Me.tbbSep1.MenuItem = Nothing
        Me.tbbSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbCut
        '
        Me.tbbCut.Enabled = False
        Me.tbbCut.ImageIndex = 9
        Me.tbbCut.MenuItem = Me.miCut
        Me.tbbCut.Tag = ""
        Me.tbbCut.ToolTipText = "Cut"
        '
        'miCut
        '
        Me.miCut.CanEdit = False
        Me.miCut.EnglishText = Nothing
        Me.miCut.HandleKey = False
        Me.miCut.ImageIndex = 9
        Me.miCut.Index = 1
        Me.miCut.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.X)
        Me.miCut.OwnerDraw = True
        Me.miCut.Text = "Cut"
        '
        'tbbCopy
        '
        Me.tbbCopy.Enabled = False
        Me.tbbCopy.ImageIndex = 8
        Me.tbbCopy.MenuItem = Me.miCopy
        Me.tbbCopy.Tag = ""
        Me.tbbCopy.ToolTipText = "Copy"
        '
        'miCopy
        '
        Me.miCopy.CanEdit = False
        Me.miCopy.EnglishText = Nothing
        Me.miCopy.HandleKey = False
        Me.miCopy.ImageIndex = 8
        Me.miCopy.Index = 0
        Me.miCopy.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.C)
        Me.miCopy.OwnerDraw = True
        Me.miCopy.Text = "Copy"
        '
        'tbbPaste
        '
        Me.tbbPaste.ImageIndex = 10
        Me.tbbPaste.MenuItem = Me.miPaste
        Me.tbbPaste.Tag = ""
        Me.tbbPaste.ToolTipText = "Paste"
        '
        'miPaste
        '
        Me.miPaste.CanEdit = False
        Me.miPaste.EnglishText = Nothing
        Me.miPaste.HandleKey = False
        Me.miPaste.ImageIndex = 10
        Me.miPaste.Index = 2
        Me.miPaste.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.V)
        Me.miPaste.OwnerDraw = True
        Me.miPaste.Text = "Paste"
        '
        'tbbSep2
        '
        Me.tbbSep2.MenuItem = Nothing
        Me.tbbSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbUndo
        '
        Me.tbbUndo.ImageIndex = 13
        Me.tbbUndo.MenuItem = Me.miUndo
        Me.tbbUndo.Tag = ""
        Me.tbbUndo.ToolTipText = "Undo"
        '
        'miUndo
        '
        Me.miUndo.EnglishText = Nothing
        Me.miUndo.ImageIndex = 13
        Me.miUndo.Index = 4
        Me.miUndo.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.Z)
        Me.miUndo.OwnerDraw = True
        Me.miUndo.Text = "Undo"
        '
        'tbbComment
        '
        Me.tbbComment.ImageIndex = 5
        Me.tbbComment.MenuItem = Me.miComment
        Me.tbbComment.Tag = ""
        Me.tbbComment.ToolTipText = "Comment"
        '
        'miComment
        '
        Me.miComment.CanEdit = False
        Me.miComment.EnglishText = Nothing
        Me.miComment.HandleKey = False
        Me.miComment.ImageIndex = 5
        Me.miComment.Index = 6
        Me.miComment.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.OemQuestion)
        Me.miComment.OwnerDraw = True
        Me.miComment.Text = "Comment"
        '
        'tbbPreview
        '
        Me.tbbPreview.ImageIndex = 7
        Me.tbbPreview.MenuItem = Me.miPreview
        Me.tbbPreview.Tag = ""
        Me.tbbPreview.ToolTipText = "Preview"
        '
        'miPreview
        '
        Me.miPreview.EnglishText = Nothing
        Me.miPreview.ImageIndex = 7
        Me.miPreview.Index = 0
        Me.miPreview.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.None, KeyCombination.Keys.F5)
        Me.miPreview.OwnerDraw = True
        Me.miPreview.Text = "Preview..."
        '
        'tbbSep3
        '
        Me.tbbSep3.MenuItem = Nothing
        Me.tbbSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbHelp
        '
        Me.tbbHelp.ImageIndex = 1
        Me.tbbHelp.MenuItem = Me.miHelpfile
        '
        'miHelpfile
        '
        Me.miHelpfile.EnglishText = Nothing
        Me.miHelpfile.ImageIndex = 1
        Me.miHelpfile.Index = 0
        Me.miHelpfile.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.None, KeyCombination.Keys.F1)
        Me.miHelpfile.OwnerDraw = True
        Me.miHelpfile.Text = "Content"
        '
        'il16
        '
        Me.il16.ImageSize = New System.Drawing.Size(16, 16)
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmEditor
        '
        Me.cmEditor.ImageList = Me.il16
        Me.cmEditor.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miCutContext, Me.miCopyContext, Me.miPasteContext, Me.MenuItem4, Me.miUndoContext, Me.miSeperatorContext, Me.miCommentContext})
        Me.cmEditor.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'miCutContext
        '
        Me.miCutContext.CanEdit = False
        Me.miCutContext.Enabled = False
        Me.miCutContext.EnglishText = Nothing
        Me.miCutContext.HandleKey = False
        Me.miCutContext.ImageIndex = 9
        Me.miCutContext.Index = 0
        Me.miCutContext.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.X)
        Me.miCutContext.OwnerDraw = True
        Me.miCutContext.Text = "Cut"
        '
        'miCopyContext
        '
        Me.miCopyContext.CanEdit = False
        Me.miCopyContext.Enabled = False
        Me.miCopyContext.EnglishText = Nothing
        Me.miCopyContext.HandleKey = False
        Me.miCopyContext.ImageIndex = 8
        Me.miCopyContext.Index = 1
        Me.miCopyContext.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.C)
        Me.miCopyContext.OwnerDraw = True
        Me.miCopyContext.Text = "Copy"
        '
        'miPasteContext
        '
        Me.miPasteContext.CanEdit = False
        Me.miPasteContext.EnglishText = Nothing
        Me.miPasteContext.HandleKey = False
        Me.miPasteContext.ImageIndex = 10
        Me.miPasteContext.Index = 2
        Me.miPasteContext.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.V)
        Me.miPasteContext.OwnerDraw = True
        Me.miPasteContext.Text = "Paste"
        '
        'MenuItem4
        '
        Me.MenuItem4.EnglishText = Nothing
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "-"
        '
        'miUndoContext
        '
        Me.miUndoContext.CanEdit = False
        Me.miUndoContext.EnglishText = Nothing
        Me.miUndoContext.HandleKey = False
        Me.miUndoContext.ImageIndex = 13
        Me.miUndoContext.Index = 4
        Me.miUndoContext.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.Z)
        Me.miUndoContext.OwnerDraw = True
        Me.miUndoContext.Text = "Undo"
        '
        'miSeperatorContext
        '
        Me.miSeperatorContext.EnglishText = Nothing
        Me.miSeperatorContext.Index = 5
        Me.miSeperatorContext.ShowShortcut = False
        Me.miSeperatorContext.Text = "-"
        '
        'miCommentContext
        '
        Me.miCommentContext.CanEdit = False
        Me.miCommentContext.EnglishText = Nothing
        Me.miCommentContext.HandleKey = False
        Me.miCommentContext.ImageIndex = 5
        Me.miCommentContext.Index = 6
        Me.miCommentContext.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.OemQuestion)
        Me.miCommentContext.OwnerDraw = True
        Me.miCommentContext.Text = "Comment"
        '
        'sbStatusBar
        '
        Me.sbStatusBar.Location = New System.Drawing.Point(0, 457)
        Me.sbStatusBar.Name = "sbStatusBar"
        Me.sbStatusBar.Size = New System.Drawing.Size(720, 24)
        Me.sbStatusBar.TabIndex = 32
        '
        'mmMainMenu
        '
        Me.mmMainMenu.ImageList = Me.il16
        Me.mmMainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miFile, Me.miEdit, Me.miExtras, Me.miHelp})
        '
        'miFile
        '
        Me.miFile.EnglishText = Nothing
        Me.miFile.Index = 0
        Me.miFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miNew, Me.miFileSeperator0, Me.miOpen, Me.miOpenFile, Me.miFileSeperator1, Me.miSave, Me.miSaveAs, Me.MenuItem1, Me.miRecentFiles, Me.MenuItem2, Me.miExit})
        Me.miFile.ShowShortcut = False
        Me.miFile.Text = "File"
        '
        'miFileSeperator0
        '
        Me.miFileSeperator0.EnglishText = Nothing
        Me.miFileSeperator0.Index = 1
        Me.miFileSeperator0.ShowShortcut = False
        Me.miFileSeperator0.Text = "-"
        '
        'miOpenFile
        '
        Me.miOpenFile.EnglishText = Nothing
        Me.miOpenFile.Index = 3
        Me.miOpenFile.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.F)
        Me.miOpenFile.OwnerDraw = True
        Me.miOpenFile.Text = "Open File(s)"
        '
        'miFileSeperator1
        '
        Me.miFileSeperator1.EnglishText = Nothing
        Me.miFileSeperator1.Index = 4
        Me.miFileSeperator1.ShowShortcut = False
        Me.miFileSeperator1.Text = "-"
        '
        'miSaveAs
        '
        Me.miSaveAs.EnglishText = Nothing
        Me.miSaveAs.Index = 6
        Me.miSaveAs.OwnerDraw = True
        Me.miSaveAs.Text = "Save As"
        '
        'MenuItem1
        '
        Me.MenuItem1.EnglishText = Nothing
        Me.MenuItem1.Index = 7
        Me.MenuItem1.ShowShortcut = False
        Me.MenuItem1.Text = "-"
        '
        'miRecentFiles
        '
        Me.miRecentFiles.EnglishText = Nothing
        Me.miRecentFiles.Index = 8
        Me.miRecentFiles.OwnerDraw = True
        Me.miRecentFiles.ShowShortcut = False
        Me.miRecentFiles.Text = "Recent Files"
        '
        'MenuItem2
        '
        Me.MenuItem2.EnglishText = Nothing
        Me.MenuItem2.Index = 9
        Me.MenuItem2.ShowShortcut = False
        Me.MenuItem2.Text = "-"
        '
        'miExit
        '
        Me.miExit.EnglishText = Nothing
        Me.miExit.ImageIndex = 4
        Me.miExit.Index = 10
        Me.miExit.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Alt, KeyCombination.Keys.X)
        Me.miExit.OwnerDraw = True
        Me.miExit.Text = "Exit"
        '
        'miEdit
        '
        Me.miEdit.EnglishText = Nothing
        Me.miEdit.Index = 1
        Me.miEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miCopy, Me.miCut, Me.miPaste, Me.miSeperatorEdit0, Me.miUndo, Me.miSeperatorEdit1, Me.miComment})
        Me.miEdit.ShowShortcut = False
        Me.miEdit.Text = "Edit"
        '
        'miSeperatorEdit0
        '
        Me.miSeperatorEdit0.EnglishText = Nothing
        Me.miSeperatorEdit0.Index = 3
        Me.miSeperatorEdit0.ShowShortcut = False
        Me.miSeperatorEdit0.Text = "-"
        '
        'miSeperatorEdit1
        '
        Me.miSeperatorEdit1.EnglishText = Nothing
        Me.miSeperatorEdit1.Index = 5
        Me.miSeperatorEdit1.ShowShortcut = False
        Me.miSeperatorEdit1.Text = "-"
        '
        'miExtras
        '
        Me.miExtras.EnglishText = Nothing
        Me.miExtras.Index = 2
        Me.miExtras.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miPreview, Me.miExternalPreview, Me.miFilterList, Me.miOpenPluginDir, Me.miLanguage, Me.MenuItem3, Me.miOptions})
        Me.miExtras.ShowShortcut = False
        Me.miExtras.Text = "Extras"
        '
        'miExternalPreview
        '
        Me.miExternalPreview.EnglishText = Nothing
        Me.miExternalPreview.Index = 1
        Me.miExternalPreview.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.None, KeyCombination.Keys.F6)
        Me.miExternalPreview.OwnerDraw = True
        Me.miExternalPreview.Text = "External Preview..."
        '
        'miFilterList
        '
        Me.miFilterList.CanEdit = False
        Me.miFilterList.EnglishText = Nothing
        Me.miFilterList.HandleKey = False
        Me.miFilterList.Index = 2
        Me.miFilterList.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.Space)
        Me.miFilterList.OwnerDraw = True
        Me.miFilterList.Text = "Filter List"
        '
        'miOpenPluginDir
        '
        Me.miOpenPluginDir.EnglishText = Nothing
        Me.miOpenPluginDir.Index = 3
        Me.miOpenPluginDir.OwnerDraw = True
        Me.miOpenPluginDir.Text = "Open Plugin Directory..."
        '
        'miLanguage
        '
        Me.miLanguage.EnglishText = Nothing
        Me.miLanguage.Index = 4
        Me.miLanguage.OwnerDraw = True
        Me.miLanguage.ShowShortcut = False
        Me.miLanguage.Text = "Language"
        '
        'MenuItem3
        '
        Me.MenuItem3.EnglishText = Nothing
        Me.MenuItem3.Index = 5
        Me.MenuItem3.ShowShortcut = False
        Me.MenuItem3.Text = "-"
        '
        'miOptions
        '
        Me.miOptions.EnglishText = Nothing
        Me.miOptions.Index = 6
        Me.miOptions.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Alt, KeyCombination.Keys.Enter)
        Me.miOptions.OwnerDraw = True
        Me.miOptions.Text = "Options..."
        '
        'miHelp
        '
        Me.miHelp.EnglishText = Nothing
        Me.miHelp.Index = 3
        Me.miHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miHelpfile, Me.miGPL, Me.miChangelog, Me.miInfo})
        Me.miHelp.ShowShortcut = False
        Me.miHelp.Text = "Help"
        '
        'miGPL
        '
        Me.miGPL.EnglishText = Nothing
        Me.miGPL.Index = 1
        Me.miGPL.OwnerDraw = True
        Me.miGPL.Text = "GPL License"
        '
        'miChangelog
        '
        Me.miChangelog.EnglishText = Nothing
        Me.miChangelog.Index = 2
        Me.miChangelog.OwnerDraw = True
        Me.miChangelog.Text = "Changelog"
        '
        'miInfo
        '
        Me.miInfo.EnglishText = Nothing
        Me.miInfo.ImageIndex = 15
        Me.miInfo.Index = 3
        Me.miInfo.KeyCombination = New KeyCombination(Nothing, KeyCombination.Keys.Control, KeyCombination.Keys.I)
        Me.miInfo.OwnerDraw = True
        Me.miInfo.Text = "Info"
        '
        'DockHost
        '
        Me.DockHost.Colors.TabHighlightColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.DockHost.Colors.TabStripBackColor = System.Drawing.SystemColors.Control
        Me.DockHost.Colors.UseCustomTabStripBackColor = True
        Me.DockHost.Controls.Add(Me.dp_DockPanel)
        Me.DockHost.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockHost.Location = New System.Drawing.Point(480, 28)
        Me.DockHost.Name = "DockHost"
        Me.DockHost.Size = New System.Drawing.Size(240, 429)
        Me.DockHost.TabIndex = 33
        '
        'dp_DockPanel
        '
        Me.dp_DockPanel.AutoHide = False
        Me.dp_DockPanel.Controls.Add(Me.dcParameters)
        Me.dp_DockPanel.Controls.Add(Me.dcFilters)
        Me.dp_DockPanel.Controls.Add(Me.dcProfiles)
        Me.dp_DockPanel.DockedHeight = 429
        Me.dp_DockPanel.DockedWidth = 0
        Me.dp_DockPanel.Location = New System.Drawing.Point(4, 0)
        Me.dp_DockPanel.Name = "dp_DockPanel"
        Me.dp_DockPanel.SelectedTab = Me.dcParameters
        Me.dp_DockPanel.Size = New System.Drawing.Size(236, 429)
        Me.dp_DockPanel.TabIndex = 0
        Me.dp_DockPanel.Text = "Docked Panel"
        '
        'dcParameters
        '
        Me.dcParameters.Controls.Add(Me.cbGridObjects)
        Me.dcParameters.Controls.Add(Me.pg_Parameters)
        Me.dcParameters.Controls.Add(Me.bFilterEditor)
        Me.dcParameters.Controls.Add(Me.bFilterPreview)
        Me.dcParameters.Controls.Add(Me.bFilterHelp)
        Me.dcParameters.Guid = New System.Guid("f0aa5230-28c0-4115-a348-1df2c03e8ca3")
        Me.dcParameters.Location = New System.Drawing.Point(0, 20)
        Me.dcParameters.Name = "dcParameters"
        Me.dcParameters.Size = New System.Drawing.Size(236, 386)
        Me.dcParameters.TabImage = CType(resources.GetObject("dcParameters.TabImage"), System.Drawing.Image)
        Me.dcParameters.TabIndex = 1
        Me.dcParameters.Text = "Parameters"
        '
        'cbGridObjects
        '
        Me.cbGridObjects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbGridObjects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGridObjects.Location = New System.Drawing.Point(0, 8)
        Me.cbGridObjects.Name = "cbGridObjects"
        Me.cbGridObjects.Size = New System.Drawing.Size(236, 21)
        Me.cbGridObjects.TabIndex = 95
        '
        'pg_Parameters
        '
        Me.pg_Parameters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pg_Parameters.CommandsVisibleIfAvailable = True
        Me.pg_Parameters.ContextMenu = Me.cmParameter
        Me.pg_Parameters.LargeButtons = False
        Me.pg_Parameters.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.pg_Parameters.Location = New System.Drawing.Point(0, 32)
        Me.pg_Parameters.Name = "pg_Parameters"
        Me.pg_Parameters.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.pg_Parameters.Size = New System.Drawing.Size(236, 284)
        Me.pg_Parameters.TabIndex = 94
        Me.pg_Parameters.Text = "PropertyGrid"
        Me.pg_Parameters.ToolbarVisible = False
        Me.pg_Parameters.ViewBackColor = System.Drawing.SystemColors.Window
        Me.pg_Parameters.ViewForeColor = System.Drawing.SystemColors.WindowText
        '
        'cmParameter
        '
        Me.cmParameter.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miReset, Me.miParameterHelp})
        '
        'miReset
        '
        Me.miReset.EnglishText = Nothing
        Me.miReset.Index = 0
        Me.miReset.Text = "Reset"
        '
        'miParameterHelp
        '
        Me.miParameterHelp.EnglishText = Nothing
        Me.miParameterHelp.Index = 1
        Me.miParameterHelp.Text = "Help"
        '
        'bFilterEditor
        '
        Me.bFilterEditor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bFilterEditor.Location = New System.Drawing.Point(0, 320)
        Me.bFilterEditor.Name = "bFilterEditor"
        Me.bFilterEditor.Size = New System.Drawing.Size(234, 24)
        Me.bFilterEditor.TabIndex = 93
        Me.bFilterEditor.Visible = False
        '
        'bFilterPreview
        '
        Me.bFilterPreview.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bFilterPreview.Location = New System.Drawing.Point(0, 352)
        Me.bFilterPreview.Name = "bFilterPreview"
        Me.bFilterPreview.Size = New System.Drawing.Size(120, 24)
        Me.bFilterPreview.TabIndex = 91
        Me.bFilterPreview.Tag = "ResFilterPreview"
        Me.bFilterPreview.Text = "Preview"
        Me.bFilterPreview.Visible = False
        '
        'bFilterHelp
        '
        Me.bFilterHelp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bFilterHelp.Location = New System.Drawing.Point(128, 352)
        Me.bFilterHelp.Name = "bFilterHelp"
        Me.bFilterHelp.Size = New System.Drawing.Size(106, 24)
        Me.bFilterHelp.TabIndex = 90
        Me.bFilterHelp.Tag = "Opens the help file for the selected filter"
        Me.bFilterHelp.Text = "Help"
        Me.bFilterHelp.Visible = False
        '
        'dcFilters
        '
        Me.dcFilters.Controls.Add(Me.tvFilters)
        Me.dcFilters.Guid = New System.Guid("8930ab9d-917a-4e8a-a46c-b4d35f2adc0d")
        Me.dcFilters.Location = New System.Drawing.Point(0, 20)
        Me.dcFilters.Name = "dcFilters"
        Me.dcFilters.Size = New System.Drawing.Size(236, 386)
        Me.dcFilters.TabImage = CType(resources.GetObject("dcFilters.TabImage"), System.Drawing.Image)
        Me.dcFilters.TabIndex = 2
        Me.dcFilters.Text = "Filters"
        '
        'tvFilters
        '
        Me.tvFilters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvFilters.ContextMenu = Me.cmTreeView
        Me.tvFilters.FullRowSelect = True
        Me.tvFilters.HideSelection = False
        Me.tvFilters.ImageIndex = -1
        Me.tvFilters.Location = New System.Drawing.Point(4, 8)
        Me.tvFilters.Name = "tvFilters"
        Me.tvFilters.SelectedImageIndex = -1
        Me.tvFilters.Size = New System.Drawing.Size(236, 386)
        Me.tvFilters.Sorted = True
        Me.tvFilters.TabIndex = 0
        Me.tvFilters.Tag = "Please use the context menu"
        '
        'cmTreeView
        '
        Me.cmTreeView.ImageList = Nothing
        Me.cmTreeView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miViewAll, Me.miViewByCategory, Me.miViewByPlugin, Me.miTreeViewSeperator0, Me.miTreeViewHelp})
        '
        'miViewAll
        '
        Me.miViewAll.CheckStyle = ExtendedMenuItem.MenuCheckStyle.Radio
        Me.miViewAll.EnglishText = Nothing
        Me.miViewAll.Index = 0
        Me.miViewAll.RadioCheck = True
        Me.miViewAll.Text = "View All"
        '
        'miViewByCategory
        '
        Me.miViewByCategory.CheckStyle = ExtendedMenuItem.MenuCheckStyle.Radio
        Me.miViewByCategory.EnglishText = Nothing
        Me.miViewByCategory.Index = 1
        Me.miViewByCategory.RadioCheck = True
        Me.miViewByCategory.Text = "View by Category"
        '
        'miViewByPlugin
        '
        Me.miViewByPlugin.CheckStyle = ExtendedMenuItem.MenuCheckStyle.Radio
        Me.miViewByPlugin.EnglishText = Nothing
        Me.miViewByPlugin.Index = 2
        Me.miViewByPlugin.RadioCheck = True
        Me.miViewByPlugin.Text = "View by Plugin"
        '
        'miTreeViewSeperator0
        '
        Me.miTreeViewSeperator0.EnglishText = Nothing
        Me.miTreeViewSeperator0.Index = 3
        Me.miTreeViewSeperator0.Text = "-"
        '
        'miTreeViewHelp
        '
        Me.miTreeViewHelp.EnglishText = Nothing
        Me.miTreeViewHelp.Index = 4
        Me.miTreeViewHelp.Text = "Help"
        '
        'dcProfiles
        '
        Me.dcProfiles.Controls.Add(Me.tbPreviewProfile)
        Me.dcProfiles.Controls.Add(Me.bPasteProfile)
        Me.dcProfiles.Controls.Add(Me.bLoadProfile)
        Me.dcProfiles.Controls.Add(Me.bSaveSelectionProfile)
        Me.dcProfiles.Controls.Add(Me.bDeleteProfile)
        Me.dcProfiles.Controls.Add(Me.bSaveProfile)
        Me.dcProfiles.Controls.Add(Me.lbProfiles)
        Me.dcProfiles.Controls.Add(Me.tbNameProfile)
        Me.dcProfiles.Guid = New System.Guid("d85e5ff4-b84c-410e-adda-88d176dc411d")
        Me.dcProfiles.Location = New System.Drawing.Point(0, 20)
        Me.dcProfiles.Name = "dcProfiles"
        Me.dcProfiles.Size = New System.Drawing.Size(236, 386)
        Me.dcProfiles.TabImage = CType(resources.GetObject("dcProfiles.TabImage"), System.Drawing.Image)
        Me.dcProfiles.TabIndex = 0
        Me.dcProfiles.Text = "Profiles"
        '
        'tbPreviewProfile
        '
        Me.tbPreviewProfile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPreviewProfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPreviewProfile.Location = New System.Drawing.Point(8, 200)
        Me.tbPreviewProfile.Multiline = True
        Me.tbPreviewProfile.Name = "tbPreviewProfile"
        Me.tbPreviewProfile.ReadOnly = True
        Me.tbPreviewProfile.Size = New System.Drawing.Size(236, 386)
        Me.tbPreviewProfile.TabIndex = 14
        Me.tbPreviewProfile.Text = ""
        Me.tbPreviewProfile.WordWrap = False
        '
        'bPasteProfile
        '
        Me.bPasteProfile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.bPasteProfile.Enabled = False
        Me.bPasteProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bPasteProfile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bPasteProfile.Location = New System.Drawing.Point(144, 128)
        Me.bPasteProfile.Name = "bPasteProfile"
        Me.bPasteProfile.Size = New System.Drawing.Size(80, 24)
        Me.bPasteProfile.TabIndex = 13
        Me.bPasteProfile.Tag = "Pastes the selected profile at the text selection"
        Me.bPasteProfile.Text = "Paste"
        '
        'bLoadProfile
        '
        Me.bLoadProfile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.bLoadProfile.Enabled = False
        Me.bLoadProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bLoadProfile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bLoadProfile.Location = New System.Drawing.Point(144, 32)
        Me.bLoadProfile.Name = "bLoadProfile"
        Me.bLoadProfile.Size = New System.Drawing.Size(80, 24)
        Me.bLoadProfile.TabIndex = 12
        Me.bLoadProfile.Tag = "Loads the selected profil"
        Me.bLoadProfile.Text = "Load"
        '
        'bSaveSelectionProfile
        '
        Me.bSaveSelectionProfile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.bSaveSelectionProfile.Enabled = False
        Me.bSaveSelectionProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bSaveSelectionProfile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bSaveSelectionProfile.Location = New System.Drawing.Point(144, 96)
        Me.bSaveSelectionProfile.Name = "bSaveSelectionProfile"
        Me.bSaveSelectionProfile.Size = New System.Drawing.Size(80, 24)
        Me.bSaveSelectionProfile.TabIndex = 11
        Me.bSaveSelectionProfile.Tag = "Saves the selected text as profile"
        Me.bSaveSelectionProfile.Text = "Save Sel."
        '
        'bDeleteProfile
        '
        Me.bDeleteProfile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.bDeleteProfile.Enabled = False
        Me.bDeleteProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bDeleteProfile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bDeleteProfile.Location = New System.Drawing.Point(144, 160)
        Me.bDeleteProfile.Name = "bDeleteProfile"
        Me.bDeleteProfile.Size = New System.Drawing.Size(80, 24)
        Me.bDeleteProfile.TabIndex = 10
        Me.bDeleteProfile.Tag = "Deletes the selected profile"
        Me.bDeleteProfile.Text = "Delete"
        '
        'bSaveProfile
        '
        Me.bSaveProfile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.bSaveProfile.Enabled = False
        Me.bSaveProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bSaveProfile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bSaveProfile.Location = New System.Drawing.Point(144, 64)
        Me.bSaveProfile.Name = "bSaveProfile"
        Me.bSaveProfile.Size = New System.Drawing.Size(80, 24)
        Me.bSaveProfile.TabIndex = 9
        Me.bSaveProfile.Tag = "Saves the script as profile"
        Me.bSaveProfile.Text = "Save"
        '
        'lbProfiles
        '
        Me.lbProfiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbProfiles.Location = New System.Drawing.Point(8, 35)
        Me.lbProfiles.Name = "lbProfiles"
        Me.lbProfiles.Size = New System.Drawing.Size(236, 147)
        Me.lbProfiles.Sorted = True
        Me.lbProfiles.TabIndex = 8
        '
        'tbNameProfile
        '
        Me.tbNameProfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbNameProfile.Location = New System.Drawing.Point(8, 8)
        Me.tbNameProfile.Name = "tbNameProfile"
        Me.tbNameProfile.Size = New System.Drawing.Size(236, 20)
        Me.tbNameProfile.TabIndex = 2
        Me.tbNameProfile.Text = ""
        '
        'te
        '
        Me.te.AllowDrop = True
        Me.te.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.te.BackColor = System.Drawing.Color.White
        Me.te.ContextMenu = Me.cmEditor
        Me.te.EnableFolding = False
        Me.te.Encoding = Nothing
        Me.te.Location = New System.Drawing.Point(88, 72)
        Me.te.Name = "te"
        Me.te.ShowEOLMarkers = True
        Me.te.ShowMatchingBracket = False
        Me.te.ShowSpaces = True
        Me.te.ShowTabs = True
        Me.te.ShowVRuler = True
        Me.te.Size = New System.Drawing.Size(328, 280)
        Me.te.TabIndex = 0
        Me.te.VRulerRow = 500
        '
        'Panel
        '
        Me.Panel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel.Controls.Add(Me.te)
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel.Location = New System.Drawing.Point(0, 28)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(480, 429)
        Me.Panel.TabIndex = 34
        '
        'fMain
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(720, 481)
        Me.Controls.Add(Me.Panel)
        Me.Controls.Add(Me.DockHost)
        Me.Controls.Add(Me.sbStatusBar)
        Me.Controls.Add(Me.tbToolBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.mmMainMenu
        Me.Name = "fMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.DockHost.ResumeLayout(False)
        Me.dp_DockPanel.ResumeLayout(False)
        Me.dcParameters.ResumeLayout(False)
        Me.dcFilters.ResumeLayout(False)
        Me.dcProfiles.ResumeLayout(False)
        Me.Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
