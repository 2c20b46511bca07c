' Previews an AviSynth script frame by frame. The script is written to a temp file, opened through
' AVIFile into the pVideo panel, and positioned from and back to g.PreviewPosition. Keys, keypad
' buttons and right-clicks go through Preview_KeyDown, which raises a shared event so that every
' open preview's HandleKeyDown acts on it. Home and End record trim ranges in mTrim, and GetTrim
' turns them into Trim(...) text that is pasted into the main window. An owned fTrackbar form is
' kept along the bottom edge by Timer_Tick, and closing detaches the handlers, stops the timer and
' closes the movie.
Imports System.ComponentModel
Imports AVIFile

Public Class fPreview

#Region " VARIABLES "

    ''' <summary>
    ''' The opened movie. Its Position is the current frame, and all navigation reads and writes it.
    ''' </summary>
    Public mMovie As AVIFile = New AVIFile
    Public mScript As String
    Private mInfo As Boolean

    Public mTrackbar As fTrackbar = New fTrackbar(Me)
    ''' <summary>
    ''' A value of -1 means no trim start is pending. Home sets it to the current frame, and End
    ''' uses it and resets it to -1.
    ''' </summary>
    Public mRangeStart As Integer = -1

    Private mMain As fMain
    ''' <summary>
    ''' Scale of the video in the normal window. It changes in steps of 0.25 and never drops below
    ''' 0.25 through the minus key.
    ''' </summary>
    Private mSizeFactor As Double = 1.0#

    ''' <summary>
    ''' Declared WithEvents so that Timer_Tick can handle its Tick.
    ''' </summary>
    Private WithEvents mTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer

#End Region

#Region " CONSTRUCTOR "

    ''' <summary>
    ''' Maps each trim start frame to its end frame. Because it is keyed by start, a second range
    ''' with the same start replaces the first.
    ''' </summary>
    Public mTrim As Hashtable = New Hashtable

    ''' <summary>
    ''' LoadScript runs first because the form size and the starting frame both come from the opened
    ''' movie.
    ''' </summary>
    Public Sub New(ByVal script As String)
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fenstererstellungscode hinzufügen
        Text = GetResource("Preview")

        ' Script Übergabe
        mScript = script

        ' Open Film
        LoadScript()
        ' A script that can't be opened has closed and disposed the form already, before any
        ' handler or the timer is set up.
        If IsDisposed Then Exit Sub

        ' Tastaturevents
        AddHandler Me.SharedKeyDown, AddressOf HandleKeyDown
        AddHandler Me.SharedSetPosInSeconds, AddressOf HandleSetPosInSeconds

        AddHandler FormMain.LocationChanged, AddressOf HandleMainLocationChanged

        ' Timer
        mTimer.Interval = 1000
        mTimer.Start()

        ' TrackBar
        mTrackbar.Height = 10
        AddOwnedForm(mTrackbar)

        ' UpdateTrack
        Me.Refresh()
        ' Places the trackbar under the form before it is first shown. It is only shown when the
        ' form is taller than 200 pixels.
        Timer_Tick(Nothing, Nothing)

        If Height > 200 Then
            mTrackbar.Show()
        End If

        ' Set Interval NACHDEM !!!!
        Timer_Tick(Nothing, Nothing)
        If mMovie.FrameCount > 0 Then
            ' The interval is one hundredth of the frame count in milliseconds, with a floor of
            ' 100. For example, 30000 frames gives 300 ms and 5000 frames gives 100. An empty
            ' movie keeps the 1000 ms interval.
            mTimer.Interval = Math.Max(100, CType(mMovie.FrameCount / 100, Integer))
        End If
        If mTimer.Interval < 100 Then mTimer.Interval = 100
    End Sub

#End Region

    ' ******************************************************************************
    ' ********************* EXTERN / KEYPAD EVENT **********************************
    ' ******************************************************************************

#Region " EXTERN EVENT "

    ''' <summary>
    ''' Shared, so a position set through any preview reaches every preview that subscribed in its
    ''' constructor.
    ''' </summary>
    Public Shared Event SharedSetPosInSeconds(ByVal position As Integer)
    Public Sub RaiseSetPosInSeconds(ByVal position As Integer)
        RaiseEvent SharedSetPosInSeconds(position)
    End Sub

    Private Sub HandleSetPosInSeconds(ByVal sec As Integer)
        ' Converts seconds to a frame number. For example, 12 seconds at 25 fps is frame 300.
        ' CType rounds a fractional product to the nearest integer.
        mMovie.Position = CType(sec * mMovie.FrameRate, Integer)
        g.PreviewPosition = mMovie.Position
        Timer_Tick(Nothing, Nothing)
    End Sub

#End Region

#Region " SCRIPT / WINDOW STATE "

    ''' <summary>
    ''' Any exception while saving or opening shows an error and closes the form. The constructor
    ''' detects this through IsDisposed.
    ''' </summary>
    Public Sub LoadScript()
        Try
            Dim s As Str = New Str(mScript)
            ' Every load writes the script to the same temp\Preview.avs file, overwriting it, and
            ' AVIFile then opens that file. A failed write has shown its message, and the preview
            ' closes rather than show the file's earlier script.
            If s.Save(Paths.GetApplicationDir() & "temp\Preview.avs") = False Then
                Close()
                Exit Sub
            End If
            mMovie.Open(Paths.GetApplicationDir() & "temp\Preview.avs", pVideo)
            ' Sizes the window from the movie before restoring the last preview position, so a new
            ' preview resumes where the previous one stopped.
            Normal()
            mMovie.Position = g.PreviewPosition
        Catch ex As Exception
            MessageBox.Show("An error occured while opening the AviSynth script.", Application.ProductName & " Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' Maximizes and removes the border first, so that Me.Width and Me.Height measured below are
    ''' the full screen size.
    ''' </summary>
    Private Sub Full()
        WindowState = FormWindowState.Maximized
        FormBorderStyle = FormBorderStyle.None
        Dim ratio As Double = mMovie.Size.Width / mMovie.Size.Height
        pVideo.Dock = DockStyle.None
        ' For sources wider than the screen, fit the width and centre vertically. Otherwise fit
        ' the height and centre horizontally. For example, on a 1920x1080 screen 720x480 has a
        ' ratio of 1.5 and gets bars at the sides, while 2048x858 has a ratio of 2.39 and gets
        ' bars top and bottom.
        If ratio > Me.Width / Me.Height Then
            Dim newHeight As Integer = CInt(Me.Width / ratio)
            pVideo.Left = 0
            pVideo.Top = CInt((Me.Height - newHeight) / 2)
            pVideo.Width = Me.Width
            pVideo.Height = newHeight
        Else
            Dim newWidth As Integer = CInt(Me.Height * ratio)
            pVideo.Left = CInt((Me.Width - newWidth) / 2)
            pVideo.Top = 0
            pVideo.Width = newWidth
            pVideo.Height = Me.Height
        End If
    End Sub

    Private Sub Normal()
        WindowState = FormWindowState.Normal
        FormBorderStyle = FormBorderStyle.FixedSingle
        pVideo.Dock = DockStyle.Fill
        ' Client area is the movie size times the factor. For example, 720x576 at 1.25 gives
        ' 900x720.
        Me.ClientSize = New Size(CInt(mMovie.Size.Width * mSizeFactor), CInt(mMovie.Size.Height * mSizeFactor))
    End Sub

    Private Sub Preview_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Mono scales the form by its font before Load, which changes the size Normal() gave it,
        ' so the video size is set again.
        Normal()
    End Sub

    ''' <summary>
    ''' Full leaves the form Maximized, so the next call returns to Normal.
    ''' </summary>
    Private Sub SwitchWindowState()
        If WindowState = FormWindowState.Normal Then
            Full()
        Else
            Normal()
        End If
    End Sub

#End Region

#Region " KEY EVENT "

    ''' <summary>
    ''' Private but Shared: raised only by Preview_KeyDown, yet handled by every subscribed preview
    ''' instance.
    ''' </summary>
    Private Shared Event SharedKeyDown(ByVal e As KeyEventArgs)

    Public Sub Preview_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        RaiseEvent SharedKeyDown(e)
    End Sub

    ''' <summary>
    ''' After the Select, the new position is stored in g.PreviewPosition and pushed to the trackbar
    ''' together with any pending trim start.
    ''' </summary>
    Private Sub HandleKeyDown(ByVal e As KeyEventArgs)

        Select Case e.KeyCode

                ' Nicht ganz Funktionsfähig
            Case Keys.Space

                ' Play / Stop
                Msg.Show("Playback was disabled because of technical problems, please use the external playback (F6).", GetResource("Disabled"), MessageBoxIcon.Warning)

            Case Keys.Left

                ' Skip 1 Frame backwards
                If e.Alt Then
                    ' Alt steps 50 frames and Control jumps to the first frame.
                    mMovie.Position -= 50
                ElseIf e.Control Then
                    mMovie.Position = 0
                Else
                    mMovie.Position = mMovie.Position - 1
                End If


            Case Keys.Right

                ' 1 Frame Vorwärts
                If e.Alt Then
                    mMovie.Position += 50
                ElseIf e.Control Then
                    ' Control jumps to the last frame, which is FrameCount - 1 because frames
                    ' count from 0.
                    mMovie.Position = mMovie.FrameCount - 1
                Else
                    mMovie.Position = mMovie.Position + 1
                End If

            Case Keys.Up

                mMovie.Position = mMovie.Position - 10

            Case Keys.Down

                mMovie.Position = mMovie.Position + 10

            Case Keys.PageUp

                ' 100 Frames zurück

                mMovie.Position = mMovie.Position - 100

            Case Keys.PageDown

                ' 100 Frames vor

                mMovie.Position = mMovie.Position + 100

            Case Keys.Add

                ' Skip 1000 Frames forwards

                mMovie.Position = mMovie.Position + 1000

            Case Keys.Subtract

                ' Skip 1000 Frames backwards

                mMovie.Position = mMovie.Position - 1000

            Case Keys.Oemplus
                ' Skalierung

                mSizeFactor += 0.25
                ' There is no upper limit on the scale factor.
                Normal()

            Case Keys.OemMinus

                ' A quarter of the video size is the smallest.
                If mSizeFactor > 0.25 Then mSizeFactor -= 0.25
                Normal()

            Case Keys.Return

                ' Ganzer Bildschirm

                SwitchWindowState()

            Case Keys.Z

                ' Vollbild

                SwitchWindowState()

            Case Keys.Home

                ' Trim Start

                mRangeStart = mMovie.Position

            Case Keys.End

                ' Trim End

                If mRangeStart > -1 Then
                    mTrim(mRangeStart) = mMovie.Position
                    mRangeStart = -1
                    ' Pastes the full text of all ranges each time, not only the new range.
                    FormMain.PasteAndSelect(GetTrim())
                End If

            Case Keys.F5
                Me.Close()
                ' Exit Sub skips the position and trackbar update that follows the Select, since
                ' the form is closing.
                Exit Sub

            Case Keys.Escape

                Me.Close()
                Exit Sub

            Case Keys.H

                ' Hilfe
                Msg.Show(GetResource("ResPreviewKeys"), GetResource("Keys"), MessageBoxIcon.Information)

            Case Keys.K

                ' Hilfe
                Msg.Show(GetResource("ResPreviewKeys"), GetResource("Keys"), MessageBoxIcon.Information)

            Case Keys.Delete

                ' Remove Trimpoint

                Dim position As Integer = mMovie.Position
                ' Loops over a copy because removing entries from a Hashtable while enumerating it
                ' throws. Every range that contains the current frame, ends included, is removed,
                ' and the text is pasted again after each removal.
                Dim t As Hashtable = CType(mTrim.Clone(), Hashtable)
                For Each Start As Integer In t.Keys
                    If Start <= position Then
                        If CType(t(Start), Integer) >= position Then
                            mTrim.Remove(Start)
                            FormMain.PasteAndSelect(GetTrim())
                        End If
                    End If
                Next

            Case Keys.T

                ' ToggleTrackbar
                Static trackbarHidden As Boolean
                ' Static keeps the flag between calls. It starts False, so the first T hides the
                ' trackbar.
                trackbarHidden = Not trackbarHidden
                If trackbarHidden Then
                    mTrackbar.Hide()
                Else
                    mTrackbar.Show()
                    ' Showing the trackbar can take focus, so the preview is activated again to
                    ' keep receiving keys.
                    Me.Activate()
                End If

        End Select

        ' Aktualisiere MovieEvent
        g.PreviewPosition = mMovie.Position
        mTrackbar.UpdateMe(g.PreviewPosition, mRangeStart)

    End Sub

    Public Sub RemoveForm(ByVal f As Form)
        RemoveOwnedForm(f)
    End Sub

    ''' <summary>
    ''' Saves the position in g so the next preview opens at the same frame.
    ''' </summary>
    Private Sub Preview_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        g.PreviewPosition = mMovie.Position
        FormMain.Activate()
        mTrackbar.Close()
        mTrackbar.Dispose()
        ' These handlers are removed, and the timer stopped, here because a closed preview would
        ' otherwise still be reached by the shared events, the main window's moves and the ticks.
        RemoveHandler Me.SharedKeyDown, AddressOf HandleKeyDown
        RemoveHandler Me.SharedSetPosInSeconds, AddressOf HandleSetPosInSeconds
        RemoveHandler FormMain.LocationChanged, AddressOf HandleMainLocationChanged
        mTimer.Stop()
        mMovie.Close()
    End Sub

#End Region

    ' ******************************************************************************
    ' ********************* PANEL / VIDEO EVENT ************************************
    ' ******************************************************************************

#Region " Timer / LocationChanged "

    ''' <summary>
    ''' Sized and placed in screen coordinates: 8 pixels high, 40 pixels above the form's bottom
    ''' edge, and inset 20 pixels from each side. Other code calls it directly with Nothing
    ''' arguments.
    ''' </summary>
    Public Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        mTrackbar.Height = 8
        mTrackbar.Top = Me.Top + Me.Height - 40
        mTrackbar.Left = Me.Left + 20
        mTrackbar.Width = Me.Width - 40
        mTrackbar.UpdateMe(mMovie.Position, mRangeStart)
    End Sub

    Private Sub Preview_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LocationChanged
        Timer_Tick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Hides the trackbar while the main window is minimized and shows it otherwise. Any exception
    ''' here is ignored.
    ''' </summary>
    Private Sub HandleMainLocationChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If FormMain.WindowState = FormWindowState.Minimized Then
                mTrackbar.Hide()
            Else
                mTrackbar.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ' ******************************************************************************
    ' ********************* KEYPAD BUTTON EVENT ************************************
    ' ******************************************************************************

#Region " Preview Keys "

    Private Sub bnPlayPause_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.Space)
    End Sub

    ''' <summary>
    ''' Sends a key through the same shared path as a real key press, with no modifiers, so the
    ''' buttons act like plain keys.
    ''' </summary>
    Private Sub Key(ByVal k As Keys)
        Preview_KeyDown(Nothing, New KeyEventArgs(k))
    End Sub

    Private Sub bnForward1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.Right)
    End Sub

    Private Sub bnBack1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.Left)
    End Sub

    Private Sub bnStart_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.Home)
    End Sub

    Private Sub bnEnd_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.End)
    End Sub

    Private Sub b_Back10_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.Up)
    End Sub

    Private Sub b_Forward10_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.Down)
    End Sub

    Private Sub bnDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.Delete)
    End Sub

    Private Sub bnKeys_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.H)
    End Sub

    Private Sub b_Back100_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.PageUp)
    End Sub

    Private Sub b_Forward100_Click(ByVal sender As Object, ByVal e As EventArgs)
        Key(Keys.PageDown)
    End Sub

#End Region

    ' ******************************************************************************
    ' ********************* MOUSE EVENT ********************************************
    ' ******************************************************************************

#Region " Wheel "

    ''' <summary>
    ''' Wheel up moves forward. ModifierKeys is compared with = against a single key, so a
    ''' combination such as Alt+Shift falls through to the 1-frame step.
    ''' </summary>
    Private Sub Wheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseWheel

        If e.Delta > 0 Then
            If Control.ModifierKeys = Keys.Alt Then
                mMovie.Position = mMovie.Position + 1000
            ElseIf Control.ModifierKeys = Keys.Shift Then
                mMovie.Position = mMovie.Position + 100
            ElseIf Control.ModifierKeys = Keys.Control Then
                mMovie.Position = mMovie.Position + 10
            Else
                mMovie.Position = mMovie.Position + 1
            End If

        Else
            If Control.ModifierKeys = Keys.Alt Then
                mMovie.Position = mMovie.Position - 1000
            ElseIf Control.ModifierKeys = Keys.Shift Then
                mMovie.Position = mMovie.Position - 100
            ElseIf Control.ModifierKeys = Keys.Control Then
                mMovie.Position = mMovie.Position - 10
            Else
                mMovie.Position = mMovie.Position - 1
            End If
        End If
        Timer_Tick(Nothing, Nothing)

    End Sub

#End Region

#Region " TRIMMING "

    ''' <summary>
    ''' Builds the ranges sorted by start frame. The separator alternates between " + " and "+ \"
    ''' with a line break, putting two Trims on each line. For example, {100:200, 500:600, 900:950}
    ''' gives "Trim(100,200) + Trim(500,600)+ \", then a new line with "Trim(900,950)". An empty
    ''' table returns "".
    ''' </summary>
    Public Function GetTrim() As String
        Dim result As String = ""
        Dim counter As Integer
        Dim sortedlist As ArrayList = New ArrayList
        For Each Start As Integer In mTrim.Keys
            sortedlist.Add(Start)
        Next
        sortedlist.Sort()
        For Each Start As Integer In sortedlist
            If result <> "" Then
                counter += 1
                ' Integer division makes this true only when counter is even.
                If (counter \ 2) * 2 = counter Then
                    result &= "+ \" & vbNewLine
                Else
                    result &= " + "
                End If
            End If
            result &= "Trim(" & Start.ToString() & "," & CType(mTrim(Start), Integer).ToString() & ")"
        Next
        Return result
    End Function

#End Region

#Region " MouseUp "

    ''' <summary>
    ''' A right-click on the video shows the key help.
    ''' </summary>
    Private Sub fPreview_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pVideo.MouseUp
        If e.Button = MouseButtons.Right Then
            Key(Keys.H)
        End If
    End Sub

    Private Sub fPreview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pVideo.DoubleClick
        SwitchWindowState()
    End Sub

    ''' <summary>
    ''' Repaints only on the first activation. Later activations do nothing.
    ''' </summary>
    Private Sub fPreview_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not _ActivatedDone Then
            _ActivatedDone = True
            Update()
        End If
    End Sub

    Private _ActivatedDone As Boolean

#End Region

End Class
