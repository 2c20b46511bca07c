Public Class fInfo
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal path As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        g.Translator.Translate(Me)
        ' The file is shown as plain text, and the RichTextBox turns URLs in it into clickable
        ' links.
        Dim s As New Str
        s.AddFile(path)
        Me.rtb.Text = s.Text
    End Sub

    Private Sub bClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bClose.Click
        Me.Close()
    End Sub

    Private Sub rtb_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles rtb.LinkClicked
        Run("web", e.LinkText)
    End Sub

End Class
