' Dialog that edits the width and height stored in parameters 1 and 2 of the main form's current
' filter. The constructor offers preset sizes and loads the current values. The text-changed
' handlers keep the Mod, pixel-count and aspect-ratio labels in step. OK writes both values back
' and refreshes the main form before closing.
Imports System.Collections
Imports System.Windows.Forms

Public Class fResizeEditor
    Implements IFilterEditor

    Private mSignatur As EditorSignatur

    Public Sub New()
        MyBase.New()

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

        g.Translator.Translate(Me)

        ' Fills both lists from 720 down to 256 in steps of 16, giving thirty entries each; 256 is
        ' the last one added, because the loop stops once it reaches 240.
        Dim i As Integer = 720
        Do
            Me.cbWidth.Items.Add(i)
            Me.cbHeight.Items.Add(i)
            i -= 16
        Loop While (i >= 256)

        ' Assigning Text raises the text-changed handlers, so the labels are filled before the
        ' dialog is shown.
        Me.cbWidth.Text = g.FormMain._CurrentFilter.Parameters(1).Value
        Me.cbHeight.Text = g.FormMain._CurrentFilter.Parameters(2).Value
    End Sub

    Private Sub bOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bOK.Click
        g.FormMain._CurrentFilter.Parameters(1).Value = Me.cbWidth.Text
        g.FormMain._CurrentFilter.Parameters(2).Value = Me.cbHeight.Text
        ' A new descriptor is assigned so that the property grid shows the values just written.
        g.FormMain.pg_Parameters.SelectedObject = New fMain.FilterDescriptor(g.FormMain._CurrentFilter)
        g.FormMain.SetTextFromCurrentFilter()
        Me.Close()
    End Sub

    Private Sub cbWidth_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbWidth.TextChanged
        Me.lModWidth.Text = "Mod " & g.GetMod(g.GetInteger(Me.cbWidth.Text)).ToString
        Me.lPixel.Text = (g.GetInteger(Me.cbWidth.Text) * g.GetInteger(Me.cbHeight.Text)).ToString
        ' Example: 720 by 576 gives 414720 pixels and a ratio of 1.25.
        Me.lAR.Text = Math.Round(g.GetInteger(Me.cbWidth.Text) / g.GetInteger(Me.cbHeight.Text), 3).ToString
    End Sub

    Private Sub cbHeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbHeight.TextChanged
        Me.lModHeight.Text = "Mod " & g.GetMod(g.GetInteger(Me.cbHeight.Text)).ToString
        Me.lPixel.Text = (g.GetInteger(Me.cbWidth.Text) * g.GetInteger(Me.cbHeight.Text)).ToString
        Me.lAR.Text = Math.Round(g.GetInteger(Me.cbWidth.Text) / g.GetInteger(Me.cbHeight.Text), 3).ToString
    End Sub

#Region " IFilterEditor Members "

    Public Sub ShowEditor() Implements IFilterEditor.ShowEditor
        Me.ShowDialog()
    End Sub

    Public Property Signatur() As EditorSignatur Implements IFilterEditor.Signatur
        Get
            Return mSignatur
        End Get
        Set(ByVal Value As EditorSignatur)
            mSignatur = Value
        End Set
    End Property
#End Region

End Class
