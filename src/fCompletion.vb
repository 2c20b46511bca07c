Public Class fCompletion

    Private mInput As String = ""

    Public Sub New()
        MyBase.New()

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

        lb.Items.AddRange(g.Filters.ToArray)
    End Sub

    ''' <summary>
    ''' The text typed since the list opened, or the name part before the caret when it opened.
    ''' </summary>
    Public Property Input() As String
        Get
            Return mInput
        End Get
        Set(ByVal Value As String)
            mInput = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects the first filter whose name starts with Input, ignoring case, so "bl" selects Blur
    ''' before BlankClip is typed out. No match leaves nothing selected.
    ''' </summary>
    Public Sub SelectItem()
        For i As Integer = 0 To lb.Items.Count - 1
            If CType(lb.Items(i), Filter).Name.ToLower.StartsWith(mInput.ToLower) Then
                lb.SelectedIndex = i
                Exit Sub
            End If
        Next
        lb.SelectedIndex = -1
    End Sub

End Class
