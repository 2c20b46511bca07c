' Lists a menu's editable leaf items with their key combinations, lets the user rebind one through
' the key-capture dialog, and on OK writes every listed combination into the caller's settings
' list and back onto the matching menu items. Each row carries its combination, tagged with the
' item's ID, from Populate through Edit to bOK_Click.
Imports System.Windows.Forms

Public Class fKeys
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A list row that keeps its key combination beside the displayed text, so the save step reads
    ''' the value rather than parsing the Key column.
    ''' </summary>
    Private Class KeyCombinationListViewItem
        Inherits System.Windows.Forms.ListViewItem

        Private _keyCombination As KeyCombination

        Public Property KeyCombination() As KeyCombination
            Get
                Return Me._keyCombination
            End Get
            Set(ByVal Value As KeyCombination)
                Me._keyCombination = Value
            End Set
        End Property

    End Class

    Public Sub New(ByVal m As Menu, ByVal settings As ArrayList)
        MyBase.New()
        Me.InitializeComponent()
        _Menu = m
        _Settings = settings
    End Sub

    Public _Menu As System.Windows.Forms.Menu
    Public _Settings As ArrayList

    Private Sub Populate()
        Me.lvKeys.Items.Clear()
        For Each item As ExtendedMenuItem In ExtendedMenuItem.GetItems(_Menu)
            ' Skips separators, items with submenus, and items that hide their shortcut or are not
            ' editable.
            If item.Text <> "-" AndAlso item.MenuItems.Count = 0 AndAlso item.ShowShortcut AndAlso item.CanEdit Then
                Dim kc As KeyCombination = item.KeyCombination
                ' Tags the combination with the item's ID; bOK_Click matches on this name to find
                ' the item again.
                kc.Name = item.GetID()
                Dim i As New KeyCombinationListViewItem
                i.KeyCombination = kc
                i.Text = item.GetPath
                i.SubItems.Add(i.KeyCombination.ToString)
                Me.lvKeys.Items.Add(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the key-capture dialog on the first selected row, then takes the dialog's combination
    ''' and refreshes the Key column.
    ''' </summary>
    Private Sub Edit()
        If lvKeys.SelectedItems.Count > 0 Then
            Dim i As KeyCombinationListViewItem = CType(lvKeys.SelectedItems(0), KeyCombinationListViewItem)
            Dim nf As New fKeyCombination(i.KeyCombination)
            nf.ShowDialog()
            i.KeyCombination = nf.KeyCombination
            i.SubItems(1).Text = i.KeyCombination.ToString
            nf.Dispose()
        End If
    End Sub

    Private Sub bEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bEdit.Click
        Edit()
    End Sub

    Private Sub lvKeys_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvKeys.KeyDown
        If e.KeyCode = Keys.Enter Then Edit()
    End Sub

    Private Sub fKeys_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub lvKeys_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvKeys.DoubleClick
        Edit()
    End Sub

    Private Sub fKeys_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        g.Translator.Translate(Me)
        ' Splits the width two thirds to one third, less 12 each; a 300-pixel list gives columns
        ' of 188 and 88.
        lvKeys.Columns.Add(GetResource("Action"), Convert.ToInt32((lvKeys.Width / 3) * 2 - 12), HorizontalAlignment.Left)
        lvKeys.Columns.Add(GetResource("Key"), Convert.ToInt32((lvKeys.Width / 3) - 12), HorizontalAlignment.Left)
        Me.Populate()
        lvKeys.Items(0).Selected = True
    End Sub

    Private Sub bOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bOK.Click
        ' The settings list is rebuilt from the listed rows only. Closing without OK leaves both
        ' the settings and the menu unchanged.
        _Settings.Clear()
        For Each i As KeyCombinationListViewItem In lvKeys.Items
            _Settings.Add(i.KeyCombination)
            For Each item As ExtendedMenuItem In ExtendedMenuItem.GetItems(_Menu)
                Dim kc As KeyCombination = i.KeyCombination
                If kc.Name = item.GetID Then
                    item.KeyCombination = i.KeyCombination
                End If
            Next
        Next

        Me.Close()
    End Sub

End Class
