''' <summary>
''' Serializable filter parameter holding its type, default, description, Min/Max/Step range,
''' optional flag, item list and current value; ToString returns Name.
''' </summary>
<Serializable()> Public Class Parameter
    Public Name As String = ""
    Public Type As AviSynthType
    Public [Default] As String
    Public Description As String
    Public Min, Max, [Step] As Double
    Public [Optional] As Boolean
    Public ParameterList As Boolean
    Public Items As New ExtendedStringCollection
    Public Value As String

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
