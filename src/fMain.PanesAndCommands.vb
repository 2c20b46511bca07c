' Handles the main form's panes and commands: the filter tree (insertion, help, three views), the
' profiles list of named script snippets, the completion and parameter-info popups, previews, and
' file New/Open/Save with change tracking. Change tracking rests on mChanged, which holds the text
' as last loaded or saved; comparing it with te.Document.TextContent decides whether the save
' controls are enabled and whether SaveNotCanceled asks the user. The popups live in
' mFormCompletion and mFormParameterInfo and are closed before a new list opens, on mouse-down in
' the text area, and when the form moves. The View menu handlers only show node arrays that
' PopulateFilterTreeNodes built and stored on g.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports ICSharpCode.TextEditor
Imports System.Windows.Forms

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region " Filter Context "

    Private Sub ShowFilterHelp(ByVal fi As Filter)
        If fi Is Nothing Then Exit Sub
        ' The help page is chosen by folder and file name. Filters whose plugin is named "Core"
        ' use CoreFilters and all others use ExternalFilters, followed by Helpfile and ".htm". For
        ' example, a core filter with Helpfile "Crop" gives "CoreFilters/Crop.htm".
        If fi.Plugin.Name <> "Core" Then
            g.ShowHelp("ExternalFilters/" & fi.Helpfile & ".htm")
        Else
            g.ShowHelp("CoreFilters/" & fi.Helpfile & ".htm")
        End If
    End Sub

#End Region

#Region " Plugin Context "

    ''' <summary>
    ''' Trims the selection at "(" with Str.GetLeft and returns the first plugin, across all
    ''' plugins, holding a filter with exactly that name; the comparison is case-sensitive. With no
    ''' match the function ends without a Return and yields Nothing.
    ''' </summary>
    Private Function GetPlugin() As Plugin
        Dim selectedText As String = GetSelectedText()
        If Str.Contains(selectedText, "(") Then selectedText = Str.GetLeft(selectedText, "(")

        For Each Plugin As Plugin In g.Plugins
            For Each Filter As Filter In Plugin.Filters
                If Filter.Name = selectedText Then Return Plugin
            Next Filter
        Next Plugin
    End Function

#End Region

#Region " Split "

    ''' <summary>
    ''' The popups are placed in screen coordinates when they open, so after the form moves they
    ''' would no longer sit at the caret; both are closed instead.
    ''' </summary>
    Private Sub AVS_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.LocationChanged
        CloseCodeCompletion()
        CloseParameterInfo()
    End Sub

#End Region

#Region " Profiles Pane "

    '***********************************************************************************************************
    ' Profiles
    '***********************************************************************************************************

    'Load Profile
    Private Sub bLoadProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bLoadProfile.Click
        If lbProfiles.SelectedListItem IsNot Nothing Then
            ' Loading replaces the whole text with the profile's stored string, whereas
            ' bPasteProfile inserts it through PasteAndSelect.
            te.Document.TextContent = lbProfiles.SelectedListItem.String
            te.Focus()
        End If
    End Sub

    'Save Profile
    Private Sub bSaveProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bSaveProfile.Click
        ' A profile needs both a name and non-empty text. The non-short-circuit And evaluates both
        ' sides either way.
        If tbNameProfile.Text <> "" And te.Document.TextContent <> "" Then
            Dim name As String = tbNameProfile.Text
            ' An entry with exactly the same name is removed first, so saving under an existing
            ' name overwrites that profile instead of adding a duplicate.
            If lbProfiles.FindStringExact(name) > -1 Then lbProfiles.Items.RemoveAt(lbProfiles.FindStringExact(name))
            lbProfiles.Add(New ListItem(name, te.Document.TextContent))
        End If
        te.Focus()
    End Sub

    'Save Selection Profile
    Private Sub bSaveSelectionProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bSaveSelectionProfile.Click
        ' Works like bSaveProfile, but only the current selection is stored, and GetSelectedText
        ' is read again for the stored value.
        If tbNameProfile.Text <> "" And GetSelectedText() <> "" Then
            Dim name As String = tbNameProfile.Text
            If lbProfiles.FindStringExact(name) > -1 Then lbProfiles.Items.RemoveAt(lbProfiles.FindStringExact(name))
            lbProfiles.Add(New ListItem(name, GetSelectedText))
        End If
        te.Focus()
    End Sub

    'Paste Profile
    Private Sub bPasteProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bPasteProfile.Click
        If lbProfiles.SelectedListItem IsNot Nothing Then PasteAndSelect(lbProfiles.SelectedListItem.String)
        te.Focus()
    End Sub

    'Delete Profile
    Private Sub bDeleteProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bDeleteProfile.Click
        lbProfiles.DeleteSelectedItem()
        te.Focus()
    End Sub

    'Enabling and disabling save buttons
    Private Sub tbNameProfile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles tbNameProfile.TextChanged
        ' The save buttons follow only whether a name is typed; the check for non-empty text
        ' happens when they are clicked.
        bSaveProfile.Enabled = tbNameProfile.Text <> ""
        bSaveSelectionProfile.Enabled = tbNameProfile.Text <> ""
    End Sub

    'DoubleClick on Profile
    Private Sub lbProfiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles lbProfiles.DoubleClick
        ' Reuses the load handler, including its check that an item is selected.
        bLoadProfile.PerformClick()
    End Sub

    'SelectedIndexChanged on Profiles
    Private Sub lbProfiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles lbProfiles.SelectedIndexChanged

        ' Copying the name into tbNameProfile raises its TextChanged handler, which updates the
        ' two save buttons as well.
        tbNameProfile.Text = lbProfiles.Text

        'Enabling and disabling load buttons
        bDeleteProfile.Enabled = lbProfiles.SelectedIndex > -1
        bLoadProfile.Enabled = lbProfiles.SelectedIndex > -1
        bPasteProfile.Enabled = lbProfiles.SelectedIndex > -1

        'Preview 
        Try
            ' When nothing is selected, or the item is not a ListItem, the cast or the member
            ' access fails and the Catch clears the preview.
            tbPreviewProfile.Text = Str.FixBreak(CType(lbProfiles.SelectedItem, ListItem).String)
        Catch
            tbPreviewProfile.Text = ""
        End Try

    End Sub

#End Region

#Region " Filter View "

    Private Sub tvFilters_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) _
    Handles tvFilters.MouseUp

        ' Just to make sure, the node selected is the clicked one
        Dim Loc As New Point(e.X, e.Y)
        ' A right click does not change a TreeView's SelectedNode by itself, so context-menu
        ' commands such as miTreeViewHelp would act on an older node. Clicking empty space gives
        ' Nothing, which clears the selection.
        Dim Node As TreeNode = tvFilters.GetNodeAt(Loc)
        tvFilters.SelectedNode = Node

    End Sub

    Private Sub tvFilters_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles tvFilters.DoubleClick
        If tvFilters.SelectedNode Is Nothing Then Exit Sub
        ' Category and plugin nodes built by PopulateFilterTreeNodes have no Tag, so for them the
        ' cast gives Nothing and nothing is inserted.
        Dim filter As Filter = CType(tvFilters.SelectedNode.Tag, Filter)
        If filter Is Nothing Then Exit Sub
        Dim fc As FilterCollection = GetOverloads(filter)

        ' For a filter with several overloads, the position of the chosen one within GetOverloads'
        ' collection is remembered under the filter's name.
        If fc.Count > 1 Then g.Settings.LastOverloadedFilter(filter.Name) = fc.IndexOf(filter)

        Dim filterString As String = GetFilterString(filter)
        ' When the selection starts at the very end of the text, a CRLF is appended after the
        ' call.
        If te.Document.TextContent.Length = GetSelectionStart() Then filterString += vbCrLf

        ' mBlock_SelectionChanged is True only while Paste and the focus change run, and is reset
        ' afterwards.
        mBlock_SelectionChanged = True
        Paste(filterString)
        te.Focus()
        mBlock_SelectionChanged = False
    End Sub

    ''' <summary>
    ''' Builds a call template from the required parameters only; optional ones are left out. A
    ''' string parameter with a default is quoted, and one without a default shows its bare name.
    ''' Any other type shows its default, or else its name.
    ''' </summary>
    Private Function GetFilterString(ByVal filter As Filter) As String
        If filter Is Nothing Then Return ""

        ' Example: a filter "Trim" with a required clip "c" (no default), a required int "first"
        ' with default "0", and an optional "last" gives "Trim(c,0)".
        Dim result As String = filter.Name & "("
        For Each p As Parameter In filter.Parameters
            If p.Optional = False Then
                Select Case p.Type
                    Case AviSynthType.string
                        Dim value As String = p.Default
                        If value = "" Then
                            result += p.Name & ","
                        Else
                            result += """" & value & ""","
                        End If
                    Case Else
                        Dim value As String = p.Default
                        If value = "" Then value = p.Name
                        result += value & ","
                End Select
            End If
        Next
        ' Removes the trailing comma. With no required parameters, "Name(" becomes "Name()".
        result = result.TrimEnd(","c)
        result += ")"
        Return result
    End Function

#End Region

#Region " Preview "

    '***********************************************************************************************************
    ' Preview
    '***********************************************************************************************************

    Public Function GetClips() As String()
        ' Collects distinct names on the left of "=", with spaces removed and lines split on CRLF.
        ' A name is skipped if it holds "(" or if the line assigns it a string literal. For
        ' example, "v = AviSource(...)" gives "v", while a line like t = "abc" gives nothing.
        Dim clips As New ExtendedStringCollection
        For Each line As String In Split(te.Document.TextContent, vbCrLf)
            line = line.Replace(" ", "")
            Dim name As String = Str.GetLeft(line, "=")
            ' After the spaces are removed, a string assignment reads as name followed by =" with
            ' no gap, so this one Contains test catches it.
            If name <> "" AndAlso Not Str.Contains(name, "(") AndAlso Not clips.Contains(name) AndAlso Not Str.Contains(line, name & "=""") Then clips.Add(name)
        Next
        Return clips.ToStringArray
    End Function

    ''' <summary>
    ''' Same scan as GetClips, except that names assigned string literals are kept too.
    ''' </summary>
    Public Function GetVariables() As String()
        Dim vars As New ExtendedStringCollection
        For Each line As String In Split(te.Document.TextContent, vbCrLf)
            line = line.Replace(" ", "")
            Dim name As String = Str.GetLeft(line, "=")
            If name <> "" AndAlso Not Str.Contains(name, "(") AndAlso Not vars.Contains(name) Then vars.Add(name)
        Next
        Return vars.ToStringArray
    End Function

    ''' <summary>
    ''' Accepts only a selection that looks like one complete call. It must end with ")", and the
    ''' text before the last "(" must be a single word without parentheses or spaces. "Blur(1.0)"
    ''' gives "Blur". "Blur(Sharpen(1))" gives Nothing, because the text before the last "(" is
    ''' "Blur(Sharpen". The filter name is matched case-insensitively, and the first hit wins.
    ''' </summary>
    Private Function GetFilterParametersIncluded() As Filter
        Dim selectedText As String = GetSelectedText()
        If selectedText = "" Then Return Nothing
        If Not selectedText.EndsWith(")") Then Return Nothing
        Dim name As String = Str.GetLeftLast(selectedText, "(")
        If name = "" Then Return Nothing
        If Str.Contains(name, "(") Then Return Nothing
        If Str.Contains(name, ")") Then Return Nothing
        If Str.Contains(name, " ") Then Return Nothing

        For Each fi As Filter In g.Filters
            If fi.Name.ToLower = name.ToLower Then Return fi
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Widens the selection to the word around it. The start moves left one character at a time
    ''' while the span still matches ^\w+$, then the end moves right in the same way, and the last
    ''' matching span becomes the name. In "x=Blur(1)" with the caret inside Blur, the scans stop at
    ''' "=" and "(" and give "Blur". A Substring past either end of the text throws, and the empty
    ''' Catch ends that scan. With no matching filter the function returns Nothing by default.
    ''' </summary>
    Private Function GetFilterFromSelectedText() As Filter
        Dim pos1 As Integer = GetSelectionStart()
        Dim selectedText As String = GetSelectedText()
        Dim pos2 As Integer = pos1 + selectedText.Length
        Dim funcString As String
        Dim name As String = selectedText

        'Go from me to the left
        Try
            Do
                pos1 -= 1
                funcString = te.Document.TextContent.Substring(pos1, pos2 - pos1)
                If Regex.Match(funcString, "^\w+$").Success Then name = funcString Else Exit Do
            Loop
        Catch e As Exception
        End Try

        'Go from me to the right
        pos1 += 1
        ' The step just above undoes the last left move, which stopped on a non-word character or
        ' at -1. This puts pos1 back on the first character of the word before the right scan
        ' begins.
        Try
            Do
                pos2 += 1
                funcString = te.Document.TextContent.Substring(pos1, pos2 - pos1)
                If Regex.Match(funcString, "^\w+$").Success Then name = funcString Else Exit Do
            Loop
        Catch e As Exception
        End Try

        'Finally return the filter
        For Each filter As Filter In g.Filters
            If filter.Name.ToLower = name.ToLower Then Return filter
        Next

    End Function

    Private Sub miPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles miPreview.Click
        Dim form As New fPreview(te.Document.TextContent)
        ' A script that can't be opened has closed the preview already, after its message.
        If form.IsDisposed Then Exit Sub
        form.Owner = Me
        form.Show()
    End Sub

    ''' <summary>
    ''' The script is written to the temp folder and handed on quoted, so g.Run splits the command
    ''' line after ".exe".
    ''' </summary>
    Private Sub miExternalPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles miExternalPreview.Click
        Dim path As String = Paths.GetApplicationDir() & "temp\ExternalPreview.avs"
        Dim script As New Str(te.Document.TextContent)
        ' If the temporary script cannot be written, no external program is launched.
        If script.Save(path) = False Then Exit Sub
        g.Run(g.GetResource("External Preview"), """" & g.Settings.ExternalPreview & """ """ & path & """")
    End Sub

#End Region

#Region " Events "

    Private Sub tvFilters_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles tvFilters.KeyUp
        ' Enter inserts the selected filter just as a double-click does; the handler ignores its
        ' arguments, so Nothing is passed.
        If e.KeyCode = Keys.Enter Then tvFilters_DoubleClick(Nothing, Nothing)
    End Sub

    Private Function GetCompletionPosition(ByVal lineColumnPos As Point) As Point
        Dim textArea As ICSharpCode.TextEditor.TextArea = te.ActiveTextAreaControl.TextArea
        Dim y As Integer = lineColumnPos.Y * textArea.TextView.FontHeight - textArea.VirtualTop.Y - 1
        Dim p As New Point(textArea.TextView.GetDrawingXPos(textArea.Caret.Position.Y, lineColumnPos.X) + textArea.TextView.DrawingPosition.X, y + textArea.TextView.DrawingPosition.Y)
        Return te.PointToScreen(p)
    End Function

    Private Sub ShowCodeCompletion(ByVal offset As Integer)
        CloseCodeCompletion()
        mFormCompletion = New fCompletion
        mFormCompletion.Owner = Me
        Dim completionPos As Point = GetCompletionPosition(te.ActiveTextAreaControl.TextArea.Caret.Position)
        ' A non-zero offset moves the list that many pixels right of the caret column.
        If offset <> 0 Then
            mFormCompletion.Left = completionPos.X + offset
        Else
            mFormCompletion.Left = completionPos.X
        End If
        ' The list is placed one font height below the caret line's top, so it opens under the
        ' text being typed.
        mFormCompletion.Top = completionPos.Y + te.Font.Height
        mFormCompletion.Refresh()
        mFormCompletion.Show()
        mFormCompletion.Input = GetCodeCompletionInputInit()
        mFormCompletion.SelectItem()
        ' Activating this form again and focusing the editor keep the keyboard in the editor while
        ' the list stays open; Mono leaves the focus in the list on Activate alone.
        Me.Activate()
        te.Focus()
    End Sub

    ''' <summary>
    ''' With no popup open the field is Nothing, and the empty Catch makes the call harmless. The
    ''' field is reset to Nothing only when Close and Dispose both succeed. CloseParameterInfo
    ''' follows the same pattern.
    ''' </summary>
    Public Sub CloseCodeCompletion()
        Try
            mFormCompletion.Close()
            mFormCompletion.Dispose()
            mFormCompletion = Nothing
        Catch
        End Try
    End Sub

    Public Sub CloseParameterInfo()
        Try
            mFormParameterInfo.Close()
            mFormParameterInfo.Dispose()
            mFormParameterInfo = Nothing
        Catch
        End Try
    End Sub

    Private Sub TextArea_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A click moves the caret away from the point where the popups were opened.
        CloseCodeCompletion()
        CloseParameterInfo()
    End Sub

    Private Sub TextArea_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Releasing the mouse may have changed the selection, so the selection handler is run
        ' directly.
        TextArea_SelectionChanged(Nothing, Nothing)
    End Sub

    Private Sub miCommentContext_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles miCommentContext.Click
        ' Sends Ctrl with OemQuestion as a dialog key, so the action is whatever te's text area
        ' binds to that key.
        te.ActiveTextAreaControl.TextArea.ExecuteDialogKey(Keys.OemQuestion Or Keys.Control)
    End Sub

    Private Sub miExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles miExit.Click
        Close()
    End Sub

    Private Sub miCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles miCopy.Click
        Copy()
    End Sub

    Private Sub miCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles miCut.Click
        Cut()
    End Sub

    Private Sub miPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles miPaste.Click
        Paste()
        ' As in Open, CheckForUserFunctions runs once the new text is in place.
        CheckForUserFunctions()
    End Sub

    Private Sub miForum_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        g.Run("Forum", "http://www.forum.example/board/")
    End Sub

    Private Sub bFilterHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bFilterHelp.Click
        Try
            ' Works only when the selection is a full "Name(...)" call. Otherwise
            ' GetFilterParametersIncluded gives Nothing, and any exception in this chain is
            ' swallowed, so the button does nothing.
            ShowFilterHelp(GetLastFilter(GetOverloads(GetFilterParametersIncluded())))
        Catch
        End Try
    End Sub

    Private Sub dp_DockPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles dp_DockPanel.Resize
        ' bFilterEditor spans the full width of pg_Parameters. Preview and help share that width
        ' as two halves minus 2, with a 4-pixel gap. For a width of 201: 201/2-2 = 98.5, CInt
        ' rounds it to even 98, and help starts at Left+102.
        bFilterPreview.Left = pg_Parameters.Left
        bFilterEditor.Left = pg_Parameters.Left
        bFilterEditor.Width = pg_Parameters.Width
        bFilterPreview.Width = CInt(pg_Parameters.Width / 2 - 2)
        bFilterHelp.Left = pg_Parameters.Left + bFilterPreview.Width + 4
        bFilterHelp.Width = bFilterPreview.Width
    End Sub

    ''' <summary>
    ''' Previews the script up to the end of the selection, with its last line cut down to the
    ''' selected expression. For "b=a+Blur(1)" with Blur(1) selected, the target "b" is dropped,
    ''' "a+" ends with "+", and the last line becomes Blur(1) alone.
    ''' </summary>
    Private Sub bFilterPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bFilterPreview.Click
        Dim content As String = Str.GetLeft(te.Document.TextContent, GetSelectionStart() + GetSelectedText.Length)
        content = content.TrimEnd(CChar(vbLf))

        ' Splitting on LF alone leaves any CR at the end of earlier lines, and Join with LF puts
        ' the text back unchanged except for the last line.
        Dim lines() As String = Split(content, vbLf)
        Dim line As String = lines(lines.Length - 1)


        'Get variable at the left
        Dim left As String = Str.GetLeft(line, "=")
        ' Removes a plain assignment target so that the last line is a bare expression, which the
        ' preview can show.
        If left <> "" AndAlso Not Str.Contains(left, "(") Then line = Str.GetRight(line, "=")

        'Verify (modify) the select text
        left = Str.GetLeftLast(line, GetSelectedText)
        If left.EndsWith("+") Or left.EndsWith("+ ") Then line = GetSelectedText()

        lines(lines.Length - 1) = line
        content = Join(lines, vbLf)

        Dim form As New fPreview(content)
        If form.IsDisposed Then Exit Sub
        form.Owner = Me
        form.Show()
        te.Focus()
    End Sub

    Private Sub miFilterList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miFilterList.Click
        ShowCodeCompletion(CompletionKind.Filter)
    End Sub

#End Region

#Region " View "

    ''' <summary>
    ''' The arrays are the ones PopulateFilterTreeNodes stored. Nodes.Clear detaches the nodes shown
    ''' before, which lets the same TreeNode objects be added again on a later switch of view.
    ''' </summary>
    Private Sub PopulateFilters(ByVal filters() As TreeNode)
        tvFilters.Nodes.Clear()
        tvFilters.BeginUpdate()
        tvFilters.Nodes.AddRange(filters)
        tvFilters.ImageList = il16
        tvFilters.EndUpdate()
    End Sub

    Private Sub miViewAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miViewAll.Click
        PopulateFilters(g.FilterTreeNodesAll)
        ' The chosen view is stored as the index of the checked radio item in cmTreeView.
        g.Settings.FilterView = cmTreeView.GetIndexOfCheckedRadioSubItem()
    End Sub

    Private Sub miViewByCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miViewByCategory.Click
        PopulateFilters(g.FilterTreeNodesByCategory)
        g.Settings.FilterView = cmTreeView.GetIndexOfCheckedRadioSubItem()
    End Sub

    Private Sub miViewByPlugin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miViewByPlugin.Click
        PopulateFilters(g.FilterTreeNodesByPlugin)
        g.Settings.FilterView = cmTreeView.GetIndexOfCheckedRadioSubItem()
    End Sub

    Private Sub miTreeViewHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles miTreeViewHelp.Click
        Try
            ' No selected node or a Tag that is not a Filter ends in the empty Catch; a category
            ' node's Nothing Tag makes ShowFilterHelp return at once.
            Dim tn As TreeNode = tvFilters.SelectedNode
            Dim filter As Filter = CType(tn.Tag, Filter)
            ShowFilterHelp(filter)
        Catch
        End Try
    End Sub

#End Region

#Region " File "

    '***********************************************************************************************************
    ' File
    '***********************************************************************************************************

    Private Sub miNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miNew.Click
        ' A Cancel in the save prompt, or a save-as dialog left without a name, keeps the current
        ' text.
        If SaveNotCanceled() = False Then Exit Sub
        te.Document.TextContent = g.GetHeader(g.Settings.Header)
        ' The header counts as unchanged text, so a new script holding only its header is not
        ' treated as modified.
        mChanged = te.Document.TextContent
        mPath = ""
        Me.sbStatusBar.Text = mPath
        te.ActiveTextAreaControl.TextArea.Invalidate()
    End Sub

    Private Sub miOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miOpen.Click
        Me.Update()
        If SaveNotCanceled() = False Then Exit Sub
        Dim ofd As New OpenFileDialog
        ofd.Filter = g.GetResource("AviSynth Scripts") & " (*.avs)|*.avs|" & g.GetResource("All Files") & " (*.*)|*.*"
        ofd.ShowDialog()
        ' A cancelled dialog leaves FileName empty, so nothing opens; the dialog result itself is
        ' not checked.
        If ofd.FileName <> "" Then Open(ofd.FileName)
    End Sub

    Private Sub Open(ByVal path As String)
        Dim script As New Str
        script.AddFile(path)
        ' AddFile ends the text with a line break of its own, which the file doesn't hold.
        te.Document.TextContent = Str.GetLeft(script.Text, script.Text.Length - 2)
        te.ActiveTextAreaControl.TextArea.Invalidate()
        ' mChanged now equals the loaded text, so the two comparisons below come out False and
        ' both save controls are disabled.
        mChanged = te.Document.TextContent
        mPath = path
        Me.sbStatusBar.Text = mPath
        RecentFiles(mPath)
        CheckForUserFunctions()
        tbbSave.Enabled = mChanged <> te.Document.TextContent
        miSave.Enabled = mChanged <> te.Document.TextContent
    End Sub

    Private Sub miSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miSave.Click
        Save()
    End Sub

    Private Sub miSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miSaveAs.Click
        Dim sfd As New SaveFileDialog
        sfd.Filter = g.GetResource("AviSynth Scripts") & " (*.avs)|*.avs|" & g.GetResource("All Files") & " (*.*)|*.*"
        sfd.ShowDialog()
        If sfd.FileName <> "" Then Save(sfd.FileName)
    End Sub

    Private Function Save(ByVal path As String) As Boolean
        If path <> "" Then
            Dim script As New Str(te.Document.TextContent)
            ' mChanged takes the text before FixBreak, so it keeps comparing equal to te's
            ' unchanged text even though the file receives the FixBreak version.
            mChanged = script.Text
            script.Text = script.FixBreak
            script.Save(path)
            mPath = path
            Me.sbStatusBar.Text = mPath
            RecentFiles(mPath)
            tbbSave.Enabled = mChanged <> te.Document.TextContent
            miSave.Enabled = mChanged <> te.Document.TextContent
        End If
    End Function

    Private Function Save() As Boolean
        ' Without a path, the user is asked for one. A cancelled dialog leaves mPath empty, and
        ' the function ends with the default False.
        If mPath = "" Then
            Dim sfd As New SaveFileDialog
            sfd.Filter = g.GetResource("AviSynth Scripts") & " (*.avs)|*.avs|" & g.GetResource("All Files") & " (*.*)|*.*"
            sfd.ShowDialog()
            mPath = sfd.FileName
        End If
        If mPath <> "" Then
            Save(mPath)
            Return True
        End If
    End Function

    Private Function SaveNotCanceled() As Boolean
        ' True means the caller may go on: the text is unchanged, it was saved, or the user chose
        ' No. Cancel, or a save-as dialog left without a name, gives False.
        If mChanged = te.Document.TextContent Then Return True
        Select Case MessageBox.Show(g.GetResource("Save Changes?"), g.GetResource("Save"), _
        MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case System.Windows.Forms.DialogResult.Yes
                Return Save()
            Case System.Windows.Forms.DialogResult.No
                Return True
            Case System.Windows.Forms.DialogResult.Cancel
                Return False
        End Select
    End Function

    Private Sub fMain_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) _
    Handles Me.Closing
        If SaveNotCanceled() Then
            ' Profiles and settings are written only when the close goes ahead; otherwise e.Cancel
            ' keeps the form open.
            g.Settings.Profiles = lbProfiles.GetObjectArray
            Settings.Serialize(g.Settings, mSettingsFile)
        Else
            e.Cancel = True
        End If
    End Sub

#End Region

    Private Sub AddKeyword(ByVal s As String)
        ' The DirectCast throws unless the current strategy is a DefaultHighlightingStrategy. The
        ' word is written into the first rule set's keywords in blue, replacing any color already
        ' set for it.
        Dim h As Document.DefaultHighlightingStrategy = DirectCast(te.Document.HighlightingStrategy, ICSharpCode.TextEditor.Document.DefaultHighlightingStrategy)
        Dim rs As Document.HighlightRuleSet = DirectCast(h.Rules.Item(0), ICSharpCode.TextEditor.Document.HighlightRuleSet)
        rs.KeyWords.Item(s) = New ICSharpCode.TextEditor.Document.HighlightColor(Color.Blue, False, False)
    End Sub

    ''' <summary>
    ''' Set on the first activation, so the Update and Invalidate below run only once.
    ''' </summary>
    Private mActivated As Boolean

    Private Sub fMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.Activated
        If Not mActivated Then
            mActivated = True
            Me.Update()
            te.ActiveTextAreaControl.TextArea.Invalidate()
        End If
        te.Focus()
    End Sub

    Private Sub Language_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The menu item's text is stored as the language name, and the change is applied only at
        ' the next start.
        g.Settings.Language = CType(sender, MenuItem).Text
        Msg.Show(g.GetResource("The changes will be active on next startup"), g.GetResource("Restart"), MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Builds three node arrays over g.Filters: by category, by plugin, and flat. Each grouping
    ''' uses a Hashtable to find a group node and an ArrayList to keep groups in the order they are
    ''' first seen. Every view gets its own TreeNode per filter, since one node cannot sit in two
    ''' trees. Filters of the "Core" plugin get image index 2 and all others 16.
    ''' </summary>
    Private Sub PopulateFilterTreeNodes()
        '
        ' by category
        '
        Dim al As New ArrayList
        Dim h As New Hashtable
        For Each filter As Filter In g.Filters

            ' An empty category is replaced on the Filter object itself, so the change outlasts
            ' this method.
            If filter.Category = "" Then filter.Category = "???"

            If h.ContainsKey(filter.Category) = False Then
                Dim category As New TreeNode(filter.Category)
                category.ImageIndex = 0
                category.SelectedImageIndex = 0
                h.Add(filter.Category, category)
                al.Add(category)
            End If

            Dim tn As New TreeNode
            If filter.Plugin.Name = "Core" Then
                tn.ImageIndex = 2
                tn.SelectedImageIndex = 2
            Else
                tn.ImageIndex = 16
                tn.SelectedImageIndex = 16
            End If
            tn.Tag = filter
            tn.Text = filter.Name
            CType(h(filter.Category), TreeNode).Nodes.Add(tn)
        Next
        g.FilterTreeNodesByCategory = CType(al.ToArray(GetType(TreeNode)), TreeNode())


        '
        ' by plugin
        '
        Dim al2 As New ArrayList
        Dim h2 As New Hashtable
        For Each filter As Filter In g.Filters
            If h2.ContainsKey(filter.Plugin.Name) = False Then
                Dim plugin As New TreeNode()
                plugin.ImageIndex = 0
                plugin.SelectedImageIndex = 0
                plugin.Text = filter.Plugin.Name
                h2.Add(filter.Plugin.Name, plugin)
                al2.Add(plugin)
            End If

            Dim tn As New TreeNode
            If filter.Plugin.Name = "Core" Then
                tn.ImageIndex = 2
                tn.SelectedImageIndex = 2
            Else
                tn.ImageIndex = 16
                tn.SelectedImageIndex = 16
            End If
            tn.Tag = filter
            tn.Text = filter.Name
            CType(h2(filter.Plugin.Name), TreeNode).Nodes.Add(tn)
        Next
        g.FilterTreeNodesByPlugin = CType(al2.ToArray(GetType(TreeNode)), TreeNode())


        '
        ' all
        '
        Dim a3 As New ArrayList
        For Each filter As Filter In g.Filters
            Dim tn As New TreeNode
            If filter.Plugin.Name = "Core" Then
                tn.ImageIndex = 2
                tn.SelectedImageIndex = 2
            Else
                tn.ImageIndex = 16
                tn.SelectedImageIndex = 16
            End If
            tn.Tag = filter
            tn.Text = filter.Name
            a3.Add(tn)
        Next
        g.FilterTreeNodesAll = CType(a3.ToArray(GetType(TreeNode)), TreeNode())
    End Sub

    'Editor functions

    'Profile

End Class
