' Stand-in for the SharpDevelop text editor's syntax highlighting (ICSharpCode.TextEditor.Document):
' syntax mode files (*.xshd) are found by FileSyntaxModeProvider, loaded by HighlightingManager and
' colour the editor's lines through DefaultHighlightingStrategy. A mode file looks like
'   <SyntaxDefinition name="AviSynth" extensions=".avs;.avsi">
'     <RuleSet>
'       <Span name="Comment" begin="#" color="Green" />              (no end: to the line's end)
'       <Span name="String" begin="&quot;" end="&quot;" color="Maroon" />
'       <KeyWords name="Keywords" color="Navy" bold="true"><Key word="function" /></KeyWords>
'     </RuleSet>
'   </SyntaxDefinition>
Imports System.Collections.Generic
Imports System.Xml

Namespace ICSharpCode.TextEditor.Document

    Public Class HighlightColor
        Friend ReadOnly Color As Color
        Friend ReadOnly Bold As Boolean
        Friend ReadOnly Italic As Boolean

        Public Sub New(ByVal color As Color, ByVal bold As Boolean, ByVal italic As Boolean)
            Me.Color = color
            Me.Bold = bold
            Me.Italic = italic
        End Sub

        Friend Sub New(ByVal e As XmlElement)
            Me.New(ColorTranslator.FromHtml(e.GetAttribute("color")), e.GetAttribute("bold") = "true", e.GetAttribute("italic") = "true")
        End Sub
    End Class

    Public Class HighlightRuleSet
        ''' <summary>
        ''' Word to colour; words are matched ignoring case, as AviSynth ignores it.
        ''' </summary>
        Public ReadOnly KeyWords As New Dictionary(Of String, HighlightColor)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly Spans As New List(Of XmlElement)

        Friend Sub New(ByVal e As XmlElement)
            For Each n As XmlElement In e.GetElementsByTagName("Span")
                Spans.Add(n)
            Next
            For Each n As XmlElement In e.GetElementsByTagName("KeyWords")
                Dim c As New HighlightColor(n)
                For Each k As XmlElement In n.GetElementsByTagName("Key")
                    KeyWords(k.GetAttribute("word")) = c
                Next
            Next
        End Sub
    End Class

    Public Class DefaultHighlightingStrategy
        Public ReadOnly Rules As New List(Of HighlightRuleSet)

        Friend Sub New(ByVal e As XmlElement)
            For Each n As XmlElement In e.GetElementsByTagName("RuleSet")
                Rules.Add(New HighlightRuleSet(n))
            Next
        End Sub

        ''' <summary>
        ''' The colour of each character of a line by the first rule set, Nothing where the default
        ''' colour applies. A span runs from its begin to its end, or to the line's end when it has
        ''' none; a word is a run of letters, digits and "_".
        ''' </summary>
        Friend Function GetColors(ByVal line As String) As HighlightColor()
            Dim colors(line.Length - 1) As HighlightColor
            Dim rs As HighlightRuleSet = Rules(0)
            Dim i As Integer = 0
            While i < line.Length
                Dim j As Integer = i + 1
                Dim c As HighlightColor = Nothing
                Dim span As XmlElement = rs.Spans.Find(Function(s) String.CompareOrdinal(line, i, s.GetAttribute("begin"), 0, s.GetAttribute("begin").Length) = 0)
                If span IsNot Nothing Then
                    c = New HighlightColor(span)
                    j = line.Length
                    Dim endText As String = span.GetAttribute("end")
                    If endText <> "" AndAlso line.IndexOf(endText, i + span.GetAttribute("begin").Length) >= 0 Then
                        j = line.IndexOf(endText, i + span.GetAttribute("begin").Length) + endText.Length
                    End If
                ElseIf IsWordChar(line(i)) Then
                    While j < line.Length AndAlso IsWordChar(line(j))
                        j += 1
                    End While
                    rs.KeyWords.TryGetValue(line.Substring(i, j - i), c)
                End If
                For k As Integer = i To j - 1
                    colors(k) = c
                Next
                i = j
            End While
            Return colors
        End Function

        Private Shared Function IsWordChar(ByVal c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c
        End Function
    End Class

    Public Class FileSyntaxModeProvider
        Friend ReadOnly Files As String()

        Public Sub New(ByVal directory As String)
            Files = IO.Directory.GetFiles(directory, "*.xshd")
        End Sub
    End Class

    Public Class HighlightingManager
        Private mProviders As New List(Of FileSyntaxModeProvider)

        Public Sub AddSyntaxModeFileProvider(ByVal provider As FileSyntaxModeProvider)
            mProviders.Add(provider)
        End Sub

        ''' <summary>
        ''' Loads the mode whose name matches, ignoring case, from the providers' files; Nothing when
        ''' none has it.
        ''' </summary>
        Public Function FindHighlighter(ByVal name As String) As DefaultHighlightingStrategy
            For Each p As FileSyntaxModeProvider In mProviders
                For Each f As String In p.Files
                    Dim x As New XmlDocument
                    x.Load(f)
                    If String.Equals(x.DocumentElement.GetAttribute("name"), name, StringComparison.OrdinalIgnoreCase) Then
                        Return New DefaultHighlightingStrategy(x.DocumentElement)
                    End If
                Next
            Next
            Return Nothing
        End Function
    End Class

End Namespace
