Partial Class fTranslationEditor
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lKey As System.Windows.Forms.Label
    Friend WithEvents cbKeys As System.Windows.Forms.ComboBox
    Friend WithEvents lEnglish As System.Windows.Forms.Label
    Friend WithEvents tbEnglish As System.Windows.Forms.TextBox
    Friend WithEvents lTranslation As System.Windows.Forms.Label
    Friend WithEvents tbTranslation As System.Windows.Forms.TextBox
    Friend WithEvents bAdd As System.Windows.Forms.Button
    Friend WithEvents bRemove As System.Windows.Forms.Button
    Friend WithEvents bSearch As System.Windows.Forms.Button
    Friend WithEvents bClose As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lKey = New System.Windows.Forms.Label
        Me.cbKeys = New System.Windows.Forms.ComboBox
        Me.lEnglish = New System.Windows.Forms.Label
        Me.tbEnglish = New System.Windows.Forms.TextBox
        Me.lTranslation = New System.Windows.Forms.Label
        Me.tbTranslation = New System.Windows.Forms.TextBox
        Me.bAdd = New System.Windows.Forms.Button
        Me.bRemove = New System.Windows.Forms.Button
        Me.bSearch = New System.Windows.Forms.Button
        Me.bClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lKey
        '
        Me.lKey.Location = New System.Drawing.Point(8, 8)
        Me.lKey.Name = "lKey"
        Me.lKey.Size = New System.Drawing.Size(80, 21)
        Me.lKey.TabIndex = 0
        Me.lKey.Text = "Key:"
        Me.lKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbKeys
        '
        Me.cbKeys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbKeys.Location = New System.Drawing.Point(88, 8)
        Me.cbKeys.MaxDropDownItems = 20
        Me.cbKeys.Name = "cbKeys"
        Me.cbKeys.Size = New System.Drawing.Size(384, 21)
        Me.cbKeys.Sorted = True
        Me.cbKeys.TabIndex = 1
        '
        'lEnglish
        '
        Me.lEnglish.Location = New System.Drawing.Point(8, 40)
        Me.lEnglish.Name = "lEnglish"
        Me.lEnglish.Size = New System.Drawing.Size(80, 21)
        Me.lEnglish.TabIndex = 2
        Me.lEnglish.Text = "English:"
        Me.lEnglish.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbEnglish
        '
        Me.tbEnglish.Location = New System.Drawing.Point(88, 40)
        Me.tbEnglish.Multiline = True
        Me.tbEnglish.Name = "tbEnglish"
        Me.tbEnglish.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbEnglish.Size = New System.Drawing.Size(384, 112)
        Me.tbEnglish.TabIndex = 3
        Me.tbEnglish.Text = ""
        '
        'lTranslation
        '
        Me.lTranslation.Location = New System.Drawing.Point(8, 160)
        Me.lTranslation.Name = "lTranslation"
        Me.lTranslation.Size = New System.Drawing.Size(80, 21)
        Me.lTranslation.TabIndex = 4
        Me.lTranslation.Text = "Translation:"
        Me.lTranslation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbTranslation
        '
        Me.tbTranslation.Location = New System.Drawing.Point(88, 160)
        Me.tbTranslation.Multiline = True
        Me.tbTranslation.Name = "tbTranslation"
        Me.tbTranslation.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbTranslation.Size = New System.Drawing.Size(384, 112)
        Me.tbTranslation.TabIndex = 5
        Me.tbTranslation.Text = ""
        '
        'bAdd
        '
        Me.bAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bAdd.Location = New System.Drawing.Point(8, 288)
        Me.bAdd.Name = "bAdd"
        Me.bAdd.Size = New System.Drawing.Size(80, 24)
        Me.bAdd.TabIndex = 6
        Me.bAdd.Tag = "Add a new key"
        Me.bAdd.Text = "Add"
        '
        'bRemove
        '
        Me.bRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bRemove.Location = New System.Drawing.Point(96, 288)
        Me.bRemove.Name = "bRemove"
        Me.bRemove.Size = New System.Drawing.Size(80, 24)
        Me.bRemove.TabIndex = 7
        Me.bRemove.Tag = "Remove the selected key"
        Me.bRemove.Text = "Remove"
        '
        'bSearch
        '
        Me.bSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bSearch.Location = New System.Drawing.Point(184, 288)
        Me.bSearch.Name = "bSearch"
        Me.bSearch.Size = New System.Drawing.Size(80, 24)
        Me.bSearch.TabIndex = 8
        Me.bSearch.Tag = "Search the keys and texts for a word"
        Me.bSearch.Text = "Search"
        '
        'bClose
        '
        Me.bClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bClose.Location = New System.Drawing.Point(392, 288)
        Me.bClose.Name = "bClose"
        Me.bClose.Size = New System.Drawing.Size(80, 24)
        Me.bClose.TabIndex = 9
        Me.bClose.Text = "Close"
        '
        'fTranslationEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.bClose
        Me.ClientSize = New System.Drawing.Size(480, 320)
        Me.Controls.Add(Me.bClose)
        Me.Controls.Add(Me.bSearch)
        Me.Controls.Add(Me.bRemove)
        Me.Controls.Add(Me.bAdd)
        Me.Controls.Add(Me.tbTranslation)
        Me.Controls.Add(Me.lTranslation)
        Me.Controls.Add(Me.tbEnglish)
        Me.Controls.Add(Me.lEnglish)
        Me.Controls.Add(Me.cbKeys)
        Me.Controls.Add(Me.lKey)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fTranslationEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Translation Editor"
        Me.ResumeLayout(False)

    End Sub

End Class
