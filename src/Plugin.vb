''' <summary>
''' ToString returns Name so list controls show the plugin name.
''' </summary>
<Serializable()> Public Class Plugin
    Public Name As String
    Public Filters As New FilterCollection
    Public Description As String
    ''' <summary>
    ''' The filters\*.xml file the plugin was read from; Nothing for one added in the editor.
    ''' </summary>
    Public FileName As String

    Public Overrides Function toString() As String
        Return Name
    End Function
End Class
