Partial Class fKeyCombination

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lText As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lText = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lText
        '
        Me.lText.BackColor = System.Drawing.Color.White
        Me.lText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lText.Location = New System.Drawing.Point(0, 0)
        Me.lText.Name = "lText"
        Me.lText.Size = New System.Drawing.Size(354, 80)
        Me.lText.TabIndex = 0
        Me.lText.Text = "Press a key or a key combination"
        Me.lText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fKeyCombination
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(354, 80)
        Me.ControlBox = False
        Me.Controls.Add(Me.lText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fKeyCombination"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub

End Class
