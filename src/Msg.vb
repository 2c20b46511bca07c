' Shows an OK message box, either on the calling thread through Show or on a newly started thread
' through ShowAsync. ShowAsync stores its arguments in shared fields, and the parameterless
' overload run by that thread reads them when it starts, so it shows whatever the latest call
' stored.
Imports System.Threading

Public Class Msg
    Private Shared _text, _caption As String
    Private Shared _icon As MessageBoxIcon

    Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal icon As MessageBoxIcon) As DialogResult
        Return MessageBox.Show(text, caption, MessageBoxButtons.OK, icon)
    End Function

    Public Shared Sub ShowAsync(ByVal text As String, ByVal caption As String, ByVal icon As MessageBoxIcon)
        _text = text
        _caption = caption
        _icon = icon

        Dim th As New Threading.Thread(AddressOf ShowAsync)
        th.Start()
    End Sub

    Private Shared Sub ShowAsync()
        Show(_text, _caption, _icon)
    End Sub
End Class
