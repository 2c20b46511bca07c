Imports System.Windows.Forms

Public Class fInputBox
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        g.Translator.Translate(Me)
    End Sub

    ''' <summary>
    ''' OK stays disabled while the box is empty.
    ''' </summary>
    Private Sub tbInput_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbInput.TextChanged
        bOK.Enabled = Not (tbInput.Text = "")
    End Sub

    Private Sub bCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancel.Click
        ' Clearing the text makes Show return an empty string after Cancel or Escape.
        tbInput.Text = ""
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub bOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Returns the text box contents after the modal dialog closes with OK. Any other close, the
    ''' title bar's close box included, gives an empty string as Cancel does.
    ''' </summary>
    Public Shared Function Show(ByVal prompt As String, ByVal inputText As String, ByVal title As String) As String
        Dim nf As New fInputBox
        nf.lbPrompt.Text = prompt
        nf.tbInput.Text = inputText
        nf.Text = title
        If nf.ShowDialog() <> DialogResult.OK Then nf.tbInput.Text = ""
        Show = nf.tbInput.Text
        nf.Dispose()
    End Function

    Public Shared Function Show(ByVal prompt As String, ByVal title As String) As String
        Return Show(prompt, "", title)
    End Function

End Class
