' Connects the script editor to a property grid and to typing aids. FilterDescriptor presents each
' parameter of a Filter as a string property through FilterPropertyDescriptor, which reads and
' writes the Parameter's Value directly. ColorEditor, SourceFilesEditor and ParameterConverter
' give those properties a colour dialog, a file dialog or a drop-down list.
' SetTextFromCurrentFilter turns the edited values back into call text and pastes it, and
' mBlock_SelectionChanged keeps that paste from being handled by TextArea_SelectionChanged. The
' key handlers drive the completion list and the parameter tip, and each key release rescans the
' script for user functions and an imported file to register as extra filters, with most edits
' going through GetSelectionStart, Paste and SelectText on character offsets.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Drawing.Design
Imports System.IO

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Wraps a Filter for a PropertyGrid: instead of reflecting its own members, it reports one
    ''' property per filter parameter, so the grid edits the parameters' values in place.
    ''' </summary>
    Public Class FilterDescriptor
        Implements ICustomTypeDescriptor

        Private _filter As Filter
        Public Property Filter() As Filter
            Get
                Return _filter
            End Get
            Set(ByVal Value As Filter)
                _filter = Value
            End Set
        End Property

        Public Sub New(ByVal f As Filter)
            Filter = f
        End Sub

        Public Function GetAttributes() As System.ComponentModel.AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
            Return TypeDescriptor.GetAttributes(Me, True)
        End Function
        Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
            Return TypeDescriptor.GetClassName(Me, True)
        End Function
        Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
            Return TypeDescriptor.GetComponentName(Me, True)
        End Function
        Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
            Return TypeDescriptor.GetConverter(Me, True)
        End Function
        Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
            Return TypeDescriptor.GetDefaultEvent(Me, True)
        End Function
        Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
            Return TypeDescriptor.GetDefaultProperty(Me, True)
        End Function
        Public Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
            Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
        End Function
        Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return TypeDescriptor.GetEvents(Me, True)
        End Function
        Public Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return TypeDescriptor.GetEvents(Me, attributes, True)
        End Function
        ''' <summary>
        ''' The grid passes this object back as the component, but FilterPropertyDescriptor ignores
        ''' that argument and works on its own Parameter.
        ''' </summary>
        Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
            Return Me
        End Function

        ''' <summary>
        ''' Each parameter yields one property, in parameter order, whatever attributes are asked
        ''' for. An optional parameter's name is shown in brackets, so "width" becomes "[width]";
        ''' that bracketed text is only the display name, and the Parameter itself is kept for
        ''' reading and writing.
        ''' </summary>
        Public Function GetProperties(ByVal attributes() As Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Dim pdc As New PropertyDescriptorCollection(Nothing)
            For Each p As Parameter In _filter.Parameters
                Dim dsc As String
                Dim n As String = ""
                If p.Optional Then
                    n = "[" & p.Name & "]"
                Else
                    n = p.Name
                End If

                ' The description reads as a signature: an optional int "width" with default "0"
                ' gives a line break, then " optional int width = 0 ", and a required clip "c"
                ' without a default gives " clip c ".
                dsc = ""
                dsc += ControlChars.NewLine
                dsc += " "
                If p.Optional Then dsc += "optional "
                dsc += p.Type.ToString
                dsc += " "
                If p.ParameterList Then dsc += "parameterlist "
                dsc += p.Name
                dsc += " "
                If p.Default <> "" Then
                    dsc += "= "
                    dsc += p.Default
                    dsc += " "
                End If

                Dim l As New ArrayList
                l.Add(New DefaultValueAttribute(p.Default))
                l.Add(New System.ComponentModel.DescriptionAttribute(dsc))

                ' Only one editing aid is chosen, in this order: an int whose name contains
                ' "color" in any case gets the colour dialog, then any name containing "filename"
                ' gets the file dialog, and only after that does a parameter with items get the
                ' drop-down converter. An int named "fillcolor" that has items therefore shows no
                ' list.
                If p.Type = AviSynthType.int AndAlso Str.Contains(p.Name.ToLower, "color") Then
                    l.Add(New System.ComponentModel.EditorAttribute(GetType(ColorEditor), GetType(System.Drawing.Design.UITypeEditor)))
                ElseIf Str.Contains(p.Name.ToLower, "filename") Then
                    l.Add(New System.ComponentModel.EditorAttribute(GetType(SourceFilesEditor), GetType(System.Drawing.Design.UITypeEditor)))
                ElseIf p.Items.Count > 0 Then
                    l.Add(New System.ComponentModel.TypeConverterAttribute(GetType(ParameterConverter)))
                End If

                ' ArrayList.ToArray with a Type builds a typed Attribute array, the form the
                ' PropertyDescriptor base constructor takes.
                Dim aa() As Attribute = l.ToArray(GetType(Attribute))
                pdc.Add(New FilterPropertyDescriptor(n, p, aa))
            Next
            Return pdc
        End Function

        ''' <summary>
        ''' Delegates with an empty attribute array, so both overloads return the same properties.
        ''' </summary>
        Public Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Return CType(Me, ICustomTypeDescriptor).GetProperties(New Attribute() {})
        End Function
    End Class

    ''' <summary>
    ''' Exposes one Parameter as a string property. The component argument is ignored throughout,
    ''' and values are read from and written to Parameter.Value.
    ''' </summary>
    Public Class FilterPropertyDescriptor
        Inherits PropertyDescriptor

        Private _parameter As Parameter
        Public Property Parameter() As Parameter
            Get
                Return _parameter
            End Get
            Set(ByVal Value As Parameter)
                _parameter = Value
            End Set
        End Property

        Public Sub New(ByVal name As String, ByVal p As Parameter, ByVal a() As Attribute)
            MyBase.New(name, a)
            Me.Parameter = p
        End Sub

        ''' <summary>
        ''' Reset is offered only while the value differs from the default text. String equality is
        ''' ordinal, so "0" and "00" count as different.
        ''' </summary>
        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return Not GetValue(component).Equals(_parameter.Default)
        End Function

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                ' Reports the Parameter's runtime type as the component type, not the type of the
                ' object the grid shows.
                Return Parameter.GetType()
            End Get
        End Property

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return Parameter.Value
        End Function

        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                ' Every parameter is edited as text, whatever its script type; the converter and
                ' editors below work on these strings.
                Return GetType(String)
            End Get
        End Property

        Public Overrides Sub ResetValue(ByVal component As Object)
            ' Resetting writes the default text through SetValue, the same path as an edit.
            SetValue(Nothing, Me.Parameter.Default)
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            ' No check against the parameter's script type is made, so text such as "abc" for an
            ' int parameter is stored as typed.
            Me.Parameter.Value = CStr(value)
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            ' A PropertyGrid shows a value in bold when this returns True, so parameters changed
            ' from their default stand out.
            Return Not GetValue(component).Equals(Me.Parameter.Default)
        End Function
    End Class

    ''' <summary>
    ''' Turns a parameter with a list of items into a drop-down: text passes through unchanged in
    ''' both directions, and the list comes from the parameter selected on the main form.
    ''' </summary>
    Public Class ParameterConverter
        Inherits TypeConverter

        Public Sub New()
        End Sub

        Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
            Return MyBase.CanConvertTo(context, destinationType)
        End Function
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
            If destinationType Is GetType(String) Then
                Return CStr(value)
            Else
                Return MyBase.ConvertTo(context, culture, value, destinationType)
            End If
        End Function

        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            If sourceType Is GetType(String) Then
                Return True
            Else
                Return MyBase.CanConvertFrom(context, sourceType)
            End If
        End Function
        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then
                Return CStr(value)
            Else
                Return MyBase.ConvertFrom(context, culture, value)
            End If
        End Function

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function
        ''' <summary>
        ''' The list is read from the item selected in the main form's pg_Parameters grid rather
        ''' than from context. GetStandardValuesExclusive is not overridden, so the base answer of
        ''' False still lets the user type values outside the list.
        ''' </summary>
        Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim p As Parameter = CType(g.FormMain.pg_Parameters.SelectedGridItem.PropertyDescriptor, FilterPropertyDescriptor).Parameter
            Return New StandardValuesCollection(p.Items)
        End Function
    End Class

    ''' <summary>
    ''' Edits colours written as "$" plus six hex digits. Anything else opens the dialog at black.
    ''' </summary>
    Public Class ColorEditor
        Inherits UITypeEditor

        Public Sub New()
        End Sub

        Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
            If TypeOf value Is String Then
                Dim f As New ColorDialog
                Dim s As String = CStr(value)
                ' The pattern is anchored at both ends, so "$12345", "$1234567" and "#1a2b3c" all
                ' fail the test.
                If Not Regex.Match(s, "^\$[0-9a-fA-F]{6}$").Success Then
                    s = "$000000"
                End If
                ' ColorConverter reads "#RRGGBB", so "$1a2b3c" becomes "#1a2b3c".
                s = s.Replace("$", "#")
                Dim TC As New ColorConverter
                f.Color = CType(TC.ConvertFrom(s), Color)
                f.FullOpen = True
                ' The dialog's result is not checked; after Cancel f.Color still holds the
                ' starting colour, so the value comes back in lower case rather than exactly as
                ' given.
                f.ShowDialog()
                ' An opaque colour's ARGB value formats as eight lower-case hex digits with alpha
                ' first; dropping two leaves the RGB part, so red, FFFF0000, is returned as
                ' "$ff0000".
                Return "$" & f.Color.ToArgb.ToString("x").Substring(2)
            Else
                ' A value that is not a string is returned untouched, without opening the dialog.
                Return value
            End If
        End Function

        ''' <summary>
        ''' Modal style makes the grid show a button that calls EditValue, given a context with an
        ''' instance.
        ''' </summary>
        Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
            If Not context Is Nothing And Not context.Instance Is Nothing Then
                Return UITypeEditorEditStyle.Modal
            Else
                Return MyBase.GetEditStyle(context)
            End If
        End Function
    End Class

    ''' <summary>
    ''' Lets a filename parameter be picked with a file dialog that allows several files.
    ''' </summary>
    Public Class SourceFilesEditor
        Inherits UITypeEditor

        Private mSignatur As EditorSignatur

        Public Sub New()
        End Sub

        Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
            Dim f As New OpenFileDialog
            f.Multiselect = True
            ' The current text is offered as the starting file name.
            f.FileName = value
            f.ShowDialog()

            If f.FileName <> "" Then
                ' Several chosen files are joined by SplitQuotes with "," as the separator; a
                ' single file is returned as its plain path.
                If f.FileNames.Length > 1 Then
                    Return SplitQuotes(f.FileNames, ",")
                Else
                    Return f.FileName
                End If
            End If
            ' A cancelled dialog over an empty value keeps the value.
            Return value
        End Function

        Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
            If Not context Is Nothing And Not context.Instance Is Nothing Then
                Return UITypeEditorEditStyle.Modal
            Else
                Return MyBase.GetEditStyle(context)
            End If
        End Function
    End Class

    ''' <summary>
    ''' Builds the call text "Name(arg,...)" for _CurrentFilter from its parameters' current values
    ''' and pastes it, selected, at the selection.
    ''' </summary>
    Public Sub SetTextFromCurrentFilter()
        Dim s As String = _CurrentFilter.Name & "("

        For i As Integer = 0 To _CurrentFilter.Parameters.Count - 1
            Dim p As Parameter = _CurrentFilter.Parameters(i)
            Dim v As String = p.Value
            Dim d As String = p.Default
            Dim bIsVariable As Boolean = False

            ' A string value is left bare when it equals a known variable, begins with one and
            ' contains "+" (as in path + "x.avi"), or appears as the argument of a catch(...) in
            ' the script, compared with spaces removed; otherwise it is quoted.
            If p.Type = AviSynthType.[string] Then
                For Each sV As String In GetVariables()
                    If sV = v Then
                        bIsVariable = True
                    End If
                    If v.StartsWith(sV) AndAlso Str.Contains(v, "+") Then
                        bIsVariable = True
                    End If
                Next
                If Str.Contains(te.Document.TextContent.Replace(" ", ""), "catch(" & Str.GetLeft(v, "+").Replace(" ", "") & ")") Then
                    bIsVariable = True
                End If
                If Str.Contains(te.Document.TextContent.Replace(" ", ""), "catch(" & v.Trim(" "c) & ")") Then
                    bIsVariable = True
                End If

                ' A value already starting with a quote is taken as written. An empty value
                ' becomes "" here, so it is no longer empty at the check below.
                If Not v.StartsWith("""") AndAlso Not bIsVariable Then
                    v = """" & v & """"
                End If
                ' The default is quoted as well, so that a default of fast and a value of fast
                ' both read "fast" in the comparison below.
                d = """" & d & """"

            End If

            ' Optional parameters other than clips are written by name, and only when non-empty
            ' and different from the default: mode with default "fast" and value "slow" adds
            ' mode="slow",. Clips and required parameters are written positionally whenever
            ' non-empty.
            If p.Optional And p.Type <> AviSynthType.clip Then
                If d <> v And v <> "" Then s &= p.Name & "=" & v & ","
            Else
                If v <> "" Then s &= v & ","
            End If
        Next

        ' The comma after the last argument is dropped; when no argument was written, the result
        ' is Name().
        If s.EndsWith(",") Then s = Str.GetLeftLast(s, ",")
        s += ")"
        ' The flag keeps TextArea_SelectionChanged from acting on the selection changes this paste
        ' makes; it is cleared again right after.
        Me.mBlock_SelectionChanged = True
        Me.PasteAndSelect(s)
        Me.mBlock_SelectionChanged = False
    End Sub

    Private Sub miReset_Click(ByVal sender As Object, _
                              ByVal e As System.EventArgs) _
                              Handles miReset.Click
        If Me.pg_Parameters.SelectedObject Is Nothing OrElse _
            Me.pg_Parameters.SelectedGridItem Is Nothing Then Exit Sub
        ' ResetSelectedProperty reaches FilterPropertyDescriptor.ResetValue, which writes the
        ' default. The value-changed handler is then called directly, with Nothing for both
        ' arguments, so the reset is handled the same way as a grid edit.
        Me.pg_Parameters.ResetSelectedProperty()
        Me.pg_Parameters_PropertyValueChanged(Nothing, Nothing)
    End Sub

    Private Sub miParameterHelp_Click(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) _
                                      Handles miParameterHelp.Click
        If Me.pg_Parameters.SelectedObject Is Nothing OrElse _
            Me.pg_Parameters.SelectedGridItem Is Nothing Then Exit Sub
        Dim p As Parameter = CType(Me.pg_Parameters.SelectedGridItem.PropertyDescriptor, FilterPropertyDescriptor).Parameter
        Dim s As String
        ' For an optional int x with default 0 the text is "optional int parameter x", then
        ' "default value: 0", a blank line and the description; a required parameter has no
        ' default line.
        If p.Optional Then
            s = "optional " & p.Type.ToString & " parameter " & p.Name
            If p.Default <> "" Then s &= vbNewLine & "default value: " & p.Default
            s &= vbNewLine & vbNewLine & p.Description
        Else
            s = p.Type.ToString & " parameter " & p.Name & vbNewLine & vbNewLine & p.Description
        End If
        Msg.Show(s, p.Name, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Registers each function defined in the text as a filter in the User category and returns
    ''' True when at least one new filter was added, otherwise False.
    ''' </summary>
    Public Function AddUserFunctions(ByVal s As String) As Boolean
        ' Text from "#" to the end of a line is stripped first, so commented-out definitions are
        ' not picked up. A bare "#" at a line end stays, because the pattern needs at least one
        ' character after it.
        If Str.Contains(s, "#") AndAlso Regex.Match(s, "#.+?$", RegexOptions.Multiline).Success Then
            s = Regex.Replace(s, "#.+?$", "", RegexOptions.Multiline)
        End If
        ' Matching on "unction" leaves the case of the first letter open. The argument group is
        ' greedy within one line and reaches the last ")" on it: "function MyBlur(clip c, int
        ' radius)" gives the name MyBlur and the arguments "clip c, int radius".
        For Each m As Match In Regex.Matches(s, "unction (?<1>\w+) ?\((?<2>.+)\)")
            Dim f As New Filter
            Dim p As New Plugin
            p.Name = g.GetResource("User")
            f.Plugin = p
            f.Name = m.Result("${1}")
            f.Category = g.GetResource("User")
            ' Arguments are split on commas. Each one that starts with an AviSynthType name
            ' becomes a parameter named by the text after that name and a space, so "int radius"
            ' yields an int parameter radius; an argument without a type prefix adds nothing.
            Dim ss() As String = Regex.Split(m.Result("${2}"), ",")

            For Each sp As String In ss
                sp = sp.Trim(" "c)
                For Each at As AviSynthType In [Enum].GetValues(GetType(AviSynthType))
                    If sp.StartsWith(at.ToString) Then
                        Dim p2 As New Parameter
                        p2.Name = Str.GetRight(sp, at.ToString & " ")
                        p2.Type = at
                        f.Parameters.Add(p2)
                    End If
                Next
            Next

            ' A name that GetFilter already finds, including one added earlier from this same
            ' text, is skipped, so the first definition wins.
            If g.Filters.GetFilter(f.Name) Is Nothing Then
                ' Assigning to the function's name sets its result; if it is never set, the result
                ' stays False.
                AddUserFunctions = True
                g.Filters.Add(f)
                AddKeyword(f.Name)
            End If
        Next
    End Function

    ''' <summary>
    ''' Runs on every key release, so cheap substring checks for "unction" with "{" and for "mport("
    ''' come before any regex work.
    ''' </summary>
    Private Sub CheckForUserFunctions()
        Dim bAdded As Boolean
        Dim s As String = Me.te.Document.TextContent
        If Str.Contains(s, "unction") AndAlso Str.Contains(s, "{") AndAlso AddUserFunctions(s) Then
            bAdded = True
        End If
        ' Only the first import in the script is examined. Its path is the text between the
        ' quotes, matched greedily up to the last "\")" on that line.
        If Str.Contains(s, "mport(") AndAlso Regex.Match(s, "mport\(""" & ".+" & """\)").Success Then
            Dim sD As String = Regex.Match(s, "mport\(""" & "(?<1>.+)" & """\)").Result("${1}")
            ' A path that does not exist is not recorded, so it is tried again on later key
            ' releases. A relative path resolves against the process's current directory.
            If Not Str.Contains(_AlreadyProcessed, "|" & sD & "|") AndAlso File.Exists(sD) Then
                Dim s2 As New Str
                s2.AddFile(sD)
                If AddUserFunctions(s2.Text) Then
                    bAdded = True
                End If
                ' Paths are appended to one string, each between bars, so each imported file is
                ' read once per session.
                _AlreadyProcessed &= "|" & sD & "|"
            End If
        End If
        ' After any addition, the filter tree is rebuilt and the view menu entry at index
        ' g.Settings.FilterView is clicked to apply the chosen view again.
        If bAdded Then
            Me.PopulateFilterTreeNodes()
            Me.cmTreeView.MenuItems(g.Settings.FilterView).PerformClick()
        End If
    End Sub

    Public Function GetSelectedText() As String
        Return te.ActiveTextAreaControl.TextArea.SelectionManager.SelectedText
    End Function

    Private Sub miUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miUndo.Click, miUndoContext.Click
        te.Undo()
    End Sub

    Private Sub miComment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miComment.Click
        ' Sends Ctrl+/ to the text area as a dialog key, so the commenting is done by the editor's
        ' own key binding.
        te.ActiveTextAreaControl.TextArea.ExecuteDialogKey(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.OemQuestion)
    End Sub

    Private Sub Cut()
        ' Copying comes first, so the text is on the clipboard before it is removed.
        Copy()
        RemoveSelectedText()
    End Sub

    Private Sub RemoveSelectedText()
        ' The caret is moved to the selection's start before the removal, so it ends where the
        ' text was rather than past the end of the shortened document.
        SetCaretPosition(GetSelectionStart)
        Me.te.ActiveTextAreaControl.TextArea.SelectionManager.RemoveSelectedText()
    End Sub

    Private Sub SetCaretPosition(ByVal offset As Integer)
        ' Offsets count characters from the start of the document; OffsetToPosition turns one into
        ' a line and column, and Invalidate repaints the caret.
        Me.te.ActiveTextAreaControl.TextArea.Caret.Position = Me.te.Document.OffsetToPosition(offset)
        Me.te.ActiveTextAreaControl.TextArea.Invalidate()
    End Sub

    Private Sub Copy()
        ' With nothing selected, this puts an empty string on the clipboard.
        Clipboard.SetDataObject(GetSelectedText)
    End Sub

    Private Sub Paste()
        ' An image or files on the clipboard hold no text to paste.
        Dim data As IDataObject = Clipboard.GetDataObject
        If Not data.GetDataPresent(GetType(String)) Then Exit Sub
        Paste(CType(data.GetData(GetType(String)), String))
        tbbSave.Enabled = Me.mChanged <> Me.te.Document.TextContent
        miSave.Enabled = Me.mChanged <> Me.te.Document.TextContent
    End Sub

    Private Sub miCutContext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miCutContext.Click
        Cut()
    End Sub

    Private Sub miCopyContext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miCopyContext.Click
        Copy()
    End Sub

    Private Sub miPasteContext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miPasteContext.Click
        Paste()
    End Sub

    ''' <summary>
    ''' Returns the start of the first selection, or the caret's offset when nothing is selected;
    ''' most methods here use it as the caret offset.
    ''' </summary>
    Public Function GetSelectionStart() As Integer
        Dim sel As ICSharpCode.TextEditor.Document.SelectionManager = Me.te.ActiveTextAreaControl.SelectionManager
        If sel.SelectionCollection.Count = 0 Then
            Return Me.te.ActiveTextAreaControl.TextArea.Caret.Offset
        Else
            Dim selection As ICSharpCode.TextEditor.Document.ISelection = sel.SelectionCollection(0)
            Return selection.Offset
        End If
    End Function

    Public Sub Paste(ByVal s As String)
        ' The start is read before inserting, because InsertString replaces any selection and
        ' moves the caret.
        Dim start As Integer = GetSelectionStart()
        Me.te.ActiveTextAreaControl.TextArea.InsertString(s)
        ' The document text is assigned back to itself, replacing the whole content with the same
        ' string, so the caret is set explicitly afterwards.
        Me.te.Document.TextContent = Me.te.Document.TextContent
        ' The caret lands just past the inserted text: inserting "abc" at offset 10 leaves it at
        ' 13.
        Me.te.ActiveTextAreaControl.TextArea.Caret.Position = Me.te.Document.OffsetToPosition(start + s.Length)
        Me.te.ActiveTextAreaControl.TextArea.Invalidate()
        tbbSave.Enabled = Me.mChanged <> Me.te.Document.TextContent
        miSave.Enabled = Me.mChanged <> Me.te.Document.TextContent
    End Sub

    Public Sub PasteAndSelect(ByVal s As String)
        ' The offset is read before Paste moves the caret, so the selection covers exactly the
        ' inserted text: pasting "Blur()" at 10 selects offsets 10 to 16.
        Dim offset As Integer = GetSelectionStart()
        Paste(s)
        SelectText(offset, s.Length)
    End Sub

    Public Sub SelectText(ByVal offset As Integer, ByVal length As Integer)
        Dim p1 As System.Drawing.Point = Me.te.Document.OffsetToPosition(offset)
        Dim p2 As System.Drawing.Point = Me.te.Document.OffsetToPosition(offset + length)
        Dim s As New ICSharpCode.TextEditor.Document.DefaultSelection(Me.te.Document, p1, p2)
        Me.te.ActiveTextAreaControl.SelectionManager.SetSelection(s)
    End Sub

    ''' <summary>
    ''' While the completion list is open, Up and Down move its selection and stop at either end,
    ''' and Enter inserts the chosen filter. Otherwise a period typed after a letter or ")" opens
    ''' the source list. KeyData includes modifiers, so Shift+Up is not caught here.
    ''' </summary>
    Public Sub TextArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If Not Me.mFormCompletion Is Nothing Then
            ' Handled keeps the text area from also moving the caret or breaking the line.
            If e.KeyData = Keys.Up Then
                If Me.mFormCompletion.lb.SelectedIndex > 0 Then
                    Me.mFormCompletion.lb.SelectedIndex -= 1
                End If
                e.Handled = True
            ElseIf e.KeyData = Keys.Down Then
                If Me.mFormCompletion.lb.SelectedIndex < Me.mFormCompletion.lb.Items.Count - 1 Then
                    Me.mFormCompletion.lb.SelectedIndex += 1
                End If
                e.Handled = True
            ElseIf e.KeyData = Keys.Enter Then
                Dim f As Filter = CType(Me.mFormCompletion.lb.SelectedItem, Filter)
                ' With no item selected, Enter is not marked handled, so the text area breaks the
                ' line as usual.
                If Not f Is Nothing Then
                    Dim ol As FilterCollection = GetOverloads(f)
                    ' For an overloaded filter, the index of the chosen overload is stored under
                    ' the filter's name in the settings.
                    If ol.Count > 1 Then
                        g.Settings.LastOverloadedFilter(f.Name) = ol.IndexOf(f)
                    End If
                    ' The typed input right before the caret is selected so that Paste replaces
                    ' it: with input "bl" and the caret at 12, offsets 10 to 12 give way to the
                    ' filter string.
                    SelectText(GetSelectionStart - mFormCompletion.Input.Length, mFormCompletion.Input.Length)
                    Paste(GetFilterString(f))
                    CloseCodeCompletion()
                    e.Handled = True
                End If
            End If
        Else
            ' The check for an offset above 0 protects the Substring below, which reads the one
            ' character before the caret: "clip." opens the list, "1." does not.
            If e.KeyCode = Keys.OemPeriod AndAlso GetSelectionStart() > 0 Then
                Dim t As String = Me.te.Document.TextContent.Substring(GetSelectionStart() - 1, 1)
                If Regex.Match(t, "[a-zA-Z\)]").Success Then
                    ShowCodeCompletion(CompletionKind.Source)
                    mFormCompletion.Input = ""
                    mFormCompletion.SelectItem()
                End If
            End If
        End If

        ' KeyCode ignores modifiers, so the arrow keys skip this with or without Shift; every
        ' other key, Enter and the period included, lets InvokeParameterInfo try to open the tip.
        If e.KeyCode <> Keys.Up AndAlso e.KeyCode <> Keys.Down AndAlso e.KeyCode <> Keys.Left AndAlso e.KeyCode <> Keys.Right Then
            InvokeParameterInfo()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the completion list's Input in step with the typed characters, and opens the filter
    ''' list on Ctrl+Space or the parameter tip on "(".
    ''' </summary>
    Public Sub TextArea_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Not Me.mFormCompletion Is Nothing Then
            Select Case e.KeyChar
                Case ControlChars.Back
                    ' Backspace on an empty Input closes the list; otherwise the last character of
                    ' Input is dropped.
                    If mFormCompletion.Input = "" Then
                        CloseCodeCompletion()
                    Else
                        mFormCompletion.Input = mFormCompletion.Input.Substring(0, mFormCompletion.Input.Length - 1)
                    End If
                Case CChar(" ")
                    ' Space closes the list unless Ctrl is held, since Ctrl+Space is the key that
                    ' opens it.
                    If Not Control.ModifierKeys = Keys.Control Then
                        CloseCodeCompletion()
                    End If
                ' While the list is open, "(" is handled by TextArea_KeyEventHandler, and Input
                ' stays as it is.
                Case CChar("(")
                    'nothing to do
                Case CChar(".")
                    'nothing to do
                Case Else
                    mFormCompletion.Input &= e.KeyChar
            End Select
            ' Backspace and Space may have closed the list above.
            If Not Me.mFormCompletion Is Nothing Then mFormCompletion.SelectItem()
        End If

        If e.KeyChar = CChar(" ") AndAlso Control.ModifierKeys = Keys.Control Then
            ShowCodeCompletion(CompletionKind.Filter)
        ElseIf e.KeyChar = CChar("(") Then
            ' The longest filter name that ends right at the caret wins, compared
            ' case-insensitively: with Blur and TemporalBlur both known, "TemporalBlur" before the
            ' caret picks TemporalBlur. No word boundary is checked, so "MyBlur" picks Blur when
            ' only Blur is known.
            Dim tf As Filter = Nothing
            For Each f As Filter In g.Filters
                ' The first test makes sure at least Name.Length characters come before the caret,
                ' keeping Substring inside the text.
                If GetSelectionStart() > f.Name.Length - 1 AndAlso _
                    Me.te.Document.TextContent.Substring(GetSelectionStart() - f.Name.Length, f.Name.Length).ToLower = f.Name.ToLower Then
                    If tf Is Nothing OrElse tf.Name.Length < f.Name.Length Then
                        tf = f
                    End If
                End If
            Next
            If Not tf Is Nothing Then
                ShowParameterInfo(tf, GetCompletionPosition(Me.te.Document.OffsetToPosition(GetSelectionStart)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' On every key release, closes the parameter tip when it no longer applies, rescans for user
    ''' functions and updates the save commands.
    ''' </summary>
    Private Sub TextArea_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim t As String = Me.te.Document.TextContent

        Dim s As String = t.Substring(0, GetSelectionStart())
        s = Str.FixBreak(s)
        ' Only the current line up to the caret is considered; everything before the last line
        ' break is dropped.
        If Str.Contains(s, vbNewLine) Then s = Str.GetRightLast(s, vbNewLine)

        ' AndAlso binds tighter than OrElse. The tip closes when it is open and the line no longer
        ' holds its filter's name followed by "(", or whenever the text after the line's last "("
        ' contains ")", as in "Crop(1, 2)".
        If Not Me.mFormParameterInfo Is Nothing AndAlso Not Str.Contains(s.ToLower, _ParameterInfoFilter.Name.ToLower & "(") OrElse Str.Contains(Str.GetRightLast(s, "("), ")") Then
            CloseParameterInfo()
        End If

        CheckForUserFunctions()

        tbbSave.Enabled = Me.mChanged <> t
        miSave.Enabled = Me.mChanged <> t
    End Sub

    ''' <summary>
    ''' Returns the run of letters and digits right before the caret when some filter name begins
    ''' with it, case-insensitively; otherwise an empty string.
    ''' </summary>
    Private Function GetCodeCompletionInputInit() As String
        Dim s As String = ""

        Dim pos As Integer = GetSelectionStart()
        ' The window grows one character to the left on each pass and stops at the first character
        ' that is not a letter or digit, which is then cut off. For "x = Blu" the passes see "u",
        ' "lu", "Blu" and " Blu", which leaves "Blu". If the run reaches the start of the document
        ' the whole prefix is kept, and at offset 0 the result is empty.
        For i As Integer = 1 To pos
            s = Me.te.Document.TextContent.Substring(pos - i, i)
            If Not Regex.Match(s, "^[a-zA-Z0-9].?").Success Then
                s = s.Substring(1)
                Exit For
            End If
        Next

        ' An empty run matches every name, so it comes back as an empty string either way.
        For Each f As Filter In g.Filters
            If f.Name.ToLower.StartsWith(s.ToLower) Then
                Return s
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Returning True marks the character as handled, so the text area does not insert it.
    ''' Ctrl+Space is swallowed this way, so no space is typed when the filter list opens; any other
    ''' case falls through with False.
    ''' </summary>
    Private Function TextArea_KeyEventHandler(ByVal c As Char) As Boolean
        If Control.ModifierKeys = Keys.Control AndAlso c = CChar(" ") Then
            Return True
        End If
        ' With the list open, "(" completes the selected name: input "bl" at offset 12 with Blur
        ' selected turns offsets 10 to 12 into "Blur(", and the tip is anchored at 12 + 4 + 1 - 2
        ' = 15, just after the parenthesis. The "(" is consumed even when no item is selected.
        If Not Me.mFormCompletion Is Nothing AndAlso c = CChar("(") Then
            Dim f As Filter = CType(Me.mFormCompletion.lb.SelectedItem, Filter)
            If Not f Is Nothing Then
                Dim iLen As Integer = Me.mFormCompletion.Input.Length
                Dim iSel As Integer = GetSelectionStart()
                SelectText(iSel - iLen, iLen)
                Paste(f.Name & "(")
                CloseCodeCompletion()
                ShowParameterInfo(f, GetCompletionPosition(Me.te.Document.OffsetToPosition(iSel + f.Name.Length + 1 - iLen)))
                ' The tip is then shifted 5 pixels to the left of that anchor.
                Me.mFormParameterInfo.Left -= 5
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Any open tip is closed first. The tip shows the filter's name above its parameters and, as
    ''' the list does, opens one font height below position, the screen point of a caret line's top,
    ''' so the typed line stays visible. Focusing the editor again keeps the keyboard there.
    ''' </summary>
    Private Sub ShowParameterInfo(ByVal f As Filter, ByVal position As Point)
        CloseParameterInfo()
        _ParameterInfoFilter = f
        mFormParameterInfo = New fTip
        ' An owned form stays in front of its owner and is minimised and closed along with it.
        mFormParameterInfo.Owner = Me
        mFormParameterInfo.lText.Text = f.Name & vbCrLf & g.GetParameterText(f)
        mFormParameterInfo.AdjustSize()
        mFormParameterInfo.Left = position.X
        mFormParameterInfo.Top = position.Y + te.Font.Height
        mFormParameterInfo.Show()
        te.Focus()
    End Sub

    ''' <summary>
    ''' Opens the tip when none is open and the last "(" on the line before the caret is unclosed
    ''' and follows a known filter name, case-insensitively: "x = Crop(1, " shows Crop's tip,
    ''' "x = Crop(1) " none.
    ''' </summary>
    Private Sub InvokeParameterInfo()
        If Not Me.mFormParameterInfo Is Nothing Then Exit Sub
        Dim pos As Integer = GetSelectionStart()
        Dim s As String = Me.te.Document.TextContent.Substring(0, pos)
        ' LastIndexOf gives -1 when there is no line feed, so the whole text before the caret is
        ' kept.
        s = s.Substring(s.LastIndexOf(vbLf) + 1)
        If Not Str.Contains(s, "(") OrElse Str.Contains(Str.GetRightLast(s, "("), ")") Then Exit Sub
        ' The name is the run of word characters directly before that "(", so "Crop (" with a
        ' space yields an empty name.
        Dim f As Filter = g.Filters.GetFilter(Regex.Match(Str.GetLeftLast(s, "("), "\w+$").Value)
        If Not f Is Nothing Then
            ' The anchor is the "(" itself: in "x = Crop(1, " the text after it, "1, ", has length
            ' 3, so the tip is placed at the caret offset minus 4.
            ShowParameterInfo(f, GetCompletionPosition(Me.te.Document.OffsetToPosition(pos - Str.GetRightLast(s, "(").Length - 1)))
        End If
    End Sub

    Private Sub TextArea_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Set by SetTextFromCurrentFilter during its paste, so that edit's own selection changes
        ' are ignored here.
        If Me.mBlock_SelectionChanged Then
            Exit Sub
        End If
        Dim s As String = GetSelectedText()
        Me.miCopy.Enabled = s <> ""
        Me.miCut.Enabled = s <> ""
        Me.miCopyContext.Enabled = s <> ""
        Me.miCutContext.Enabled = s <> ""
        Me.tbbCopy.Enabled = s <> ""
        Me.tbbCut.Enabled = s <> ""
        ' SetParameterGrid is not called while the left button is held, so dragging a selection
        ' leaves the grid alone. When it returns True the Parameters tab is brought forward;
        ' otherwise the preview, help and editor buttons are hidden.
        If Control.MouseButtons <> Windows.Forms.MouseButtons.Left AndAlso SetParameterGrid() Then
            Me.dp_DockPanel.SelectedTab = Me.dcParameters
            Me.bFilterPreview.Visible = True
            Me.bFilterHelp.Visible = True
        Else
            Me.bFilterPreview.Visible = False
            Me.bFilterHelp.Visible = False
            Me.bFilterEditor.Visible = False
        End If
    End Sub

End Class
