' Keeps UI strings in two hashtables that share keys: English text, and text in the language named
' by g.Settings.Language. Load fills them from the languages folder, and Save writes them back as
' sorted "key = value" lines. The Translate overloads apply the strings to a form's control tree,
' a toolbar, a menu or list view columns. InitChangedState snapshots both tables so WasModiefied
' can report later edits.
Imports System.Collections.Specialized
Imports System
Imports System.Text

Public Class Translator
    Private mChanged As String

    ''' <summary>
    ''' A key's translation is saved only while the same key also exists in TableEnglish.
    ''' </summary>
    Public TableEnglish As New Hashtable
    Public TableTranslation As New Hashtable

    Public Function GetEnglish(ByVal key As String) As String
        Dim value As String = CStr(TableEnglish.Item(key))
        If value Is Nothing Then Return ""
        Return value
    End Function

    Public Function GetTranslation(ByVal key As String) As String
        Dim value As String = CStr(TableTranslation(key))
        If value Is Nothing Then Return ""
        Return value
    End Function

    Public Sub Save()
        Dim sbEnglisch As New Str, sbTranslation As New Str
        Dim value As String
        Dim col As New ExtendedStringCollection

        ' Entries with an empty key or an empty prepared value are dropped. The rest are sorted as
        ' whole "key = value" strings before being written.
        For Each key As String In TableEnglish.Keys
            value = PrepareToSave(GetEnglish(key))
            If value <> "" AndAlso key <> "" Then
                col.Add(key & " = " & value)
            End If
        Next
        Dim a As String() = col.ToStringArray
        Array.Sort(a)
        For Each key As String In a
            sbEnglisch.Add(key)
        Next

        col.Clear()
        For Each key As String In TableTranslation.Keys
            If TableEnglish.ContainsKey(key) = True Then
                value = PrepareToSave(GetTranslation(key))
                If value <> "" AndAlso key <> "" Then
                    col.Add(key & " = " & value)
                End If
            End If
        Next
        a = col.ToStringArray
        Array.Sort(a)
        For Each key As String In a
            sbTranslation.Add(key)
        Next

        ' Both files are written as UTF-8, and the translation file only when the chosen language
        ' is not English.
        sbEnglisch.Save(Paths.GetApplicationDir & "languages\" & "English.txt", Encoding.UTF8)
        If g.Settings.Language <> "English" Then sbTranslation.Save(Paths.GetApplicationDir & "languages\" & g.Settings.Language & ".txt", Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' Encodes line breaks so each value fits on one line: "a" CRLF "b" becomes
    ''' "a&lt;NewLine&gt;b". A lone CR is encoded too; a lone LF stays.
    ''' </summary>
    Private Function PrepareToSave(ByVal st As String) As String
        Return Replace(Replace(st, vbCrLf, "<NewLine>"), vbCr, "<NewLine>")
    End Function

    ''' <summary>
    ''' Reverses PrepareToSave: literal CRLFs are dropped, then each &lt;NewLine&gt; marker becomes
    ''' CRLF.
    ''' </summary>
    Private Function PrepareToLoad(ByVal value As String) As String
        Return Replace(Replace(value, vbCrLf, ""), "<NewLine>", vbCrLf)
    End Function

    Public Sub Load()
        TableEnglish.Clear()
        TableTranslation.Clear()
        Dim sbEnglish As New Str

        sbEnglish.AddFile(Paths.GetApplicationDir & "languages\" & "English.txt")

        Dim line As String
        For Each line In sbEnglish.Lines
            ' Splits at the first " =" and the first "= ", so "Open = Open file" gives key "Open"
            ' and value "Open file". Lines lacking either marker, such as the empty last line, are
            ' skipped.
            Dim key As String = Str.GetLeft(line, " =")
            Dim value As String = PrepareToLoad(Str.GetRight(line, "= "))
            If key <> "" AndAlso value <> "" Then
                TableEnglish(key) = value
            End If
        Next

        If g.Settings.Language <> "English" Then
            Dim translationTable As New Str
            translationTable.AddFile(Paths.GetApplicationDir & "languages\" & g.Settings.Language & ".txt", Encoding.UTF8)
            For Each key As String In translationTable.Lines
                TableTranslation(Str.GetLeft(key, " =")) = PrepareToLoad(Str.GetRight(key, "= "))
            Next
        End If
    End Sub

    Public Sub SetEnglishPropertiesOnly(ByVal co As Control)
        Dim i As Control
        ' Recurses through all nested controls and sets only tooltips, using each control's Tag as
        ' the English key; Text is left untouched.
        For Each i In co.Controls
            Dim value As String = CStr(i.Tag)

            If value <> "" AndAlso TableEnglish.ContainsKey(value) Then
                g.Tooltip.SetToolTip(i, GetEnglish(value))
            End If

            SetEnglishPropertiesOnly(i)
        Next
    End Sub

    Public Sub SetBothProperties(ByVal co As Control)
        Dim i As Control

        For Each i In co.Controls
            Dim name As String = i.Text

            ' A control whose Name contains an underscore keeps its Text. A trailing colon stays
            ' out of the lookup and is added back, so "File:" is looked up as "File".
            If name <> "" AndAlso Str.Contains(i.Name, "_") = False Then
                Dim value As String
                If name.EndsWith(":") Then
                    value = GetTranslation(name.TrimEnd(":"c))
                    If value <> "" Then i.Text = value & ":"
                Else
                    value = GetTranslation(name)
                    If value <> "" Then i.Text = value
                End If
            End If

            name = CStr(i.Tag)

            If name <> "" Then
                Dim tooltip As String
                tooltip = GetTranslation(name)
                ' Falls back to the English text when the key has no translation.
                If tooltip = "" Then tooltip = GetEnglish(name)
                If tooltip <> "" Then g.Tooltip.SetToolTip(i, tooltip)
            End If

            SetBothProperties(i)
        Next
    End Sub

    Public Sub Translate(ByVal form As Form)
        ' Each call assigns a fresh ToolTip to g.Tooltip, which the setters below fill. Delays are
        ' in milliseconds: popups stay up to 20 seconds and appear after half a second.
        g.Tooltip = New ToolTip
        g.Tooltip.AutoPopDelay = 20000
        g.Tooltip.InitialDelay = 500
        g.Tooltip.ReshowDelay = 1000

        If g.Settings.Language <> "English" Then
            ' A title containing an underscore is not looked up; only its underscores are removed.
            ' Other titles keep their text when no translation exists.
            If Str.Contains(form.Text, "_") = False Then
                Dim tmp As String = GetTranslation(form.Text)
                If tmp <> "" Then form.Text = tmp
            Else
                form.Text = form.Text.Replace("_", "")
            End If

            SetBothProperties(form)
        Else
            SetEnglishPropertiesOnly(form)
        End If

        form.Refresh()
    End Sub

    Public Sub Translate(ByVal toolBar As ToolBar)
        Dim btn As ToolBarButton
        For Each btn In toolBar.Buttons
            ' Same underscore rule as for form titles; other button texts and tooltips go through
            ' g.GetResource.
            If Str.Contains(btn.Text, "_") Then
                btn.Text = btn.Text.Replace("_", "")
            Else
                If btn.Text <> "" Then btn.Text = g.GetResource(btn.Text)
            End If
            If btn.ToolTipText <> "" Then btn.ToolTipText = g.GetResource(btn.ToolTipText)
        Next
    End Sub

    Public Sub Translate(ByVal menu As Menu)
        Dim menuItem As MenuItem

        For Each menuItem In ExtendedMenuItem.GetItems(menu)
            ' Separators are skipped, and a trailing "..." stays out of the lookup: "Open..." is
            ' looked up as "Open" and shown with "..." appended.
            If menuItem.Text <> "-" Then
                If Str.Contains(menuItem.Text, "_") Then
                    menuItem.Text = menuItem.Text.Replace("_", "")
                Else
                    If menuItem.Text.EndsWith("...") Then
                        menuItem.Text = g.GetResource(Str.GetLeft(menuItem.Text, "...")) & "..."
                    Else
                        menuItem.Text = g.GetResource(menuItem.Text)
                    End If
                End If
            End If
        Next
    End Sub

    Public Sub Translate(ByVal listView As ListView)
        Dim h As ColumnHeader
        For Each h In listView.Columns
            h.Text = g.GetResource(h.Text)
        Next
    End Sub

    Public Sub InitChangedState()
        mChanged = GetChangeValue()
    End Sub

    ''' <summary>
    ''' WasModiefied compares this concatenation of all keys and values with the string
    ''' InitChangedState stored.
    ''' </summary>
    Private Function GetChangeValue() As String
        Dim value As New StringBuilder
        For Each key As String In TableEnglish.Keys
            value.Append(key)
            value.Append(CStr(TableEnglish.Item(key)))
        Next

        For Each key As String In TableTranslation.Keys
            value.Append(key)
            value.Append(CStr(TableTranslation.Item(key)))
        Next

        Return value.ToString
    End Function

    Public ReadOnly Property WasModiefied() As Boolean
        Get
            Return mChanged <> GetChangeValue()
        End Get
    End Property

    Public Function GetKeys() As StringCollection
        GetKeys = New StringCollection
        For Each key As String In TableEnglish.Keys
            GetKeys.Add(key)
        Next
    End Function

    Public Function ContainsKey(ByVal key As String) As Boolean
        Return TableEnglish.ContainsKey(key)
    End Function

    ''' <summary>
    ''' Empty keys are ignored. A stored Nothing value later reads back as "" through GetEnglish or
    ''' GetTranslation.
    ''' </summary>
    Public Sub SetEnglisch(ByVal key As String, ByVal value As String)
        If key <> "" Then
            TableEnglish.Item(key) = value
        End If
    End Sub

    Public Sub SetTranslation(ByVal key As String, ByVal value As String)
        If key <> "" Then
            TableTranslation.Item(key) = value
        End If
    End Sub

    Public Sub RemoveKey(ByVal key As String)
        TableEnglish.Remove(key)
        TableTranslation.Remove(key)
    End Sub
End Class
