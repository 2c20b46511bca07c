' Keeps the editor's settings in a binary file and holds shared global state and small helpers.
' Each public settings field carries a version number. After loading, Settings.Examine resets any
' field whose stored version differs from the code's, taking the value from a freshly built
' instance. GetObjectData and the serialization constructor write and read every public field by
' name. The g class holds shared singletons (translator, settings, filters, main form) that its
' helpers such as GetResource, ShowHelp and GetScriptBeforeSelection read.
Imports System.Xml, System.Drawing, System.Windows.Forms, System.IO, System.Diagnostics
Imports ICSharpCode.TextEditor

#Region "Settings"
<Serializable()> Public Class Settings
    Implements System.Runtime.Serialization.ISerializable

    ''' <summary>
    ''' Maps each field name to the version it was last stored with; it is saved along with the
    ''' other fields, and Examine skips it.
    ''' </summary>
    Public Versions As New Hashtable
    ''' <summary>
    ''' Raising a field's version number makes the next Examine discard the stored value and use the
    ''' default instead.
    ''' </summary>
    <Version(111)> Public Language As String = "English"
    <Version(111)> Public Font As Font = New Font(New FontFamily("Courier New"), 10, FontStyle.Regular)
    <Version (111)> Public FilterView As Integer
    <Version(111)> Public Profiles() As Object = New Object() {}
    <Version (111)> Public HidePreviewButtons As Boolean
    <Version (111)> Public RecentFiles As New System.Collections.Specialized.StringCollection
    <Version (111)> Public SourceCodeDirectory As String = ""
    <Version (111)> Public ExternalPreview As String = GetProgramsDir() + "Windows Media Player\mplayer2.exe"
    <Version (111)> Public FilterCategories() As String = New String() {"Producing", "Processing", "Editing", "Interlaced", "Audio", "Special", "Debug", "Resize", "Noise", "Source", "Sharpen"}
    <Version (117)> Public KeyCombinations As New ArrayList
    <Version (111)> Public LastOverloadedFilter As New Hashtable
    <Version (115)> Public Header As String = ""

    Sub New()
    End Sub

    ''' <summary>
    ''' Every public field other than Versions must have a VersionAttribute as its first custom
    ''' attribute, or the indexing and cast below throw. For example, if Versions("Header") holds
    ''' 111 while the attribute says 115, Header gets the reference value and Versions("Header")
    ''' becomes 115.
    ''' </summary>
    Sub Examine()
        Dim ReferenceSaveFile As Settings
        For Each FieldInfo As System.Reflection.FieldInfo In Me.GetType.GetFields
            If FieldInfo.Name = "Versions" Then Continue For
            Dim Version As Integer = DirectCast(FieldInfo.GetCustomAttributes(False)(0), VersionAttribute).Value
            If Not Versions.ContainsKey(FieldInfo.Name) OrElse CInt(Versions(FieldInfo.Name)) <> Version Then
                ' The reference instance is built lazily, at most once per call, and Init runs on
                ' it so its Header has the default template.
                If ReferenceSaveFile Is Nothing Then
                    ReferenceSaveFile = New Settings
                    ReferenceSaveFile.Init()
                End If
                FieldInfo.SetValue(Me, ReferenceSaveFile.GetType().GetField(FieldInfo.Name).GetValue(ReferenceSaveFile))
                Versions(FieldInfo.Name) = Version
            End If
        Next
    End Sub

    ''' <summary>
    ''' Header is empty on a new instance until Init runs; g.GetHeader later fills in the
    ''' placeholders.
    ''' </summary>
    Sub Init()
        Header = "# Created by AVSEdit" + vbCrLf + "# <User> <Date>" + vbCrLf
    End Sub

    ''' <summary>
    ''' The parameter is ByRef so that a successful load replaces the caller's variable. On failure,
    ''' s keeps what it had. The error box appears only when the file exists, so a first run without
    ''' a settings file stays silent.
    ''' </summary>
    Shared Sub Load(ByRef s As Settings, ByVal Path As String)
        Try
            s = DirectCast(Deserialize(Path), Settings)
        Catch
            If File.Exists(Path) Then Msg.Show("The settings couldn't be loaded.", "Error", MessageBoxIcon.Error)
        End Try

        ' This runs on both paths. For a fresh instance the Versions table is empty, so every
        ' field is reset to the reference defaults and stamped with its current version.
        s.Examine()
    End Sub

    Shared Sub Serialize(ByVal obj As Object, ByVal path As String)
        ' FileMode.Create truncates an existing file before writing.
        Dim stream As New FileStream(path, System.IO.FileMode.Create)
        Dim f As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Try
            f.Serialize(stream, obj)
        Finally
            stream.Close()
        End Try
    End Sub

    Shared Function Deserialize(ByVal path As String) As Object
        ' FileMode.Open throws when the file is missing; Load catches that.
        Dim stream As New FileStream(path, System.IO.FileMode.Open)
        Dim f As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Try
            Return f.Deserialize(stream)
        Finally
            stream.Close()
        End Try
    End Function

#Region "Serializer/Deserializer"
    ''' <summary>
    ''' BinaryFormatter calls this constructor. Each field is read by name with its declared type. A
    ''' failed read, such as a field added since the file was written, is ignored, and Examine later
    ''' resets that field because Versions has no entry for it.
    ''' </summary>
    Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        For Each fields As System.Reflection.FieldInfo In Me.GetType.GetFields
            Try
                fields.SetValue(Me, info.GetValue(fields.Name, fields.FieldType))
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Writes every public field under its own name; a value that cannot be added is skipped
    ''' silently.
    ''' </summary>
    Overridable Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
        For Each fields As System.Reflection.FieldInfo In Me.GetType.GetFields
            Try
                info.AddValue(fields.Name, fields.GetValue(Me))
            Catch
            End Try
        Next
    End Sub
#End Region

    <AttributeUsage(AttributeTargets.Field)> _
    Public Class VersionAttribute
        Inherits Attribute

        Public Value As Integer

        Sub New(ByVal version As Integer)
            Value = version
        End Sub
    End Class
End Class
#End Region

Public Class RichTextBoxHelper
    ''' <summary>
    ''' Replaces the selection and then reselects the inserted text. For example, with the selection
    ''' starting at 5 and text "abc", the range 5 to 8 ends up selected.
    ''' </summary>
    Shared Sub SetSelectedText(ByVal rtb As RichTextBox, ByVal text As String)
        Dim start As Integer = rtb.SelectionStart
        rtb.SelectedText = text
        rtb.SelectionStart = start
        rtb.SelectionLength = text.Length
    End Sub

    ''' <summary>
    ''' ECOOP_XOR toggles the option rather than clearing it, so this turns auto word selection off
    ''' only while it is on; a second call turns it back on.
    ''' </summary>
    Shared Sub DisableAutoSelection(ByVal rtb As RichTextBox)
        Const EM_SETOPTIONS As Integer = 1101
        Const ECOOP_XOR As Integer = 4
        Const ECO_AUTOWORDSELECTION As Integer = 1
        WinAPI.User32.SendMessage(rtb.Handle, EM_SETOPTIONS, ECOOP_XOR, ECO_AUTOWORDSELECTION)
    End Sub
End Class

Public Class XMLNodeHelper
    ''' <summary>
    ''' Returns an empty string when the attribute is absent.
    ''' </summary>
    Shared Function GetStringAttribute(ByVal node As XmlNode, ByVal name As String) As String
        Dim attr As XmlAttribute = node.Attributes(name)
        If Not attr Is Nothing Then Return attr.Value
        Return ""
    End Function

    ''' <summary>
    ''' Returns False when the attribute is absent, since nothing is returned and False is the
    ''' Boolean default. Otherwise it returns True only for a case-insensitive "true".
    ''' </summary>
    Shared Function GetBooleanAttribute(ByVal node As XmlNode, ByVal name As String) As Boolean
        Dim attr As XmlAttribute = node.Attributes(name)
        If Not attr Is Nothing Then Return attr.Value.ToLower = "true"
    End Function
End Class

Public Class DoubleHelper
    ''' <summary>
    ''' Swaps the decimal separator to match the current culture before converting. For example,
    ''' "1,5" under a "." culture becomes "1.5", which gives 1.5.
    ''' </summary>
    Shared Function GetDouble(ByVal value As String) As Double
        If value.IndexOf(",") > -1 AndAlso Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator = "." Then
            value = value.Replace(",", ".")
        ElseIf value.IndexOf(".") > -1 AndAlso Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator = "," Then
            value = value.Replace(".", ",")
        End If

        Return Convert.ToDouble(value)
    End Function
End Class

#Region "Global"
Public Class g
    Public Shared Translator As New Translator
    Public Shared Settings As New Settings
    Public Shared Tooltip As New ToolTip
    Public Shared Filters As New FilterCollection

    Public Shared FilterTreeNodesByPlugin() As TreeNode
    Public Shared FilterTreeNodesAll() As TreeNode
    Public Shared FilterTreeNodesByCategory() As TreeNode
    Public Shared Plugins As New ArrayList

    Public Shared FormMain As fMain
    Public Shared PreviewPosition As Integer

    ''' <summary>
    ''' The lookup falls back from the translation to English and then to the key itself, so a key
    ''' with no entry in either table is shown as it stands.
    ''' </summary>
    Public Shared Function GetResource(ByVal key As String) As String
        If Settings.Language = "English" Then
            GetResource = g.Translator.GetEnglish(key)
        Else
            GetResource = g.Translator.GetTranslation(key)
            If GetResource = "" Then GetResource = g.Translator.GetEnglish(key)
        End If

        If GetResource = "" Then GetResource = key
    End Function

    Public Shared Function GetHeader(ByVal value As String) As String
        Return value.Replace("<User>", Environment.UserName).Replace("<Date>", DateTime.Now.ToShortDateString).Replace("<Time>", DateTime.Now.ToShortTimeString)
    End Function

    ''' <summary>
    ''' Builds one line per parameter, "optional &lt;type&gt; &lt;name&gt; = &lt;default&gt;" or
    ''' "&lt;type&gt; &lt;name&gt;". The default part is added only for optional parameters whose
    ''' default is not empty.
    ''' </summary>
    Public Shared Function GetParameterText(ByVal f As Filter) As String
        Dim Resources As New ExtendedStringCollection

        For Each Parameter As Parameter In f.Parameters
            Dim ParameterInfo As String

            If Parameter.Optional Then
                ParameterInfo = "optional " & Parameter.Type.ToString & " " & Parameter.Name
                If Parameter.Default <> "" Then ParameterInfo += " = " & Parameter.Default
            Else
                ParameterInfo = Parameter.Type.ToString & " " & Parameter.Name
            End If

            Resources.Add(ParameterInfo)
        Next

        Return Join(Resources.ToStringArray, vbCrLf)
    End Function

    ''' <summary>
    ''' Non-numeric input yields 0. CInt rounds to even, so "2.5" gives 2.
    ''' </summary>
    Public Shared Function GetInteger(ByVal value As String) As Integer
        If IsNumeric(value) = False Then Return 0
        Return CInt(value)
    End Function

    Public Shared Sub ShowHelp(ByVal page As String)
        ' Looks for a help file named after the current language and falls back to the English
        ' file when it does not exist.
        Dim Path As String = GetApplicationDir() + "help\" + Settings.Language + ".chm"
        If File.Exists(Path) = False Then Path = GetApplicationDir() + "help\" + "English" + ".chm"

        If page <> "" Then
            Help.ShowHelp(FormMain, Path, HelpNavigator.Topic, page)
        Else
            Help.ShowHelp(FormMain, Path, HelpNavigator.Topic)
        End If
    End Sub

    ''' <summary>
    ''' The command line is split at ".exe": the leading quote is trimmed from the program path, and
    ''' leading quotes and spaces are trimmed from the arguments. When an exception occurs, the
    ''' error box is shown and the function returns its default, False.
    ''' </summary>
    Public Shared Function Run(ByVal name As String, ByVal commandline As String) As Boolean
        Try
            Dim psi As New ProcessStartInfo
            psi.FileName = commandline
            If Str.Contains(commandline, ".exe") Then
                psi.FileName = Str.GetLeft(commandline, ".exe").TrimStart(""""c) + ".exe"
                psi.Arguments = Str.TrimStart(Str.TrimStart(Str.GetRight(commandline, ".exe"), """ "), " ")
            End If
            Process.Start(psi)
            Return True
        Catch
            Msg.Show(GetResource("The process couldn't be started") + vbCrLf + vbCrLf + "Name: " + name + vbCrLf + "Commandline: " + commandline, GetResource("Error"), MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' WM_SETREDRAW with 0 stops the control repainting; it must be paired with ContinuePainting,
    ''' or the control stays frozen.
    ''' </summary>
    Public Shared Sub BlockPainting(ByVal control As Control)
        Const WM_SETREDRAW As Integer = &HB
        WinAPI.User32.SendMessage(control.Handle, WM_SETREDRAW, 0, 0)
    End Sub

    Public Shared Sub ContinuePainting(ByVal control As Control)
        Const WM_SETREDRAW As Integer = &HB
        WinAPI.User32.SendMessage(control.Handle, WM_SETREDRAW, 1, 0)
        ' Refresh repaints whatever changed while redraw was off.
        control.Refresh()
    End Sub

    Public Shared Function Browse(ByVal text As String) As String
        Dim dialog As New FolderBrowserDialog

        dialog.Description = text
        dialog.ShowDialog()

        ' A new dialog starts with an empty SelectedPath, so cancelling returns an empty string.
        Return dialog.SelectedPath
    End Function

    ''' <summary>
    ''' Returns the script text on the lines above the selection's line, each followed by a line
    ''' break. When the line directly above is an assignment whose left side has no "(", only the
    ''' text right of "=" is kept, with no line break.
    ''' </summary>
    Public Shared Function GetScriptBeforeSelection() As String
        Dim Script As String = g.FormMain.te.Document.TextContent
        Script = Str.FixBreak(Script)
        Dim Lines() As String = Split(Script, vbCrLf)
        ' Y is the zero-based line index of the selection start.
        Dim SelStart As Integer = g.FormMain.te.Document.OffsetToPosition(g.FormMain.GetSelectionStart).Y

        For n As Integer = 0 To Lines.Length - 1
            If n < SelStart Then
                Dim Left As String = Str.GetLeft(Lines(n), "=")
                If Left <> "" AndAlso Not Str.Contains(Left, "(") Then
                    If n = SelStart - 1 Then
                        GetScriptBeforeSelection += Str.GetRight(Lines(n), "=")
                        Continue For
                    End If
                End If

                GetScriptBeforeSelection += Lines(n) + vbCrLf
            End If
        Next
    End Function

    Private Shared PerformanceTestStart As Long
    Public Shared Sub StartPerformanceTest()
        PerformanceTestStart = Environment.TickCount
    End Sub

    Public Shared Sub ShowPerformanceTestResult()
        Msg.Show((Environment.TickCount - PerformanceTestStart).ToString, "Performance Test", MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Returns the largest power of two up to 64 that divides the value. For example, 24 gives 8,
    ''' an odd number gives 1, and 0 gives 64.
    ''' </summary>
    Public Shared Function GetMod(ByVal value As Integer) As Integer
        Dim valuesMod As Integer() = New Integer() {1, 2, 4, 8, 16, 32, 64}
        For Each Mod1 As Integer In valuesMod
            If value Mod Mod1 = 0 Then GetMod = Mod1
        Next
    End Function

    ''' <summary>
    ''' Makes a deep copy through a binary round trip, so everything reachable from o must be
    ''' serializable.
    ''' </summary>
    Public Shared Function GetRefTypeClone(ByVal o As Object) As Object
        Dim stream As New System.IO.MemoryStream
        Dim f As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        f.Serialize(stream, o)
        stream.Position = 0
        Return f.Deserialize(stream)
    End Function
End Class
#End Region
