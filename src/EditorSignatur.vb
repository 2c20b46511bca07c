''' <summary>
''' Bundles a name, a signature string array and an editor Type, all set once by the constructor.
''' </summary>
Public Class EditorSignatur
    Public Name As String
    Public Signatur() As String
    Public Editor As Type

    Sub New(ByVal name As String, ByVal signatur() As String, ByVal editor As Type)
        Me.Name = name
        Me.Signatur = signatur
        Me.Editor = editor
    End Sub
End Class
