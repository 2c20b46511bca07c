Partial Public Class fTranslationSearchResults

    Public Sub New(ByVal control As Control)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        g.Translator.Translate(Me.lv)

        Me.mControl = control

        Me.Text = g.GetResource(Me.Text)
    End Sub

    Private Sub lv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.DoubleClick
        If (Me.lv.SelectedItems.Count > 0) Then
            ChangeControl()

            'Necessary due to Borland bug.
            Me.Owner = Nothing
            Me.Close()
        End If
    End Sub

    Private Sub lv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lv.KeyDown
        ' Unlike double-click, Enter closes the dialog even when no row is selected.
        If (e.KeyCode = Keys.Enter) Then
            ChangeControl()

            'Necessary due to Borland bug.
            Me.Owner = Nothing
            Me.Close()
        End If
    End Sub

    Private Sub ChangeControl()
        Try
            ' With no row selected, SelectedItems(0) throws; the empty catch swallows it, so the
            ' target field keeps its text.
            Me.mControl.Text = Me.lv.SelectedItems(0).Text
        Catch ex As Exception

        End Try
    End Sub

#Region " Private Variables "

    Private mControl As Control

#End Region
End Class
