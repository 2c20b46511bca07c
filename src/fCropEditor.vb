' Lets the user choose crop margins for the current filter by clicking, dragging or pressing keys
' over a video preview, then writes the margins back as filter parameters. On load, the four
' margins come from the filter's first four parameters, and the source size comes from the script
' before the selection. The preview opens only on first activation, after the form has painted.
' Mouse, wheel and key handlers change the shared margin values, and each change ends in
' UpdateAll, which pushes the margins to the preview and refreshes the status bar. Key and wheel
' steps act on the side held in mActive, which is set by hovering one of the four edge strips.
Imports System.ComponentModel
Imports Avi
Imports System.Drawing.Imaging
Partial Public Class fCropEditor : Inherits System.Windows.Forms.Form : Implements IFilterEditor
    '--------------------------------------------------------
    'interfaces
    Public mSignatur As EditorSignatur
    '--------------------------------------------------------
    Private Class Input
        ''' <summary>
        ''' Source clip properties, filled once on load and used to map preview pixels to source
        ''' pixels and to size the window and trackbar.
        ''' </summary>
        Public Shared Width, Height, Frames As Integer
        Public Shared Framerate As Double
    End Class

    Private Class Values
        ''' <summary>
        ''' Crop margins in source pixels, shared at class level. Right and Bottom are kept positive
        ''' here even though the filter stores them negated.
        ''' </summary>
        Public Shared Left, Top, Right, Bottom As Integer
    End Class

    '--------------------------------------------------------
    'variablen   
    Public mMovie As New AVIFile
    ''' <summary>
    ''' The side that keyboard and wheel changes apply to: "left", "top", "right" or "bottom".
    ''' </summary>
    Public mActive As String
    ''' <summary>
    ''' Ensures the preview is opened only once in the Activated handler.
    ''' </summary>
    Private _WasActivated As Boolean

    '--------------------------------------------------------
    'constructor
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        g.Translator.Translate(Me)
        g.Translator.Translate(cmMenu)
    End Sub

    '--------------------------------------------------------
    'Form Actions
    Private Sub Crop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Values.Left = g.GetInteger(g.FormMain._CurrentFilter.Parameters(1).Value)
        Values.Top = g.GetInteger(g.FormMain._CurrentFilter.Parameters(2).Value)
        ' The filter stores the right and bottom amounts as negative numbers, so Abs turns them
        ' into positive margins; bOK_Click adds the minus sign back.
        Values.Right = Math.Abs(g.GetInteger(g.FormMain._CurrentFilter.Parameters(3).Value))
        Values.Bottom = Math.Abs(g.GetInteger(g.FormMain._CurrentFilter.Parameters(4).Value))

        Input.Height = Script.GetHeight(g.GetScriptBeforeSelection())
        Input.Width = Script.GetWidth(g.GetScriptBeforeSelection())
        Input.Frames = Script.GetFrames(g.GetScriptBeforeSelection())
        Input.Framerate = Script.GetRate(g.GetScriptBeforeSelection())

        'ui
        tbPosition.AutoSize = False
        ' The trackbar spans the bottom strip of the form and ends where the OK button starts.
        tbPosition.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        tbPosition.Height = 30
        tbPosition.Top = Me.ClientSize.Height - 50
        tbPosition.Left = 10
        tbPosition.Width = bOK.Left - 10

        pbVideo.Left = 10
        pbVideo.Top = 10
        pbVideo.Width = Me.ClientSize.Width - 20
        ' The video box leaves a 10 pixel border on the left, top and right, and 70 pixels of
        ' height for the trackbar area below. The four 10 pixel strips that follow sit in those
        ' borders and act as side selectors.
        pbVideo.Height = Me.ClientSize.Height - 70
        pbVideo.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right

        pbLeftActive.Top = 10
        pbLeftActive.Left = 0
        pbLeftActive.Width = 10
        pbLeftActive.Height = pbVideo.Height
        pbLeftActive.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top

        pbTopActive.Left = 10
        pbTopActive.Top = 0
        pbTopActive.Width = pbVideo.Width
        pbTopActive.Height = 10
        pbTopActive.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right

        pbRightActive.Left = 10 + pbVideo.Width
        pbRightActive.Top = 10
        pbRightActive.Width = 10
        pbRightActive.Height = pbVideo.Height
        pbRightActive.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Right

        pbBottomActive.Left = 10
        pbBottomActive.Top = 10 + pbVideo.Height
        pbBottomActive.Width = pbVideo.Width
        pbBottomActive.Height = 10
        pbBottomActive.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        'statusbar
        Dim paLeft As New StatusBarPanel
        Dim paTop As New StatusBarPanel

        paLeft.AutoSize = StatusBarPanelAutoSize.Contents
        paTop.AutoSize = StatusBarPanelAutoSize.Contents

        sbStatus.Panels.Add(paLeft)
        sbStatus.Panels.Add(paTop)
        sbStatus.ShowPanels = True

        'start
        SetSize(Input.Width, Input.Height)
        ' Sizes the window so the video box matches the source dimensions.
        Me.Top = 50
        Me.Left = 100
        DeactivateActiveColor()

        ' The trackbar counts seconds, so 1500 frames at 25 fps gives a maximum of 60. A zero rate
        ' leaves the default maximum, and clips shorter than one second still get a maximum of 1.
        If Input.Framerate <> 0 Then
            tbPosition.Maximum = Input.Frames / Input.Framerate
        End If
        If tbPosition.Maximum < 1 Then tbPosition.Maximum = 1

        'activate tool
        pbTopActive_MouseMove(Nothing, Nothing)
    End Sub
    Private Sub TrackLength_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPosition.Scroll
        ' Converts the trackbar's seconds into a frame position for the preview.
        mMovie.Position = mMovie.FrameRate * tbPosition.Value
    End Sub
    Private Sub DeactivateActiveColor()
        pbLeftActive.BackColor = SystemColors.Control
        pbTopActive.BackColor = SystemColors.Control
        pbRightActive.BackColor = SystemColors.Control
        pbBottomActive.BackColor = SystemColors.Control
    End Sub
    Private Sub Crop_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' One Space or Back step is a twentieth of the trackbar range, for example 3 seconds out
        ' of 60. For a maximum below 20 the step can round to 0 or 1.
        Dim move As Integer = tbPosition.Maximum / 20
        Dim max As Integer = tbPosition.Maximum
        Dim cur As Integer = tbPosition.Value

        Select Case e.KeyCode
            Case Keys.F1
                g.ShowHelp("")

            Case Keys.Add
                Change(2)

            Case Keys.Subtract
                Change(-2)

            Case Keys.OemPlus 'strg add
                Change(2)

            Case Keys.OemMinus 'strg subtract
                Change(-2)

            ' Both H and K show the key help.
            Case Keys.H
                miHelp_Click(Nothing, Nothing)

            Case Keys.K
                miHelp_Click(Nothing, Nothing)

            Case Keys.Space
                cur += move
                ' Stepping past the end wraps to the start: from 59 of 60 with a step of 3, the
                ' value 62 becomes 2.
                If cur > max Then cur -= tbPosition.Maximum
                tbPosition.Value = cur
                mMovie.Position = mMovie.FrameRate * cur

            Case Keys.Back
                cur -= move
                ' Back wraps the other way: from 1 with a step of 3, the value -2 becomes 58.
                If cur < 0 Then cur += tbPosition.Maximum
                tbPosition.Value = cur
                mMovie.Position = mMovie.FrameRate * cur
        End Select
    End Sub
    Private Sub Wheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        If e.Delta > 0 Then
            Change(2)
        Else
            Change(-2)
        End If
    End Sub
    Private Sub Change(ByVal x As Integer)
        ' Ctrl alone or Shift alone makes the step four times larger, so 2 becomes 8. Only Shift
        ' also switches to both-sides mode, and a combination of modifiers matches neither check.
        If (Control.ModifierKeys = Keys.Control) Or (Control.ModifierKeys = Keys.Shift) Then x *= 4
        Dim mode As Boolean = Control.ModifierKeys = Keys.Shift 'true = both, false = single

        ' And binds tighter than Or, so the left margin changes when left is active, or when right
        ' is active and Shift is held. The other three blocks mirror this, so with Shift the two
        ' opposite margins move together. Each margin is clamped at 0 but has no upper limit here.
        If mActive = "left" Or mActive = "right" And mode Then
            Values.Left += x
            If Values.Left < 0 Then Values.Left = 0
        End If

        If mActive = "top" Or mActive = "bottom" And mode Then
            Values.Top += x
            If Values.Top < 0 Then Values.Top = 0
        End If

        If mActive = "right" Or mActive = "left" And mode Then
            Values.Right += x
            If Values.Right < 0 Then Values.Right = 0
        End If

        If mActive = "bottom" Or mActive = "top" And mode Then
            Values.Bottom += x
            If Values.Bottom < 0 Then Values.Bottom = 0
        End If

        UpdateAll()
    End Sub

    ''' <summary>
    ''' Each hover handler clears the other highlights, marks its own strip, records the side in
    ''' mActive and moves focus to the strip. These handlers are also called with Nothing arguments
    ''' to select a side from code.
    ''' </summary>
    Private Sub pbLeftActive_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbLeftActive.MouseMove
        DeactivateActiveColor()
        pbLeftActive.BackColor = Color.LightCoral
        mActive = "left"
        pbLeftActive.Focus()
    End Sub
    Private Sub pbTopActive_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbTopActive.MouseMove
        DeactivateActiveColor()
        pbTopActive.BackColor = Color.LightCoral
        mActive = "top"
        pbTopActive.Focus()
    End Sub
    Private Sub pbRightActive_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbRightActive.MouseMove
        DeactivateActiveColor()
        pbRightActive.BackColor = Color.LightCoral
        mActive = "right"
        pbRightActive.Focus()
    End Sub
    Private Sub pbBottomActive_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbBottomActive.MouseMove
        DeactivateActiveColor()
        pbBottomActive.BackColor = Color.LightCoral
        mActive = "bottom"
        pbBottomActive.Focus()
    End Sub

    Private Sub bCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancel.Click
        Me.Close()
    End Sub
    Private Sub FormCrop_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' The preview is closed whenever the form closes, whether through OK or Cancel.
        mMovie.Close()
    End Sub
    Private Sub bOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bOK.Click
        ' Writes the margins back to the filter; right and bottom get a leading minus, which
        ' mirrors the Abs applied on load.
        g.FormMain._CurrentFilter.Parameters(1).Value = Values.Left.ToString
        g.FormMain._CurrentFilter.Parameters(2).Value = Values.Top.ToString
        g.FormMain._CurrentFilter.Parameters(3).Value = "-" + Values.Right.ToString
        g.FormMain._CurrentFilter.Parameters(4).Value = "-" + Values.Bottom.ToString

        ' Rebuilds the property grid object and the filter text on the main form so they show the
        ' new values.
        g.FormMain.pg_Parameters.SelectedObject = New fMain.FilterDescriptor(g.FormMain._CurrentFilter)
        g.FormMain.SetTextFromCurrentFilter()
        Me.Close()
    End Sub


    '--------------------------------------------------------
    'interface implementation
    Public Sub ShowEditor() Implements IFilterEditor.ShowEditor
        ShowDialog()
    End Sub


    '--------------------------------------------------------
    Public Property Signatur() As EditorSignatur Implements IFilterEditor.Signatur
        Get
            Return mSignatur
        End Get
        Set(ByVal Value As EditorSignatur)
            mSignatur = Value
        End Set
    End Property

    Public Sub MouseAction(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Scale factors from preview pixels to source pixels; a 720 pixel wide source in a 360
        ' pixel wide box gives a factor of 2.
        Dim xfactor As Double = Input.Width / pbVideo.Width
        Dim yfactor As Double = Input.Height / pbVideo.Height

        Dim dfromleft As Integer = e.X * xfactor
        Dim dfromtop As Integer = e.Y * yfactor
        Dim dfromright As Integer = (pbVideo.Width - e.X) * xfactor
        Dim dfrombottom As Integer = (pbVideo.Height - e.Y) * yfactor

        ' The smallest of the four distances decides which edge the point is nearest. On ties, the
        ' checks below prefer left, then top, right and bottom. For example, a click at x 20 in a
        ' 360 wide box with factor 2 gives 40 from the left and 680 from the right, so the left
        ' edge wins.
        Dim colDistances As New ArrayList(New Integer() {dfromleft, dfromtop, dfromright, dfrombottom})
        colDistances.Sort()

        Dim CurrentDistance As Integer = colDistances.Item(0)

        If CurrentDistance = dfromleft Then
            'left
            pbLeftActive_MouseMove(Nothing, Nothing)
            ' The nearest margin is set to the distance itself, rounded up to an even value, so
            ' dragging moves that edge to follow the pointer.
            Values.Left = FixMod(dfromleft)

        ElseIf CurrentDistance = dfromtop Then
            'top
            pbTopActive_MouseMove(Nothing, Nothing)
            Values.Top = FixMod(dfromtop)

        ElseIf CurrentDistance = dfromright Then
            'right
            pbRightActive_MouseMove(Nothing, Nothing)
            Values.Right = FixMod(dfromright)

        ElseIf CurrentDistance = dfrombottom Then
            'bottom
            pbBottomActive_MouseMove(Nothing, Nothing)
            Values.Bottom = FixMod(dfrombottom)

        End If

        UpdateAll()
    End Sub
    ''' <summary>
    ''' Rounds an odd margin up to the next even number, so 37 becomes 38; even values pass through
    ''' unchanged.
    ''' </summary>
    Private Function FixMod(ByVal val As Integer) As Integer
        If val Mod 2 <> 0 Then
            Return val + 1
        Else
            Return val
        End If
    End Function
    Public Sub UpdateAll()
        mMovie.Left = Values.Left
        mMovie.Top = Values.Top
        mMovie.Right = Values.Right
        mMovie.Bottom = Values.Bottom

        mMovie.Draw()

        ' Resulting frame size after cropping; for example, 720 - 8 - 8 gives 704 pixels wide.
        Dim w As Integer = Input.Width - Values.Left - Values.Right
        Dim h As Integer = Input.Height - Values.Top - Values.Bottom

        'status
        sbStatus.Panels(0).Text = g.GetResource("Width") + ": " + Values.Left.ToString + "|" + Values.Right.ToString + "  " + w.ToString + "  Mod " + g.GetMod(w).ToString
        sbStatus.Panels(1).Text = g.GetResource("Height") + ": " + Values.Top.ToString + "|" + Values.Bottom.ToString + "  " + h.ToString + "  Mod " + g.GetMod(h).ToString
    End Sub

    Private Sub tTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tTimer.Elapsed
        ' Periodic redraw so the preview keeps showing the current frame.
        Me.mMovie.Draw()
    End Sub

    Private Sub fCrop_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' First activation only: Update paints the form before the preview opens into pbVideo, and
        ' UpdateAll then applies the loaded margins.
        If Not _WasActivated Then
            _WasActivated = True
            Me.Update() 'otherwise the frames can not be drawn
            mMovie.Open(Paths.GetApplicationDir + "temp\Values.avs", pbVideo)
            UpdateAll()
        End If
    End Sub

    Private Sub pbVideo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbVideo.MouseMove
        ' Only presses and drags with the left button move an edge.
        If Control.MouseButtons = MouseButtons.Left Then
            MouseAction(e)
        End If
    End Sub
    Private Sub pbVideo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbVideo.MouseDown
        If Control.MouseButtons = MouseButtons.Left Then
            MouseAction(e)
        End If
    End Sub
    Public Sub SetSize(ByVal w As Integer, ByVal h As Integer)
        ' Changes the client area by the difference between the wanted and current video box size.
        ' Because the box is anchored on all sides, it ends up w by h; a 600 wide box with w of
        ' 720 widens the window by 120.
        Me.ClientSize = New Size(Me.ClientSize.Width + w - pbVideo.Width, Me.ClientSize.Height + h - pbVideo.Height)
    End Sub
    Private Sub miOriginalSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOriginalSize.Click
        SetSize(Input.Width, Input.Height)
    End Sub
    Private Sub mi43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mi_43.Click
        ' Keeps the current width and sets the height to three quarters of it, so 640 gives 480.
        SetSize(pbVideo.Width, pbVideo.Width / 4 * 3)
    End Sub
    Private Sub mi169_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mi_169.Click
        ' Keeps the current width and sets a 16:9 height, so 640 gives 360.
        SetSize(pbVideo.Width, pbVideo.Width / 16 * 9)
    End Sub
    Private Sub miHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHelp.Click
        Msg.Show(g.GetResource("ResCropHelp2"), g.GetResource("Keys"), MessageBoxIcon.Information)
        ' Redraws the preview and status after the message box closes.
        UpdateAll()
    End Sub

End Class
