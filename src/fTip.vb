''' <summary>
''' Tip form that sizes itself to its label's text; clicking it closes the main form's parameter
''' info and then the tip.
''' </summary>
Public Class fTip

    Private mFilter As Filter

    Public Sub New()
        MyBase.New()

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

    End Sub

    Public Sub AdjustSize()
        Dim gr As Graphics = lText.CreateGraphics
        Dim textSize As SizeF = gr.MeasureString(lText.Text, lText.Font)
        gr.Dispose()
        ' Adds a 5-pixel margin to the measured text in each direction.
        Me.Width = CInt(textSize.Width + 5)
        Me.Height = CInt(textSize.Height + 5)
    End Sub


    Private Sub rtb_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        g.FormMain.CloseParameterInfo()
        Me.Close()
    End Sub

End Class
