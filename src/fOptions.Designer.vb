Partial Class fOptions
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	Friend WithEvents bClose As System.Windows.Forms.Button
	Friend WithEvents bAssociation As System.Windows.Forms.Button
	Friend WithEvents bKeys As System.Windows.Forms.Button
	Friend WithEvents bPluginDir As System.Windows.Forms.Button
	Friend WithEvents bFilterDescriptionEditor As System.Windows.Forms.Button
	Friend WithEvents bTranslationEditor As System.Windows.Forms.Button
	Friend WithEvents bSettingsFile As System.Windows.Forms.Button
	Friend WithEvents bExternalPreview As System.Windows.Forms.Button
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents tbHeader As System.Windows.Forms.TextBox
	Friend WithEvents cmHeader As System.Windows.Forms.ContextMenu
	Friend WithEvents mi_User As System.Windows.Forms.MenuItem
	Friend WithEvents mi_Date As System.Windows.Forms.MenuItem
	Friend WithEvents mi_Time As System.Windows.Forms.MenuItem
	Friend WithEvents b_Header As System.Windows.Forms.Button
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fOptions))
        Me.bClose = New System.Windows.Forms.Button
        Me.bAssociation = New System.Windows.Forms.Button
        Me.bKeys = New System.Windows.Forms.Button
        Me.bPluginDir = New System.Windows.Forms.Button
        Me.bFilterDescriptionEditor = New System.Windows.Forms.Button
        Me.bTranslationEditor = New System.Windows.Forms.Button
        Me.bSettingsFile = New System.Windows.Forms.Button
        Me.bExternalPreview = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.b_Header = New System.Windows.Forms.Button
        Me.tbHeader = New System.Windows.Forms.TextBox
        Me.cmHeader = New System.Windows.Forms.ContextMenu
        Me.mi_User = New System.Windows.Forms.MenuItem
        Me.mi_Date = New System.Windows.Forms.MenuItem
        Me.mi_Time = New System.Windows.Forms.MenuItem
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bClose
        '
        Me.bClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bClose.Location = New System.Drawing.Point(320, 352)
        Me.bClose.Name = "bClose"
        Me.bClose.Size = New System.Drawing.Size(80, 24)
        Me.bClose.TabIndex = 0
        Me.bClose.Text = "Close"
        '
        'bAssociation
        '
        Me.bAssociation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bAssociation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bAssociation.Location = New System.Drawing.Point(8, 136)
        Me.bAssociation.Name = "bAssociation"
        Me.bAssociation.Size = New System.Drawing.Size(392, 24)
        Me.bAssociation.TabIndex = 1
        Me.bAssociation.Text = "Associate AVS Files"
        '
        'bKeys
        '
        Me.bKeys.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bKeys.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bKeys.Location = New System.Drawing.Point(8, 200)
        Me.bKeys.Name = "bKeys"
        Me.bKeys.Size = New System.Drawing.Size(392, 24)
        Me.bKeys.TabIndex = 2
        Me.bKeys.Text = "Keys"
        '
        'bPluginDir
        '
        Me.bPluginDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bPluginDir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bPluginDir.Location = New System.Drawing.Point(8, 72)
        Me.bPluginDir.Name = "bPluginDir"
        Me.bPluginDir.Size = New System.Drawing.Size(392, 24)
        Me.bPluginDir.TabIndex = 4
        Me.bPluginDir.Text = "Change Plugin Directory"
        '
        'bFilterDescriptionEditor
        '
        Me.bFilterDescriptionEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bFilterDescriptionEditor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bFilterDescriptionEditor.Location = New System.Drawing.Point(8, 8)
        Me.bFilterDescriptionEditor.Name = "bFilterDescriptionEditor"
        Me.bFilterDescriptionEditor.Size = New System.Drawing.Size(392, 24)
        Me.bFilterDescriptionEditor.TabIndex = 5
        Me.bFilterDescriptionEditor.Tag = ""
        Me.bFilterDescriptionEditor.Text = "Filter Description Editor"
        '
        'bTranslationEditor
        '
        Me.bTranslationEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bTranslationEditor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bTranslationEditor.Location = New System.Drawing.Point(8, 40)
        Me.bTranslationEditor.Name = "bTranslationEditor"
        Me.bTranslationEditor.Size = New System.Drawing.Size(392, 24)
        Me.bTranslationEditor.TabIndex = 6
        Me.bTranslationEditor.Text = "Translation Editor"
        '
        'bSettingsFile
        '
        Me.bSettingsFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bSettingsFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bSettingsFile.Location = New System.Drawing.Point(8, 104)
        Me.bSettingsFile.Name = "bSettingsFile"
        Me.bSettingsFile.Size = New System.Drawing.Size(392, 24)
        Me.bSettingsFile.TabIndex = 7
        Me.bSettingsFile.Text = "Change Settings File"
        '
        'bExternalPreview
        '
        Me.bExternalPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bExternalPreview.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bExternalPreview.Location = New System.Drawing.Point(8, 168)
        Me.bExternalPreview.Name = "bExternalPreview"
        Me.bExternalPreview.Size = New System.Drawing.Size(392, 24)
        Me.bExternalPreview.TabIndex = 8
        Me.bExternalPreview.Text = "External Preview"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.b_Header)
        Me.GroupBox1.Controls.Add(Me.tbHeader)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 232)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 112)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Header"
        '
        'b_Header
        '
        Me.b_Header.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.b_Header.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.b_Header.Location = New System.Drawing.Point(360, 16)
        Me.b_Header.Name = "b_Header"
        Me.b_Header.Size = New System.Drawing.Size(24, 24)
        Me.b_Header.TabIndex = 2
        Me.b_Header.Text = ">"
        '
        'tbHeader
        '
        Me.tbHeader.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbHeader.Location = New System.Drawing.Point(8, 16)
        Me.tbHeader.Multiline = True
        Me.tbHeader.Name = "tbHeader"
        Me.tbHeader.Size = New System.Drawing.Size(344, 88)
        Me.tbHeader.TabIndex = 0
        Me.tbHeader.Text = ""
        '
        'cmHeader
        '
        Me.cmHeader.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mi_User, Me.mi_Date, Me.mi_Time})
        '
        'mi_User
        '
        Me.mi_User.Index = 0
        Me.mi_User.Text = "<User>"
        '
        'mi_Date
        '
        Me.mi_Date.Index = 1
        Me.mi_Date.Text = "<Date>"
        '
        'mi_Time
        '
        Me.mi_Time.Index = 2
        Me.mi_Time.Text = "<Time>"
        '
        'fOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(410, 384)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.bExternalPreview)
        Me.Controls.Add(Me.bSettingsFile)
        Me.Controls.Add(Me.bTranslationEditor)
        Me.Controls.Add(Me.bFilterDescriptionEditor)
        Me.Controls.Add(Me.bPluginDir)
        Me.Controls.Add(Me.bKeys)
        Me.Controls.Add(Me.bAssociation)
        Me.Controls.Add(Me.bClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
