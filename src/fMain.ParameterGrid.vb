#Region " Imports "

Imports AVSEdit.AVIFile
Imports System
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Imports Microsoft.Win32

Imports WeifenLuo.WinFormsUI


Imports ICSharpCode.TextEditor
Imports ICSharpCode.TextEditor.Actions
Imports ICSharpCode.TextEditor.Document
Imports ICSharpCode.TextEditor.Searching

#End Region

#Region " fMain : Droplist "

Partial Public Class fMain : Inherits System.Windows.Forms.Form

#Region " Fields "

    ' Set while cbGridObjects is filled, so that its SelectedIndexChanged doesn't pick an overload.
    Dim mBlock_GridObjectsChanged As Boolean

#End Region

    ''' <summary>
    ''' Shows the selected call in the grid. The remembered overload of the filter is cloned into
    ''' _CurrentFilter, so g.Filters keeps no values. For "LanczosResize(640, taps=4)" the clip
    ''' stays empty, target_width gets 640 and taps gets 4; a parameter that the call doesn't give
    ''' takes its default. Returns False for a selection that is no call.
    ''' </summary>
    Public Function SetParameterGrid() As Boolean
        Dim fi As Filter = GetFilterParametersIncluded()
        If fi Is Nothing Then Return False

        Dim ol As FilterCollection = GetOverloads(fi)
        _CurrentFilter = CType(g.GetRefTypeClone(GetLastFilter(ol)), Filter)

        Dim positional As New ArrayList
        For Each a As String In SplitArguments(Str.GetLeftLast(Str.GetRight(GetSelectedText, "("), ")"))
            ' "name=value" goes to the parameter of that name and is dropped when this overload has
            ' none; "x == y" stays positional.
            Dim m As Match = Regex.Match(a, "^(\w+)\s*=(?!=)(.*)$", RegexOptions.Singleline)
            If m.Success Then
                For Each p As Parameter In _CurrentFilter.Parameters
                    If p.Name.ToLower = m.Groups(1).Value.ToLower Then p.Value = m.Groups(2).Value.Trim
                Next
            Else
                positional.Add(a)
            End If
        Next

        ' A leading clip is taken as left out when the call gives fewer positional values than
        ' there are required parameters, as in "Crop(10, 10, -10, -10)".
        Dim required As Integer
        For Each p As Parameter In _CurrentFilter.Parameters
            If Not p.Optional Then required += 1
        Next
        Dim i As Integer = 0
        If _CurrentFilter.Parameters.Count > 0 AndAlso _CurrentFilter.Parameters(0).Type = AviSynthType.clip AndAlso positional.Count < required Then i = 1

        For n As Integer = 0 To _CurrentFilter.Parameters.Count - 1
            Dim p As Parameter = _CurrentFilter.Parameters(n)
            If p.Value Is Nothing AndAlso n >= i AndAlso positional.Count > 0 Then
                p.Value = CStr(positional(0))
                positional.RemoveAt(0)
                ' A string parameter list takes all quoted values that follow: "a.avi","b.avi".
                Do While p.ParameterList AndAlso p.Type = AviSynthType.string AndAlso positional.Count > 0 AndAlso CStr(positional(0)).StartsWith("""")
                    p.Value &= "," & CStr(positional(0))
                    positional.RemoveAt(0)
                Loop
            End If
            ' Quotes around a single string are dropped; SetTextFromCurrentFilter adds them again.
            If Not p.Value Is Nothing AndAlso p.Value.Length > 1 AndAlso p.Value.StartsWith("""") AndAlso p.Value.IndexOf("""", 1) = p.Value.Length - 1 Then
                p.Value = p.Value.Substring(1, p.Value.Length - 2)
            End If
            ' The descriptor compares Value with Default, so neither may stay Nothing.
            If p.Default Is Nothing Then p.Default = ""
            If p.Value Is Nothing Then p.Value = IIf(n < i, "", p.Default)
        Next

        pg_Parameters.SelectedObject = New FilterDescriptor(_CurrentFilter)

        mBlock_GridObjectsChanged = True
        cbGridObjects.Items.Clear()
        For Each f As Filter In ol
            ' Overloads read plugin::name so they can be told apart.
            f.DisplayFullName = ol.Count > 1
            cbGridObjects.Items.Add(f)
        Next
        cbGridObjects.SelectedIndex = ol.IndexOf(GetLastFilter(ol))
        mBlock_GridObjectsChanged = False

        Dim es As EditorSignatur = GetEditorSignatur()
        If Not es Is Nothing Then bFilterEditor.Text = es.Name
        bFilterEditor.Visible = Not es Is Nothing

        Return True
    End Function

    ''' <summary>
    ''' Splits at the commas that stand outside quotes and brackets: "x, Round(2.5, 1)" gives
    ''' "x" and "Round(2.5, 1)", and """a,b.avi""" stays whole.
    ''' </summary>
    Private Function SplitArguments(ByVal s As String) As ArrayList
        Dim l As New ArrayList
        Dim depth, start As Integer
        Dim quoted As Boolean
        For i As Integer = 0 To s.Length - 1
            Select Case s.Chars(i)
                Case """"c
                    quoted = Not quoted
                Case "("c
                    If Not quoted Then depth += 1
                Case ")"c
                    If Not quoted Then depth -= 1
                Case ","c
                    If Not quoted AndAlso depth = 0 Then
                        l.Add(s.Substring(start, i - start).Trim)
                        start = i + 1
                    End If
            End Select
        Next
        If s.Trim <> "" Then l.Add(s.Substring(start).Trim)
        Return l
    End Function

    ''' <summary>
    ''' The filters of g.Filters with the name of filter, case ignored, in their loaded order.
    ''' </summary>
    Public Function GetOverloads(ByVal filter As Filter) As FilterCollection
        Dim fc As New FilterCollection
        For Each f As Filter In g.Filters
            If f.Name.ToLower = filter.Name.ToLower Then fc.Add(f)
        Next
        Return fc
    End Function

    ''' <summary>
    ''' The overload whose index g.Settings.LastOverloadedFilter keeps for the name, else the first.
    ''' </summary>
    Public Function GetLastFilter(ByVal fc As FilterCollection) As Filter
        Dim o As Object = g.Settings.LastOverloadedFilter(fc(0).Name)
        If Not o Is Nothing AndAlso CInt(o) < fc.Count Then Return fc(CInt(o))
        Return fc(0)
    End Function

    ''' <summary>
    ''' Quotes each value and joins them: {"a.avi", "b.avi"} and "," give """a.avi"",""b.avi""".
    ''' </summary>
    Public Shared Function SplitQuotes(ByVal values() As String, ByVal separator As String) As String
        Return """" & Join(values, """" & separator & """") & """"
    End Function

    ''' <summary>
    ''' The editor whose signature the shown filter's parameters begin with, or Nothing.
    ''' </summary>
    Private Function GetEditorSignatur() As EditorSignatur
        For Each es As EditorSignatur In mEditorSignaturs
            Dim match As Boolean = _CurrentFilter.Parameters.Count >= es.Signatur.Length
            For i As Integer = 0 To es.Signatur.Length - 1
                If match AndAlso _CurrentFilter.Parameters(i).Name.ToLower <> es.Signatur(i) Then match = False
            Next
            If match Then Return es
        Next
        Return Nothing
    End Function

    Private Sub pg_Parameters_PropertyValueChanged(ByVal sender As Object, ByVal e As PropertyValueChangedEventArgs) _
    Handles pg_Parameters.PropertyValueChanged
        SetTextFromCurrentFilter()
    End Sub

    ''' <summary>
    ''' Remembers the chosen overload and shows the selected call again through it.
    ''' </summary>
    Private Sub cbGridObjects_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cbGridObjects.SelectedIndexChanged
        If mBlock_GridObjectsChanged Then Exit Sub
        Dim f As Filter = CType(cbGridObjects.SelectedItem, Filter)
        g.Settings.LastOverloadedFilter(f.Name) = GetOverloads(f).IndexOf(f)
        SetParameterGrid()
    End Sub

    Private Sub bFilterEditor_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bFilterEditor.Click
        Dim es As EditorSignatur = GetEditorSignatur()
        Dim fe As IFilterEditor = CType(Activator.CreateInstance(es.Editor), IFilterEditor)
        fe.Signatur = es
        fe.ShowEditor()
    End Sub

End Class

#End Region
