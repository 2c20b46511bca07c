Partial Class fResizeEditor
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents bOK As System.Windows.Forms.Button
    Friend WithEvents bCancel As System.Windows.Forms.Button
    Friend WithEvents lWidth As System.Windows.Forms.Label
    Friend WithEvents lHeight As System.Windows.Forms.Label
    Friend WithEvents cbWidth As System.Windows.Forms.ComboBox
    Friend WithEvents cbHeight As System.Windows.Forms.ComboBox
    Friend WithEvents lModWidth As System.Windows.Forms.Label
    Friend WithEvents lModHeight As System.Windows.Forms.Label
    Friend WithEvents lPixelLabel As System.Windows.Forms.Label
    Friend WithEvents lPixel As System.Windows.Forms.Label
    Friend WithEvents lARLabel As System.Windows.Forms.Label
    Friend WithEvents lAR As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fResizeEditor))
        Me.bOK = New System.Windows.Forms.Button()
        Me.bCancel = New System.Windows.Forms.Button()
        Me.lWidth = New System.Windows.Forms.Label()
        Me.lHeight = New System.Windows.Forms.Label()
        Me.cbWidth = New System.Windows.Forms.ComboBox()
        Me.cbHeight = New System.Windows.Forms.ComboBox()
        Me.lModWidth = New System.Windows.Forms.Label()
        Me.lModHeight = New System.Windows.Forms.Label()
        Me.lPixelLabel = New System.Windows.Forms.Label()
        Me.lPixel = New System.Windows.Forms.Label()
        Me.lARLabel = New System.Windows.Forms.Label()
        Me.lAR = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'bOK
        '
        Me.bOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.bOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bOK.Location = New System.Drawing.Point(190, 174)
        Me.bOK.Name = "bOK"
        Me.bOK.Size = New System.Drawing.Size(80, 24)
        Me.bOK.TabIndex = 0
        Me.bOK.Text = "OK"
        '
        'bCancel
        '
        Me.bCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.bCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bCancel.Location = New System.Drawing.Point(278, 174)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(80, 24)
        Me.bCancel.TabIndex = 1
        Me.bCancel.Text = "Cancel"
        '
        'lWidth
        '
        Me.lWidth.Location = New System.Drawing.Point(16, 16)
        Me.lWidth.Name = "lWidth"
        Me.lWidth.Size = New System.Drawing.Size(96, 16)
        Me.lWidth.TabIndex = 2
        Me.lWidth.Text = "Width:"
        '
        'lHeight
        '
        Me.lHeight.Location = New System.Drawing.Point(16, 44)
        Me.lHeight.Name = "lHeight"
        Me.lHeight.Size = New System.Drawing.Size(96, 16)
        Me.lHeight.TabIndex = 3
        Me.lHeight.Text = "Height:"
        '
        'cbWidth
        '
        Me.cbWidth.Location = New System.Drawing.Point(112, 12)
        Me.cbWidth.Name = "cbWidth"
        Me.cbWidth.Size = New System.Drawing.Size(80, 21)
        Me.cbWidth.TabIndex = 4
        '
        'cbHeight
        '
        Me.cbHeight.Location = New System.Drawing.Point(112, 40)
        Me.cbHeight.Name = "cbHeight"
        Me.cbHeight.Size = New System.Drawing.Size(80, 21)
        Me.cbHeight.TabIndex = 5
        '
        'lModWidth
        '
        Me.lModWidth.Location = New System.Drawing.Point(200, 16)
        Me.lModWidth.Name = "lModWidth"
        Me.lModWidth.Size = New System.Drawing.Size(72, 16)
        Me.lModWidth.TabIndex = 6
        '
        'lModHeight
        '
        Me.lModHeight.Location = New System.Drawing.Point(200, 44)
        Me.lModHeight.Name = "lModHeight"
        Me.lModHeight.Size = New System.Drawing.Size(72, 16)
        Me.lModHeight.TabIndex = 7
        '
        'lPixelLabel
        '
        Me.lPixelLabel.Location = New System.Drawing.Point(16, 120)
        Me.lPixelLabel.Name = "lPixelLabel"
        Me.lPixelLabel.Size = New System.Drawing.Size(96, 16)
        Me.lPixelLabel.TabIndex = 8
        Me.lPixelLabel.Text = "Pixel:"
        '
        'lPixel
        '
        Me.lPixel.Location = New System.Drawing.Point(112, 120)
        Me.lPixel.Name = "lPixel"
        Me.lPixel.Size = New System.Drawing.Size(64, 16)
        Me.lPixel.TabIndex = 9
        '
        'lARLabel
        '
        Me.lARLabel.Location = New System.Drawing.Point(16, 96)
        Me.lARLabel.Name = "lARLabel"
        Me.lARLabel.Size = New System.Drawing.Size(96, 16)
        Me.lARLabel.TabIndex = 10
        Me.lARLabel.Text = "Aspect Ratio:"
        '
        'lAR
        '
        Me.lAR.Location = New System.Drawing.Point(112, 96)
        Me.lAR.Name = "lAR"
        Me.lAR.Size = New System.Drawing.Size(64, 16)
        Me.lAR.TabIndex = 11
        '
        'fResizeEditor
        '
        Me.AcceptButton = Me.bOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.bCancel
        Me.ClientSize = New System.Drawing.Size(370, 208)
        Me.Controls.Add(Me.lAR)
        Me.Controls.Add(Me.lARLabel)
        Me.Controls.Add(Me.lPixel)
        Me.Controls.Add(Me.lPixelLabel)
        Me.Controls.Add(Me.lModHeight)
        Me.Controls.Add(Me.lModWidth)
        Me.Controls.Add(Me.cbHeight)
        Me.Controls.Add(Me.cbWidth)
        Me.Controls.Add(Me.lHeight)
        Me.Controls.Add(Me.lWidth)
        Me.Controls.Add(Me.bCancel)
        Me.Controls.Add(Me.bOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fResizeEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Resize Editor"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
