Partial Class fCropEditor
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents pbLeftActive As System.Windows.Forms.PictureBox
    Friend WithEvents pbTopActive As System.Windows.Forms.PictureBox
    Friend WithEvents pbBottomActive As System.Windows.Forms.PictureBox
    Friend WithEvents pbRightActive As System.Windows.Forms.PictureBox
    Friend WithEvents bCancel As System.Windows.Forms.Button
    Friend WithEvents bOK As System.Windows.Forms.Button
    Friend WithEvents tbPosition As ExtendedTrackBar
    Friend WithEvents pbVideo As System.Windows.Forms.PictureBox
    Friend WithEvents tTimer As System.Timers.Timer
    Friend WithEvents sbStatus As System.Windows.Forms.StatusBar
    Friend WithEvents cmMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents miOriginalSize As AVSEdit.ExtendedMenuItem
    Friend WithEvents mi_43 As AVSEdit.ExtendedMenuItem
    Friend WithEvents mi_169 As AVSEdit.ExtendedMenuItem
    Friend WithEvents miHelp As AVSEdit.ExtendedMenuItem
    Friend WithEvents MenuItem1 As AVSEdit.ExtendedMenuItem

    '--------------------------------------------------------
    'windows form designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fCropEditor))
        Me.pbLeftActive = New System.Windows.Forms.PictureBox
        Me.pbTopActive = New System.Windows.Forms.PictureBox
        Me.pbBottomActive = New System.Windows.Forms.PictureBox
        Me.pbRightActive = New System.Windows.Forms.PictureBox
        Me.pbVideo = New System.Windows.Forms.PictureBox
        Me.cmMenu = New System.Windows.Forms.ContextMenu
        Me.miOriginalSize = New AVSEdit.ExtendedMenuItem
        Me.mi_43 = New AVSEdit.ExtendedMenuItem
        Me.mi_169 = New AVSEdit.ExtendedMenuItem
        Me.MenuItem1 = New AVSEdit.ExtendedMenuItem
        Me.miHelp = New AVSEdit.ExtendedMenuItem
        Me.bCancel = New System.Windows.Forms.Button
        Me.bOK = New System.Windows.Forms.Button
        Me.tbPosition = New AVSEdit.ExtendedTrackBar
        Me.tTimer = New System.Timers.Timer
        Me.sbStatus = New System.Windows.Forms.StatusBar
        CType(Me.tbPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbLeftActive
        '
        Me.pbLeftActive.BackColor = System.Drawing.SystemColors.InfoText
        Me.pbLeftActive.Location = New System.Drawing.Point(24, 56)
        Me.pbLeftActive.Name = "pbLeftActive"
        Me.pbLeftActive.Size = New System.Drawing.Size(8, 81)
        Me.pbLeftActive.TabIndex = 5
        Me.pbLeftActive.TabStop = False
        '
        'pbTopActive
        '
        Me.pbTopActive.BackColor = System.Drawing.SystemColors.InfoText
        Me.pbTopActive.Location = New System.Drawing.Point(64, 15)
        Me.pbTopActive.Name = "pbTopActive"
        Me.pbTopActive.Size = New System.Drawing.Size(152, 8)
        Me.pbTopActive.TabIndex = 6
        Me.pbTopActive.TabStop = False
        '
        'pbBottomActive
        '
        Me.pbBottomActive.BackColor = System.Drawing.SystemColors.InfoText
        Me.pbBottomActive.Location = New System.Drawing.Point(64, 184)
        Me.pbBottomActive.Name = "pbBottomActive"
        Me.pbBottomActive.Size = New System.Drawing.Size(152, 8)
        Me.pbBottomActive.TabIndex = 7
        Me.pbBottomActive.TabStop = False
        '
        'pbRightActive
        '
        Me.pbRightActive.BackColor = System.Drawing.SystemColors.InfoText
        Me.pbRightActive.Location = New System.Drawing.Point(256, 56)
        Me.pbRightActive.Name = "pbRightActive"
        Me.pbRightActive.Size = New System.Drawing.Size(8, 88)
        Me.pbRightActive.TabIndex = 8
        Me.pbRightActive.TabStop = False
        '
        'pbVideo
        '
        Me.pbVideo.BackColor = System.Drawing.Color.Black
        Me.pbVideo.ContextMenu = Me.cmMenu
        Me.pbVideo.Location = New System.Drawing.Point(64, 55)
        Me.pbVideo.Name = "pbVideo"
        Me.pbVideo.Size = New System.Drawing.Size(149, 89)
        Me.pbVideo.TabIndex = 9
        Me.pbVideo.TabStop = False
        '
        'cmMenu
        '
        Me.cmMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miOriginalSize, Me.mi_43, Me.mi_169, Me.MenuItem1, Me.miHelp})
        '
        'miOriginalSize
        '
        Me.miOriginalSize.EnglishText = Nothing
        Me.miOriginalSize.Index = 0
        Me.miOriginalSize.Text = "Original Size"
        '
        'mi_43
        '
        Me.mi_43.EnglishText = Nothing
        Me.mi_43.Index = 1
        Me.mi_43.Text = "4:3"
        '
        'mi_169
        '
        Me.mi_169.EnglishText = Nothing
        Me.mi_169.Index = 2
        Me.mi_169.Text = "16:9"
        '
        'MenuItem1
        '
        Me.MenuItem1.EnglishText = Nothing
        Me.MenuItem1.Index = 3
        Me.MenuItem1.Text = "-"
        '
        'miHelp
        '
        Me.miHelp.EnglishText = Nothing
        Me.miHelp.Index = 4
        Me.miHelp.Text = "Help"
        '
        'bCancel
        '
        Me.bCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bCancel.Location = New System.Drawing.Point(198, 270)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(72, 24)
        Me.bCancel.TabIndex = 10
        Me.bCancel.Text = "Cancel"
        '
        'bOK
        '
        Me.bOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bOK.Location = New System.Drawing.Point(118, 270)
        Me.bOK.Name = "bOK"
        Me.bOK.Size = New System.Drawing.Size(72, 24)
        Me.bOK.TabIndex = 16
        Me.bOK.Text = "OK"
        '
        'tbPosition
        '
        Me.tbPosition.Location = New System.Drawing.Point(56, 216)
        Me.tbPosition.Name = "tbPosition"
        Me.tbPosition.Size = New System.Drawing.Size(168, 45)
        Me.tbPosition.TabIndex = 17
        Me.tbPosition.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'tTimer
        '
        Me.tTimer.Enabled = True
        Me.tTimer.Interval = 300
        Me.tTimer.SynchronizingObject = Me
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 296)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(280, 22)
        Me.sbStatus.TabIndex = 18
        '
        'fCropEditor
        '
        Me.AcceptButton = Me.bOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.bCancel
        Me.ClientSize = New System.Drawing.Size(280, 318)
        Me.Controls.Add(Me.sbStatus)
        Me.Controls.Add(Me.bCancel)
        Me.Controls.Add(Me.bOK)
        Me.Controls.Add(Me.tbPosition)
        Me.Controls.Add(Me.pbVideo)
        Me.Controls.Add(Me.pbRightActive)
        Me.Controls.Add(Me.pbBottomActive)
        Me.Controls.Add(Me.pbTopActive)
        Me.Controls.Add(Me.pbLeftActive)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "fCropEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Crop Editor"
        CType(Me.tbPosition, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
