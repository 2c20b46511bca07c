' String helpers that cut text around a marker or at a character count, plus an instance buffer
' that collects CRLF-terminated lines, appends files and saves itself. The marker helpers test
' with Contains first and return "" when the marker is absent, empty or Nothing. Save and AddFile
' use Encoding.Default unless an encoding is passed.
Imports System
Imports System.Text
Imports System.Windows.Forms
Imports System.IO

Public Class Str
    Sub New()
    End Sub

    Sub New(ByVal value As String)
        Me._text = value
    End Sub

    Private _text As String = ""

    ''' <summary>
    ''' Takes the text after the last occurrence of start, e.g. "a.b.c" with "." gives "c";
    ''' GetLeftLast with the same input gives "a.b".
    ''' </summary>
    Public Shared Function GetRightLast(ByVal value As String, ByVal start As String) As String
        If Contains(value, start) = False Then
            Return ""
        Else
            Return value.Substring(value.LastIndexOf(start) + start.Length)
        End If
    End Function

    Public Shared Function Contains(ByVal value As String, ByVal search As String) As Boolean
        ' VB's = treats Nothing as equal to "", so the first two tests already cover Nothing.
        If value = "" OrElse search = "" OrElse value Is Nothing OrElse search Is Nothing Then
            Return False
        Else : Return value.IndexOf(search) > -1
        End If
    End Function

    ''' <summary>
    ''' Clamps the count: a negative index gives "", and an index past the end gives the whole
    ''' string, e.g. ("abc", 5) gives "abc".
    ''' </summary>
    Public Shared Function GetLeft(ByVal value As String, ByVal index As Integer) As String
        If value Is Nothing Then value = ""
        If index < 0 Then
            Return ""
        Else
            If index > value.Length Then Return value
            Return value.Substring(0, index)
        End If
    End Function

    Public Shared Function GetLeftLast(ByVal value As String, ByVal start As String) As String
        If Contains(value, start) = False Then
            Return ""
        Else
            Return value.Substring(0, value.LastIndexOf(start))
        End If
    End Function

    ''' <summary>
    ''' Each Add ends with CRLF, so after Add("a") the Lines property yields {"a", ""}, with a
    ''' trailing empty element.
    ''' </summary>
    Public Sub Add(ByVal value As String)
        Me._text &= value & vbCrLf
    End Sub

    Public Function Save(ByVal path As String) As Boolean
        Return Me.Save(path, Encoding.Default)
    End Function

    Public Function Save(ByVal path As String, ByVal encoding As Encoding) As Boolean
        Try
            ' File.Create truncates an existing file. Errors show in a message box, are not
            ' rethrown and give False.
            Using sw As New StreamWriter(File.Create(path), encoding)
                sw.Write(_text)
            End Using
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.ToString, Application.ProductName & " Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Public Sub AddFile(ByVal path As String, ByVal encoding As Encoding)
        If File.Exists(path) Then
            Dim sr As New StreamReader(File.OpenRead(path), encoding)
            Me.Add(sr.ReadToEnd)
            sr.Close()
        End If
    End Sub

    Public Sub AddFile(ByVal path As String)
        Me.AddFile(path, Encoding.Default)
    End Sub

    Public ReadOnly Property Lines() As String()
        Get
            Return Split(_text, vbCrLf)
        End Get
    End Property

    ''' <summary>
    ''' Cuts at the first occurrence: ("key = value", " =") gives "key", and GetRight with "= "
    ''' gives "value".
    ''' </summary>
    Public Shared Function GetLeft(ByVal value As String, ByVal start As String) As String
        If Contains(value, start) = False Then
            Return ""
        Else
            Return value.Substring(0, value.IndexOf(start))
        End If
    End Function

    Public Shared Function GetRight(ByVal value As String, ByVal start As String) As String
        If Contains(value, start) = False Then
            Return ""
        Else
            Return value.Substring(value.IndexOf(start) + start.Length)
        End If
    End Function

    ''' <summary>
    ''' Removes only one leading occurrence: ("--x", "-") gives "-x".
    ''' </summary>
    Public Shared Function TrimStart(ByVal value As String, ByVal trim As String) As String
        If value = "" Or value Is Nothing Then
            Return ""
        Else
            If value.StartsWith(trim) Then value = GetRight(value, trim)
            Return value
        End If
    End Function

    Public Shared Function FixBreak(ByVal value As String) As String
        If value = "" OrElse value Is Nothing Then
            Return ""
        End If

        ' Turning every CRLF into LF first keeps the second step from doubling existing pairs, so
        ' a LF b CRLF c becomes a CRLF b CRLF c. A lone CR stays as it is.
        value = value.Replace(vbCrLf, vbLf)
        Return value.Replace(vbLf, vbCrLf)
    End Function

    ''' <summary>
    ''' Returns the normalized text and leaves the buffer unchanged.
    ''' </summary>
    Public Function FixBreak() As String
        Return Strings.Replace(Strings.Replace(_text, vbCrLf, vbLf), vbLf, vbCrLf)
    End Function

    ''' <summary>
    ''' Returns the last index characters, e.g. ("abcdef", 2) gives "ef". A negative count gives "",
    ''' and an over-long count gives the whole string.
    ''' </summary>
    Public Shared Function GetRight(ByVal value As String, ByVal index As Integer) As String
        If value = "" OrElse value Is Nothing Then value = ""
        If index < 0 Then
            Return ""
        Else
            If index > value.Length Then Return value
            Return value.Substring(value.Length - index)
        End If
    End Function

    ''' <summary>
    ''' Returns a new string and leaves the buffer itself unchanged.
    ''' </summary>
    Public Function Replace(ByVal toFind As String, ByVal toReplace As String) As String
        Return Microsoft.VisualBasic.Strings.Replace(_text, toFind, toReplace)
    End Function

    Public Property Text() As String
        Get
            Return Me._text
        End Get
        Set(ByVal Value As String)
            Me._text = Value
        End Set
    End Property
End Class
