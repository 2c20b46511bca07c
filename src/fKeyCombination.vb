Imports System.Windows.Forms

Public Class fKeyCombination
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal kc As KeyCombination)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _keyCombination = kc
    End Sub

    Private _keyCombination As KeyCombination

    Public Property KeyCombination() As KeyCombination
        Get
            Return Me._keyCombination
        End Get
        Set(ByVal Value As KeyCombination)
            Me._keyCombination = Value
        End Set
    End Property

    Private Sub fKeyCombination_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        g.Translator.Translate(Me)
    End Sub

    ''' <summary>
    ''' Closing here keeps whatever was last stored, which is the combination passed in if no key
    ''' was pressed.
    ''' </summary>
    Private Sub lText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lText.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so every press reaches the form. Shift, Control or Alt alone (ShiftKey,
    ''' ControlKey or Menu) keeps it open so the next key completes the combination.
    ''' </summary>
    Private Sub fKeyCombination_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        _keyCombination.Modifier = e.Modifiers
        _keyCombination.Key = e.KeyCode
        If Not e.KeyCode = Keys.ShiftKey AndAlso _
                    Not e.KeyCode = Keys.ControlKey AndAlso Not e.KeyCode = Keys.Menu Then
            Me.Close()
        End If
    End Sub

End Class
