Partial Class fKeys

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents bEdit As System.Windows.Forms.Button
    Friend WithEvents bCancel As System.Windows.Forms.Button
    Public WithEvents lvKeys As System.Windows.Forms.ListView
    Friend WithEvents bOK As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fKeys))
        Me.bEdit = New System.Windows.Forms.Button
        Me.bCancel = New System.Windows.Forms.Button
        Me.lvKeys = New System.Windows.Forms.ListView
        Me.bOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'bEdit
        '
        Me.bEdit.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.bEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bEdit.Location = New System.Drawing.Point(8, 287)
        Me.bEdit.Name = "bEdit"
        Me.bEdit.Size = New System.Drawing.Size(80, 24)
        Me.bEdit.TabIndex = 5
        Me.bEdit.Text = "Edit"
        '
        'bCancel
        '
        Me.bCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.bCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bCancel.Location = New System.Drawing.Point(242, 287)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(80, 24)
        Me.bCancel.TabIndex = 4
        Me.bCancel.Text = "Cancel"
        '
        'lvKeys
        '
        Me.lvKeys.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.lvKeys.FullRowSelect = True
        Me.lvKeys.GridLines = True
        Me.lvKeys.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvKeys.HideSelection = False
        Me.lvKeys.Location = New System.Drawing.Point(8, 9)
        Me.lvKeys.MultiSelect = False
        Me.lvKeys.Name = "lvKeys"
        Me.lvKeys.Size = New System.Drawing.Size(314, 270)
        Me.lvKeys.TabIndex = 3
        Me.lvKeys.View = System.Windows.Forms.View.Details
        '
        'bOK
        '
        Me.bOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.bOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bOK.Location = New System.Drawing.Point(152, 288)
        Me.bOK.Name = "bOK"
        Me.bOK.Size = New System.Drawing.Size(80, 24)
        Me.bOK.TabIndex = 6
        Me.bOK.Text = "OK"
        '
        'fKeys
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.bCancel
        Me.ClientSize = New System.Drawing.Size(330, 320)
        Me.Controls.Add(Me.bOK)
        Me.Controls.Add(Me.bEdit)
        Me.Controls.Add(Me.bCancel)
        Me.Controls.Add(Me.lvKeys)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fKeys"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Keys"
        Me.ResumeLayout(False)

    End Sub

End Class
