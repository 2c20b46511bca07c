''' <summary>
''' Serializable description of a filter, covering its parameters, colorspaces, category and owning
''' plugin. toString gives just Name, or the plugin's name, "::" and Name when DisplayFullName is
''' set, e.g. "MyPlugin::Blur".
''' </summary>
<Serializable()> Public Class Filter
    Public Name As String = ""
    Public Helpfile As String
    Public Parameters As New ParameterCollection
    Public Description As String
    Public Category As String
    Public Plugin As AVSEdit.Plugin
    Public Type As AviSynthType
    Public Colorspaces As New ExtendedStringCollection
    Public DisplayFullName As Boolean

    Public Overrides Function toString() As String
        If DisplayFullName = True Then
            Return Me.Plugin.Name & "::" & Name
        Else
            Return Name
        End If
    End Function
End Class
