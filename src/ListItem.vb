''' <summary>
''' Serializable list entry whose ToString returns Text, so a list control displays that text while
''' the entry carries extra values. Each constructor sets Text and, depending on the overload, the
''' Bool field, the String field, or both String and String2; every other field keeps its default.
''' </summary>
<System.Serializable()> Public Class ListItem
    Public Text As String
    Public [String], String2 As String
    Public [Bool], Bool2 As Boolean
    Public [Int], Int2 As Boolean
    Public [Object], Object2 As Boolean

    Public Sub New(ByVal text As String)
        Me.Text = text
    End Sub

    Public Sub New(ByVal text As String, ByVal [bool] As Boolean)
        Me.Text = text
        Me.Bool = [bool]
    End Sub

    Public Sub New(ByVal text As String, ByVal [string] As String)
        Me.Text = text
        Me.String = [string]
    End Sub

    Public Sub New(ByVal text As String, ByVal [string] As String, ByVal string2 As String)
        Me.Text = text
        Me.String = [string]
        Me.String2 = string2
    End Sub

    Public Overrides Function toString() As String
        Return Me.Text
    End Function
End Class
