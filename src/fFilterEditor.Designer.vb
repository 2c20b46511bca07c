Partial Class fFilterEditor
    Inherits System.Windows.Forms.Form

    Friend WithEvents miSettings As AVSEdit.ExtendedMenuItem
    Friend WithEvents cbFilterType As System.Windows.Forms.ComboBox
    Friend WithEvents cbParameterType As System.Windows.Forms.ComboBox
    Friend WithEvents gb_Plugin As System.Windows.Forms.GroupBox
    Friend WithEvents gb_Filter As System.Windows.Forms.GroupBox
    Friend WithEvents bDown As System.Windows.Forms.Button
    Friend WithEvents cbParamList As System.Windows.Forms.CheckBox
    Friend WithEvents l_ParamMin As System.Windows.Forms.Label
    Friend WithEvents cbOptional As System.Windows.Forms.CheckBox
    Friend WithEvents labHelpfile As System.Windows.Forms.Label
    Friend WithEvents tbFilterName As System.Windows.Forms.TextBox
    Friend WithEvents tbFilterHelpfile As System.Windows.Forms.TextBox
    Friend WithEvents tbFilterDescription As System.Windows.Forms.TextBox
    Friend WithEvents miDelete As AVSEdit.ExtendedMenuItem
    Friend WithEvents lbFilters As AVSEdit.ExtendedListBox
    Friend WithEvents lbParams As AVSEdit.ExtendedListBox
    Friend WithEvents lbPlugins As AVSEdit.ExtendedListBox
    Friend WithEvents l_ParamStep As System.Windows.Forms.Label
    Friend WithEvents tbPluginName As System.Windows.Forms.TextBox
    Friend WithEvents tbParamName As System.Windows.Forms.TextBox
    Friend WithEvents tbParamMin As System.Windows.Forms.TextBox
    Friend WithEvents tbParamMax As System.Windows.Forms.TextBox
    Friend WithEvents tbParamStep As System.Windows.Forms.TextBox
    Friend WithEvents lbPluginName As System.Windows.Forms.Label
    Friend WithEvents lbFilterName As System.Windows.Forms.Label
    Friend WithEvents lbParamName As System.Windows.Forms.Label
    Friend WithEvents lbItems As System.Windows.Forms.Label
    Friend WithEvents miNew As AVSEdit.ExtendedMenuItem
    Friend WithEvents miFile As AVSEdit.ExtendedMenuItem
    Friend WithEvents tbParamDescription As System.Windows.Forms.TextBox
    Friend WithEvents lbPluginDescription As System.Windows.Forms.Label
    Friend WithEvents lbFilterDescription As System.Windows.Forms.Label
    Friend WithEvents lbParamDescription As System.Windows.Forms.Label
    Friend WithEvents cbFilterCategory As System.Windows.Forms.ComboBox
    Friend WithEvents tbParamItems As System.Windows.Forms.TextBox
    Friend WithEvents tbParamDefault As System.Windows.Forms.TextBox
    Friend WithEvents tbPluginDescription As System.Windows.Forms.TextBox
    Friend WithEvents miExit As AVSEdit.ExtendedMenuItem
    Friend WithEvents lbFilterCategory As System.Windows.Forms.Label
    Friend WithEvents lbFilterType As System.Windows.Forms.Label
    Friend WithEvents cmListBox As System.Windows.Forms.ContextMenu
    Friend WithEvents lbParameterType As System.Windows.Forms.Label
    Friend WithEvents lbParmDefault As System.Windows.Forms.Label
    Friend WithEvents tbColorspaces As System.Windows.Forms.TextBox
    Friend WithEvents lbColorspaces As System.Windows.Forms.Label
    Friend WithEvents mmMainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents gb_Parms As System.Windows.Forms.GroupBox
    Friend WithEvents gbcParameters As AVSEdit.GroupBoxControl
    Friend WithEvents l_ParamMax As System.Windows.Forms.Label
    Friend WithEvents cgb_String As AVSEdit.GroupBoxControl.ContainerGroupBox
    Friend WithEvents bUp As System.Windows.Forms.Button

    Friend cgb_IntFloat As GroupBoxControl.ContainerGroupBox

    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fFilterEditor))
        Me.tbFilterName = New System.Windows.Forms.TextBox
        Me.gb_Parms = New System.Windows.Forms.GroupBox
        Me.cbParamList = New System.Windows.Forms.CheckBox
        Me.bDown = New System.Windows.Forms.Button
        Me.bUp = New System.Windows.Forms.Button
        Me.gbcParameters = New AVSEdit.GroupBoxControl
        Me.cgb_String = New AVSEdit.GroupBoxControl.ContainerGroupBox
        Me.lbItems = New System.Windows.Forms.Label
        Me.tbParamItems = New System.Windows.Forms.TextBox
        Me.cgb_IntFloat = New AVSEdit.GroupBoxControl.ContainerGroupBox
        Me.tbParamStep = New System.Windows.Forms.TextBox
        Me.l_ParamMax = New System.Windows.Forms.Label
        Me.l_ParamStep = New System.Windows.Forms.Label
        Me.tbParamMin = New System.Windows.Forms.TextBox
        Me.l_ParamMin = New System.Windows.Forms.Label
        Me.tbParamMax = New System.Windows.Forms.TextBox
        Me.cbParameterType = New System.Windows.Forms.ComboBox
        Me.lbParameterType = New System.Windows.Forms.Label
        Me.lbParamDescription = New System.Windows.Forms.Label
        Me.tbParamDescription = New System.Windows.Forms.TextBox
        Me.lbParamName = New System.Windows.Forms.Label
        Me.lbParams = New AVSEdit.ExtendedListBox
        Me.cmListBox = New System.Windows.Forms.ContextMenu
        Me.miNew = New AVSEdit.ExtendedMenuItem
        Me.miDelete = New AVSEdit.ExtendedMenuItem
        Me.lbParmDefault = New System.Windows.Forms.Label
        Me.tbParamName = New System.Windows.Forms.TextBox
        Me.cbOptional = New System.Windows.Forms.CheckBox
        Me.tbParamDefault = New System.Windows.Forms.TextBox
        Me.gb_Filter = New System.Windows.Forms.GroupBox
        Me.tbColorspaces = New System.Windows.Forms.TextBox
        Me.lbColorspaces = New System.Windows.Forms.Label
        Me.cbFilterType = New System.Windows.Forms.ComboBox
        Me.lbFilterType = New System.Windows.Forms.Label
        Me.lbFilterDescription = New System.Windows.Forms.Label
        Me.lbFilterName = New System.Windows.Forms.Label
        Me.lbFilters = New AVSEdit.ExtendedListBox
        Me.lbFilterCategory = New System.Windows.Forms.Label
        Me.cbFilterCategory = New System.Windows.Forms.ComboBox
        Me.labHelpfile = New System.Windows.Forms.Label
        Me.tbFilterHelpfile = New System.Windows.Forms.TextBox
        Me.tbFilterDescription = New System.Windows.Forms.TextBox
        Me.tbPluginDescription = New System.Windows.Forms.TextBox
        Me.gb_Plugin = New System.Windows.Forms.GroupBox
        Me.lbPluginDescription = New System.Windows.Forms.Label
        Me.lbPluginName = New System.Windows.Forms.Label
        Me.tbPluginName = New System.Windows.Forms.TextBox
        Me.lbPlugins = New AVSEdit.ExtendedListBox
        Me.mmMainMenu = New System.Windows.Forms.MainMenu
        Me.miFile = New AVSEdit.ExtendedMenuItem
        Me.miExit = New AVSEdit.ExtendedMenuItem
        Me.miSettings = New AVSEdit.ExtendedMenuItem
        Me.gb_Parms.SuspendLayout()
        Me.gbcParameters.SuspendLayout()
        Me.cgb_String.SuspendLayout()
        Me.cgb_IntFloat.SuspendLayout()
        Me.gb_Filter.SuspendLayout()
        Me.gb_Plugin.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbFilterName
        '
        Me.tbFilterName.Location = New System.Drawing.Point(232, 16)
        Me.tbFilterName.Name = "tbFilterName"
        Me.tbFilterName.Size = New System.Drawing.Size(136, 20)
        Me.tbFilterName.TabIndex = 1
        Me.tbFilterName.Text = ""
        '
        'gb_Parms
        '
        Me.gb_Parms.Controls.Add(Me.cbParamList)
        Me.gb_Parms.Controls.Add(Me.bDown)
        Me.gb_Parms.Controls.Add(Me.bUp)
        Me.gb_Parms.Controls.Add(Me.gbcParameters)
        Me.gb_Parms.Controls.Add(Me.cbParameterType)
        Me.gb_Parms.Controls.Add(Me.lbParameterType)
        Me.gb_Parms.Controls.Add(Me.lbParamDescription)
        Me.gb_Parms.Controls.Add(Me.tbParamDescription)
        Me.gb_Parms.Controls.Add(Me.lbParamName)
        Me.gb_Parms.Controls.Add(Me.lbParams)
        Me.gb_Parms.Controls.Add(Me.lbParmDefault)
        Me.gb_Parms.Controls.Add(Me.tbParamName)
        Me.gb_Parms.Controls.Add(Me.cbOptional)
        Me.gb_Parms.Controls.Add(Me.tbParamDefault)
        Me.gb_Parms.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gb_Parms.Location = New System.Drawing.Point(8, 344)
        Me.gb_Parms.Name = "gb_Parms"
        Me.gb_Parms.Size = New System.Drawing.Size(744, 240)
        Me.gb_Parms.TabIndex = 5
        Me.gb_Parms.TabStop = False
        Me.gb_Parms.Text = "Parameter"
        '
        'cbParamList
        '
        Me.cbParamList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbParamList.Location = New System.Drawing.Point(232, 96)
        Me.cbParamList.Name = "cbParamList"
        Me.cbParamList.Size = New System.Drawing.Size(136, 16)
        Me.cbParamList.TabIndex = 32
        Me.cbParamList.Tag = "For list arguments like multible source files etc."
        Me.cbParamList.Text = "Parameterlist"
        '
        'bDown
        '
        Me.bDown.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bDown.Location = New System.Drawing.Point(8, 208)
        Me.bDown.Name = "bDown"
        Me.bDown.Size = New System.Drawing.Size(128, 24)
        Me.bDown.TabIndex = 31
        Me.bDown.Text = "Down"
        '
        'bUp
        '
        Me.bUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bUp.Location = New System.Drawing.Point(8, 176)
        Me.bUp.Name = "bUp"
        Me.bUp.Size = New System.Drawing.Size(128, 24)
        Me.bUp.TabIndex = 30
        Me.bUp.Text = "Up"
        '
        'gbcParameters
        '
        Me.gbcParameters.ActiveContainerGroupBox = Me.cgb_String
        Me.gbcParameters.Controls.Add(Me.cgb_String)
        Me.gbcParameters.Controls.Add(Me.cgb_IntFloat)
        Me.gbcParameters.Location = New System.Drawing.Point(144, 120)
        Me.gbcParameters.Name = "gbcParameters"
        Me.gbcParameters.Size = New System.Drawing.Size(224, 112)
        Me.gbcParameters.TabIndex = 29
        '
        'cgb_String
        '
        Me.cgb_String.Controls.Add(Me.lbItems)
        Me.cgb_String.Controls.Add(Me.tbParamItems)
        Me.cgb_String.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgb_String.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cgb_String.Location = New System.Drawing.Point(0, 0)
        Me.cgb_String.Name = "cgb_String"
        Me.cgb_String.Size = New System.Drawing.Size(224, 112)
        Me.cgb_String.TabIndex = 0
        Me.cgb_String.TabStop = False
        Me.cgb_String.Text = "String"
        Me.cgb_String.Visible = False
        '
        'lbItems
        '
        Me.lbItems.Location = New System.Drawing.Point(8, 16)
        Me.lbItems.Name = "lbItems"
        Me.lbItems.Size = New System.Drawing.Size(80, 16)
        Me.lbItems.TabIndex = 1
        Me.lbItems.Text = "Items:"
        '
        'tbParamItems
        '
        Me.tbParamItems.Location = New System.Drawing.Point(88, 16)
        Me.tbParamItems.Multiline = True
        Me.tbParamItems.Name = "tbParamItems"
        Me.tbParamItems.Size = New System.Drawing.Size(128, 88)
        Me.tbParamItems.TabIndex = 0
        Me.tbParamItems.Tag = "Please enter one item each line"
        Me.tbParamItems.Text = ""
        Me.tbParamItems.WordWrap = False
        '
        'cgb_IntFloat
        '
        Me.cgb_IntFloat.Controls.Add(Me.tbParamStep)
        Me.cgb_IntFloat.Controls.Add(Me.l_ParamMax)
        Me.cgb_IntFloat.Controls.Add(Me.l_ParamStep)
        Me.cgb_IntFloat.Controls.Add(Me.tbParamMin)
        Me.cgb_IntFloat.Controls.Add(Me.l_ParamMin)
        Me.cgb_IntFloat.Controls.Add(Me.tbParamMax)
        Me.cgb_IntFloat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgb_IntFloat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cgb_IntFloat.Location = New System.Drawing.Point(0, 0)
        Me.cgb_IntFloat.Name = "cgb_IntFloat"
        Me.cgb_IntFloat.Size = New System.Drawing.Size(224, 112)
        Me.cgb_IntFloat.TabIndex = 1
        Me.cgb_IntFloat.TabStop = False
        Me.cgb_IntFloat.Text = "Integer"
        Me.cgb_IntFloat.Visible = False
        '
        'tbParamStep
        '
        Me.tbParamStep.Location = New System.Drawing.Point(48, 72)
        Me.tbParamStep.Name = "tbParamStep"
        Me.tbParamStep.Size = New System.Drawing.Size(40, 20)
        Me.tbParamStep.TabIndex = 18
        Me.tbParamStep.Text = ""
        Me.tbParamStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'l_ParamMax
        '
        Me.l_ParamMax.Location = New System.Drawing.Point(16, 51)
        Me.l_ParamMax.Name = "l_ParamMax"
        Me.l_ParamMax.Size = New System.Drawing.Size(32, 16)
        Me.l_ParamMax.TabIndex = 20
        Me.l_ParamMax.Text = "Max"
        '
        'l_ParamStep
        '
        Me.l_ParamStep.Location = New System.Drawing.Point(16, 75)
        Me.l_ParamStep.Name = "l_ParamStep"
        Me.l_ParamStep.Size = New System.Drawing.Size(32, 16)
        Me.l_ParamStep.TabIndex = 21
        Me.l_ParamStep.Text = "Step"
        '
        'tbParamMin
        '
        Me.tbParamMin.Location = New System.Drawing.Point(48, 24)
        Me.tbParamMin.Name = "tbParamMin"
        Me.tbParamMin.Size = New System.Drawing.Size(40, 20)
        Me.tbParamMin.TabIndex = 16
        Me.tbParamMin.Text = ""
        Me.tbParamMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'l_ParamMin
        '
        Me.l_ParamMin.Location = New System.Drawing.Point(16, 27)
        Me.l_ParamMin.Name = "l_ParamMin"
        Me.l_ParamMin.Size = New System.Drawing.Size(32, 16)
        Me.l_ParamMin.TabIndex = 19
        Me.l_ParamMin.Text = "Min"
        '
        'tbParamMax
        '
        Me.tbParamMax.Location = New System.Drawing.Point(48, 48)
        Me.tbParamMax.Name = "tbParamMax"
        Me.tbParamMax.Size = New System.Drawing.Size(40, 20)
        Me.tbParamMax.TabIndex = 17
        Me.tbParamMax.Text = ""
        Me.tbParamMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbParameterType
        '
        Me.cbParameterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbParameterType.Location = New System.Drawing.Point(232, 40)
        Me.cbParameterType.Name = "cbParameterType"
        Me.cbParameterType.Size = New System.Drawing.Size(136, 21)
        Me.cbParameterType.Sorted = True
        Me.cbParameterType.TabIndex = 28
        '
        'lbParameterType
        '
        Me.lbParameterType.Location = New System.Drawing.Point(144, 43)
        Me.lbParameterType.Name = "lbParameterType"
        Me.lbParameterType.Size = New System.Drawing.Size(88, 16)
        Me.lbParameterType.TabIndex = 27
        Me.lbParameterType.Text = "Type:"
        '
        'lbParamDescription
        '
        Me.lbParamDescription.Location = New System.Drawing.Point(376, 20)
        Me.lbParamDescription.Name = "lbParamDescription"
        Me.lbParamDescription.Size = New System.Drawing.Size(176, 16)
        Me.lbParamDescription.TabIndex = 26
        Me.lbParamDescription.Text = "Description:"
        '
        'tbParamDescription
        '
        Me.tbParamDescription.Location = New System.Drawing.Point(376, 40)
        Me.tbParamDescription.Multiline = True
        Me.tbParamDescription.Name = "tbParamDescription"
        Me.tbParamDescription.Size = New System.Drawing.Size(360, 88)
        Me.tbParamDescription.TabIndex = 25
        Me.tbParamDescription.Text = ""
        '
        'lbParamName
        '
        Me.lbParamName.Location = New System.Drawing.Point(144, 19)
        Me.lbParamName.Name = "lbParamName"
        Me.lbParamName.Size = New System.Drawing.Size(88, 16)
        Me.lbParamName.TabIndex = 22
        Me.lbParamName.Text = "Name:"
        '
        'lbParams
        '
        Me.lbParams.ContextMenu = Me.cmListBox
        Me.lbParams.Location = New System.Drawing.Point(8, 18)
        Me.lbParams.Name = "lbParams"
        Me.lbParams.Size = New System.Drawing.Size(128, 147)
        Me.lbParams.TabIndex = 14
        Me.lbParams.Tag = "Please use the context menu"
        '
        'cmListBox
        '
        Me.cmListBox.MenuItems.AddRange(New AVSEdit.ExtendedMenuItem() {Me.miNew, Me.miDelete})
        '
        'miNew
        '
        Me.miNew.Index = 0
        Me.miNew.Text = "New"
        '
        'miDelete
        '
        Me.miDelete.Index = 1
        Me.miDelete.Text = "Delete"
        '
        'lbParmDefault
        '
        Me.lbParmDefault.Location = New System.Drawing.Point(144, 67)
        Me.lbParmDefault.Name = "lbParmDefault"
        Me.lbParmDefault.Size = New System.Drawing.Size(88, 16)
        Me.lbParmDefault.TabIndex = 13
        Me.lbParmDefault.Text = "Default Value:"
        '
        'tbParamName
        '
        Me.tbParamName.Location = New System.Drawing.Point(232, 16)
        Me.tbParamName.Name = "tbParamName"
        Me.tbParamName.Size = New System.Drawing.Size(136, 20)
        Me.tbParamName.TabIndex = 12
        Me.tbParamName.Text = ""
        '
        'cbOptional
        '
        Me.cbOptional.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbOptional.Location = New System.Drawing.Point(144, 96)
        Me.cbOptional.Name = "cbOptional"
        Me.cbOptional.Size = New System.Drawing.Size(88, 16)
        Me.cbOptional.TabIndex = 10
        Me.cbOptional.Text = "Optional"
        '
        'tbParamDefault
        '
        Me.tbParamDefault.Enabled = False
        Me.tbParamDefault.Location = New System.Drawing.Point(232, 64)
        Me.tbParamDefault.Name = "tbParamDefault"
        Me.tbParamDefault.Size = New System.Drawing.Size(136, 20)
        Me.tbParamDefault.TabIndex = 9
        Me.tbParamDefault.Text = ""
        '
        'gb_Filter
        '
        Me.gb_Filter.Controls.Add(Me.tbColorspaces)
        Me.gb_Filter.Controls.Add(Me.lbColorspaces)
        Me.gb_Filter.Controls.Add(Me.cbFilterType)
        Me.gb_Filter.Controls.Add(Me.lbFilterType)
        Me.gb_Filter.Controls.Add(Me.lbFilterDescription)
        Me.gb_Filter.Controls.Add(Me.lbFilterName)
        Me.gb_Filter.Controls.Add(Me.lbFilters)
        Me.gb_Filter.Controls.Add(Me.lbFilterCategory)
        Me.gb_Filter.Controls.Add(Me.cbFilterCategory)
        Me.gb_Filter.Controls.Add(Me.labHelpfile)
        Me.gb_Filter.Controls.Add(Me.tbFilterHelpfile)
        Me.gb_Filter.Controls.Add(Me.tbFilterDescription)
        Me.gb_Filter.Controls.Add(Me.tbFilterName)
        Me.gb_Filter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gb_Filter.Location = New System.Drawing.Point(8, 152)
        Me.gb_Filter.Name = "gb_Filter"
        Me.gb_Filter.Size = New System.Drawing.Size(744, 184)
        Me.gb_Filter.TabIndex = 6
        Me.gb_Filter.TabStop = False
        Me.gb_Filter.Text = "Filter"
        '
        'tbColorspaces
        '
        Me.tbColorspaces.Location = New System.Drawing.Point(232, 112)
        Me.tbColorspaces.Multiline = True
        Me.tbColorspaces.Name = "tbColorspaces"
        Me.tbColorspaces.Size = New System.Drawing.Size(136, 64)
        Me.tbColorspaces.TabIndex = 16
        Me.tbColorspaces.Tag = "Please enter one item each line"
        Me.tbColorspaces.Text = ""
        '
        'lbColorspaces
        '
        Me.lbColorspaces.Location = New System.Drawing.Point(144, 117)
        Me.lbColorspaces.Name = "lbColorspaces"
        Me.lbColorspaces.Size = New System.Drawing.Size(88, 16)
        Me.lbColorspaces.TabIndex = 15
        Me.lbColorspaces.Text = "Colorspaces:"
        '
        'cbFilterType
        '
        Me.cbFilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilterType.Location = New System.Drawing.Point(232, 40)
        Me.cbFilterType.Name = "cbFilterType"
        Me.cbFilterType.Size = New System.Drawing.Size(136, 21)
        Me.cbFilterType.Sorted = True
        Me.cbFilterType.TabIndex = 14
        '
        'lbFilterType
        '
        Me.lbFilterType.Location = New System.Drawing.Point(144, 43)
        Me.lbFilterType.Name = "lbFilterType"
        Me.lbFilterType.Size = New System.Drawing.Size(88, 16)
        Me.lbFilterType.TabIndex = 13
        Me.lbFilterType.Text = "Type:"
        '
        'lbFilterDescription
        '
        Me.lbFilterDescription.Location = New System.Drawing.Point(376, 20)
        Me.lbFilterDescription.Name = "lbFilterDescription"
        Me.lbFilterDescription.Size = New System.Drawing.Size(168, 16)
        Me.lbFilterDescription.TabIndex = 12
        Me.lbFilterDescription.Text = "Description:"
        '
        'lbFilterName
        '
        Me.lbFilterName.Location = New System.Drawing.Point(144, 19)
        Me.lbFilterName.Name = "lbFilterName"
        Me.lbFilterName.Size = New System.Drawing.Size(88, 16)
        Me.lbFilterName.TabIndex = 11
        Me.lbFilterName.Text = "Name:"
        '
        'lbFilters
        '
        Me.lbFilters.ContextMenu = Me.cmListBox
        Me.lbFilters.Location = New System.Drawing.Point(8, 16)
        Me.lbFilters.Name = "lbFilters"
        Me.lbFilters.Size = New System.Drawing.Size(128, 160)
        Me.lbFilters.Sorted = True
        Me.lbFilters.TabIndex = 10
        Me.lbFilters.Tag = "Please use the context menu"
        '
        'lbFilterCategory
        '
        Me.lbFilterCategory.Location = New System.Drawing.Point(144, 67)
        Me.lbFilterCategory.Name = "lbFilterCategory"
        Me.lbFilterCategory.Size = New System.Drawing.Size(88, 16)
        Me.lbFilterCategory.TabIndex = 9
        Me.lbFilterCategory.Text = "Category:"
        '
        'cbFilterCategory
        '
        Me.cbFilterCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilterCategory.Location = New System.Drawing.Point(232, 64)
        Me.cbFilterCategory.MaxDropDownItems = 20
        Me.cbFilterCategory.Name = "cbFilterCategory"
        Me.cbFilterCategory.Size = New System.Drawing.Size(136, 21)
        Me.cbFilterCategory.Sorted = True
        Me.cbFilterCategory.TabIndex = 8
        '
        'labHelpfile
        '
        Me.labHelpfile.Location = New System.Drawing.Point(144, 91)
        Me.labHelpfile.Name = "labHelpfile"
        Me.labHelpfile.Size = New System.Drawing.Size(88, 16)
        Me.labHelpfile.TabIndex = 7
        Me.labHelpfile.Text = "Helpfile:"
        Me.labHelpfile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbFilterHelpfile
        '
        Me.tbFilterHelpfile.Location = New System.Drawing.Point(232, 88)
        Me.tbFilterHelpfile.Name = "tbFilterHelpfile"
        Me.tbFilterHelpfile.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.tbFilterHelpfile.Size = New System.Drawing.Size(136, 20)
        Me.tbFilterHelpfile.TabIndex = 6
        Me.tbFilterHelpfile.Tag = ""
        Me.tbFilterHelpfile.Text = ""
        '
        'tbFilterDescription
        '
        Me.tbFilterDescription.Location = New System.Drawing.Point(376, 40)
        Me.tbFilterDescription.Multiline = True
        Me.tbFilterDescription.Name = "tbFilterDescription"
        Me.tbFilterDescription.Size = New System.Drawing.Size(360, 88)
        Me.tbFilterDescription.TabIndex = 2
        Me.tbFilterDescription.Text = ""
        '
        'tbPluginDescription
        '
        Me.tbPluginDescription.Location = New System.Drawing.Point(376, 40)
        Me.tbPluginDescription.Multiline = True
        Me.tbPluginDescription.Name = "tbPluginDescription"
        Me.tbPluginDescription.Size = New System.Drawing.Size(360, 88)
        Me.tbPluginDescription.TabIndex = 5
        Me.tbPluginDescription.Text = ""
        '
        'gb_Plugin
        '
        Me.gb_Plugin.Controls.Add(Me.lbPluginDescription)
        Me.gb_Plugin.Controls.Add(Me.lbPluginName)
        Me.gb_Plugin.Controls.Add(Me.tbPluginName)
        Me.gb_Plugin.Controls.Add(Me.lbPlugins)
        Me.gb_Plugin.Controls.Add(Me.tbPluginDescription)
        Me.gb_Plugin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gb_Plugin.Location = New System.Drawing.Point(8, 8)
        Me.gb_Plugin.Name = "gb_Plugin"
        Me.gb_Plugin.Size = New System.Drawing.Size(744, 136)
        Me.gb_Plugin.TabIndex = 7
        Me.gb_Plugin.TabStop = False
        Me.gb_Plugin.Text = "Plugin"
        '
        'lbPluginDescription
        '
        Me.lbPluginDescription.Location = New System.Drawing.Point(376, 20)
        Me.lbPluginDescription.Name = "lbPluginDescription"
        Me.lbPluginDescription.Size = New System.Drawing.Size(160, 16)
        Me.lbPluginDescription.TabIndex = 9
        Me.lbPluginDescription.Text = "Description:"
        '
        'lbPluginName
        '
        Me.lbPluginName.Location = New System.Drawing.Point(144, 19)
        Me.lbPluginName.Name = "lbPluginName"
        Me.lbPluginName.Size = New System.Drawing.Size(88, 16)
        Me.lbPluginName.TabIndex = 8
        Me.lbPluginName.Text = "Name:"
        '
        'tbPluginName
        '
        Me.tbPluginName.Location = New System.Drawing.Point(232, 16)
        Me.tbPluginName.Name = "tbPluginName"
        Me.tbPluginName.Size = New System.Drawing.Size(136, 20)
        Me.tbPluginName.TabIndex = 1
        Me.tbPluginName.Text = ""
        '
        'lbPlugins
        '
        Me.lbPlugins.ContextMenu = Me.cmListBox
        Me.lbPlugins.Location = New System.Drawing.Point(8, 16)
        Me.lbPlugins.Name = "lbPlugins"
        Me.lbPlugins.Size = New System.Drawing.Size(128, 108)
        Me.lbPlugins.Sorted = True
        Me.lbPlugins.TabIndex = 0
        Me.lbPlugins.Tag = "Please use the context menu"
        '
        'mmMainMenu
        '
        Me.mmMainMenu.MenuItems.AddRange(New AVSEdit.ExtendedMenuItem() {Me.miFile, Me.miSettings})
        '
        'miFile
        '
        Me.miFile.Index = 0
        Me.miFile.MenuItems.AddRange(New AVSEdit.ExtendedMenuItem() {Me.miExit})
        Me.miFile.Text = "File"
        '
        'miExit
        '
        Me.miExit.Index = 0
        Me.miExit.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.miExit.Text = "Exit"
        '
        'miSettings
        '
        Me.miSettings.Index = 1
        Me.miSettings.Text = "Settings"
        '
        'fFilterEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(762, 595)
        Me.Controls.Add(Me.gb_Plugin)
        Me.Controls.Add(Me.gb_Filter)
        Me.Controls.Add(Me.gb_Parms)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.mmMainMenu
        Me.MinimizeBox = False
        Me.Name = "fFilterEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filter Description Editor"
        Me.gb_Parms.ResumeLayout(False)
        Me.gbcParameters.ResumeLayout(False)
        Me.cgb_String.ResumeLayout(False)
        Me.cgb_IntFloat.ResumeLayout(False)
        Me.gb_Filter.ResumeLayout(False)
        Me.gb_Plugin.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
