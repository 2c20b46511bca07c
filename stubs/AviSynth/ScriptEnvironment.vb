' Stand-in for AviSynth's script environment: a plain evaluator of AviSynth scripts for the sources
' ColorBars and BlankClip and the calls the editor writes itself (Crop, the resizers, Trim), with
' the implicit last clip, "name = ..." assignments, the "clip.Filter(...)" form, "a + b" and "\"
' line continuations. Any other function fails with its name. Written for this project; not
' AviSynth's code.
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace AviSynth

    ''' <summary>
    ''' Evaluates a script one statement at a time. Evaluate joins continued lines and hands each
    ''' statement to Run. Run splits the statement into tokens kept in mTokens, with mIndex as the
    ''' read position, and reads them by recursive descent through Expression, Postfix and Primary
    ''' down to Call, which builds the clips. mLast and mVariables carry values from one statement
    ''' to the next.
    ''' </summary>
    Public Class ScriptEnvironment
        Private mVariables As New Hashtable(StringComparer.OrdinalIgnoreCase)
        Private mLast As Clip
        Private mTokens As New ArrayList
        Private mIndex As Integer

        Public Shared Function Import(ByVal path As String) As Clip
            Return New ScriptEnvironment().Evaluate(File.ReadAllText(path))
        End Function

        ''' <summary>
        ''' Runs the script line by line and returns the last clip; a clip assigned to a name does
        ''' not become the last clip.
        ''' </summary>
        Public Function Evaluate(ByVal script As String) As Clip
            Dim statement As String = ""
            Dim joined As Boolean
            For Each line As String In script.Replace(vbCr, "").Split(CChar(vbLf))
                ' Drops a comment, unless the # stands inside a string.
                line = Regex.Replace(line, "^((?:[^""#]|""[^""]*"")*)#.*$", "$1").Trim
                ' A line ending in "\" goes on with the next one.
                If joined Then
                    statement &= " " & line
                Else
                    Run(statement)
                    statement = line
                End If
                joined = statement.EndsWith("\")
                If joined Then statement = statement.Substring(0, statement.Length - 1)
            Next
            Run(statement)
            If mLast Is Nothing Then Throw New Exception("The script's return value was not a video clip")
            Return mLast
        End Function

        Private Sub Run(ByVal statement As String)
            If statement.Trim = "" Then Exit Sub
            mTokens.Clear()
            For Each m As Match In Regex.Matches(statement, "\$[0-9A-Fa-f]+|\d*\.\d+|\d+|""[^""]*""|\w+|\S")
                mTokens.Add(m.Value)
            Next
            mIndex = 0
            If mTokens.Count > 2 AndAlso IsName(Peek(0)) AndAlso Peek(1) = "=" Then
                Dim name As String = Take()
                Take()
                mVariables(name) = Expression()
            Else
                Dim value As Object = Expression()
                If TypeOf value Is Clip Then mLast = CType(value, Clip)
            End If
            If mIndex < mTokens.Count Then Throw New Exception("Script error: unexpected """ & Peek(0) & """")
        End Sub

#Region " Parser "

        Private Function Peek(ByVal offset As Integer) As String
            If mIndex + offset < mTokens.Count Then Return CStr(mTokens(mIndex + offset))
            Return ""
        End Function

        Private Function Take() As String
            Take = Peek(0)
            mIndex += 1
        End Function

        Private Shared Function IsName(ByVal token As String) As Boolean
            Return Regex.IsMatch(token, "^[A-Za-z_]\w*$")
        End Function

        ''' <summary>
        ''' "a + b" joins clips one after the other.
        ''' </summary>
        Private Function Expression() As Object
            Dim value As Object = Postfix()
            ' AviSynth also has subtraction, multiplication, comparison and other operators, but
            ' this stub parses none of them. A binary - after a value ends the expression, and the
            ' statement then fails.
            Do While Peek(0) = "+"
                Take()
                ' In AviSynth, + also adds numbers and joins strings. This stub accepts only clips
                ' on both sides and throws for anything else.
                value = New SpliceClip(AsClip(value, "+"), AsClip(Postfix(), "+"))
            Loop
            Return value
        End Function

        ''' <summary>
        ''' "clip.Filter(...)" passes clip as the filter's first argument.
        ''' </summary>
        Private Function Postfix() As Object
            Dim value As Object = Primary()
            Do While Peek(0) = "."
                Take()
                Dim name As String = Take()
                Dim args As New ArrayList
                Dim named As New Hashtable(StringComparer.OrdinalIgnoreCase)
                args.Add(value)
                If Peek(0) = "(" Then Arguments(args, named)
                value = [Call](name, args, named)
            Loop
            Return value
        End Function

        Private Function Primary() As Object
            Dim token As String = Take()
            If token = "" Then Throw New Exception("Script error: unexpected end of line")
            If token = "-" Then
                Dim value As Object = Primary()
                If TypeOf value Is Integer Then Return -CInt(value)
                Return -CDbl(value)
            End If
            If token.StartsWith("$") Then Return Convert.ToInt32(token.Substring(1), 16)
            If token.StartsWith("""") Then Return token.Trim(""""c)
            If Char.IsDigit(token(0)) Or token(0) = "."c Then
                If token.Contains(".") Then Return Double.Parse(token, CultureInfo.InvariantCulture)
                Return Integer.Parse(token)
            End If
            If Not IsName(token) Then Throw New Exception("Script error: unexpected """ & token & """")
            If token.ToLower = "true" Then Return True
            If token.ToLower = "false" Then Return False
            If Peek(0) <> "(" Then
                If token.ToLower = "last" Then Return mLast
                If mVariables.ContainsKey(token) Then Return mVariables(token)
            End If
            Dim args As New ArrayList
            Dim named As New Hashtable(StringComparer.OrdinalIgnoreCase)
            If Peek(0) = "(" Then Arguments(args, named)
            Return [Call](token, args, named)
        End Function

        ''' <summary>
        ''' Reads "(a, b, name=c)": positional arguments in order, named ones by name.
        ''' </summary>
        Private Sub Arguments(ByVal args As ArrayList, ByVal named As Hashtable)
            Take()
            If Peek(0) = ")" Then Take() : Exit Sub
            Do
                If IsName(Peek(0)) AndAlso Peek(1) = "=" Then
                    Dim name As String = Take()
                    Take()
                    named(name) = Expression()
                Else
                    args.Add(Expression())
                End If
            Loop While Take() = ","
            If Peek(-1) <> ")" Then Throw New Exception("Script error: expected "")""")
        End Sub

#End Region

#Region " Functions "

        Private Function [Call](ByVal name As String, ByVal args As ArrayList, ByVal named As Hashtable) As Object
            Select Case name.ToLower
                Case "colorbars"
                    ' NTSC bars at 75 %, one hour at 29.97 fps.
                    Dim bars() As Color = {Color.FromArgb(191, 191, 191), Color.FromArgb(191, 191, 0), Color.FromArgb(0, 191, 191), Color.FromArgb(0, 191, 0), Color.FromArgb(191, 0, 191), Color.FromArgb(191, 0, 0), Color.FromArgb(0, 0, 191)}
                    Return New SourceClip(CInt(Arg(args, named, 0, "width", 640)), CInt(Arg(args, named, 1, "height", 480)), 30000 / 1001, 107892, bars)

                Case "blankclip"
                    Dim rgb As Integer = CInt(Arg(args, named, 9, "color", 0))
                    Dim rate As Double = CDbl(Arg(args, named, 4, "fps", 24)) / CDbl(Arg(args, named, 5, "fps_denominator", 1))
                    Return New SourceClip(CInt(Arg(args, named, 1, "width", 640)), CInt(Arg(args, named, 2, "height", 480)), rate, CInt(Arg(args, named, 0, "length", 240)), New Color() {Color.FromArgb(255, Color.FromArgb(rgb))})

                Case "crop"
                    Dim clip As Clip = Source(name, args)
                    Return New CropClip(clip, CInt(Arg(args, named, 1, "left", 0)), CInt(Arg(args, named, 2, "top", 0)), CInt(Arg(args, named, 3, "width", 0)), CInt(Arg(args, named, 4, "height", 0)))

                Case "trim"
                    Dim clip As Clip = Source(name, args)
                    Return New TrimClip(clip, CInt(Arg(args, named, 1, "first_frame", 0)), CInt(Arg(args, named, 2, "last_frame", 0)))

                Case "bilinearresize", "lanczosresize"
                    Dim clip As Clip = Source(name, args)
                    ' AviSynth's LanczosResize uses a Lanczos kernel, which GDI+ does not offer.
                    ' This stub scales those frames bicubically instead, so its pixels differ from
                    ' the real filter's.
                    Dim mode As InterpolationMode = InterpolationMode.HighQualityBicubic
                    If name.ToLower = "bilinearresize" Then mode = InterpolationMode.HighQualityBilinear
                    Return New ResizeClip(clip, CInt(Arg(args, named, 1, "target_width", 0)), CInt(Arg(args, named, 2, "target_height", 0)), mode)
            End Select
            Throw New Exception("Script error: there is no function named """ & name & """")
        End Function

        ''' <summary>
        ''' A filter works on the clip given first, or else on the last clip, which is then put in
        ''' front of the other arguments.
        ''' </summary>
        Private Function Source(ByVal name As String, ByVal args As ArrayList) As Clip
            If args.Count = 0 OrElse Not TypeOf args(0) Is Clip Then args.Insert(0, mLast)
            If args(0) Is Nothing Then Throw New Exception("Invalid arguments to function """ & name & """")
            Return CType(args(0), Clip)
        End Function

        Private Function Arg(ByVal args As ArrayList, ByVal named As Hashtable, ByVal index As Integer, ByVal name As String, ByVal [default] As Object) As Object
            If named.ContainsKey(name) Then Return named(name)
            If index < args.Count Then Return args(index)
            Return [default]
        End Function

        Private Function AsClip(ByVal value As Object, ByVal name As String) As Clip
            If Not TypeOf value Is Clip Then Throw New Exception("Invalid arguments to function """ & name & """")
            Return CType(value, Clip)
        End Function

#End Region

    End Class

End Namespace
