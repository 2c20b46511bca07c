' Timeline strip for a preview form. It draws trim ranges, the current position and a pending
' range, and turns clicks or left-button drags into a seek in seconds. Frames map linearly to x
' across the width less 5 pixels.
Imports System.Windows.Forms

Public Class fTrackbar

    Private mPreview As fPreview

    Private mScript As String

    Public Sub New(ByVal preview As fPreview)
        MyBase.New()

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

        mPreview = preview
    End Sub

    Public Sub UpdateMe(ByVal pos As Integer, ByVal rangeStart As Integer)
        ' Refresh clears the earlier marks before redrawing; within this method the local g is a
        ' Graphics and hides the shared g.
        Me.Refresh()

        Dim g As Graphics, item As Integer
        Try
            g = Me.CreateGraphics
            ' One pen draws every mark, its colour changed between them.
            Dim pen As New Pen(Color.Blue, 20)
            ' Each trim key is drawn as a span from its own frame to the frame stored as its
            ' value.
            For Each item In mPreview.mTrim.Keys
                g.DrawLine(pen, GetPos(item), 0, GetPos(mPreview.mTrim(item)), 0)
            Next

            pen.Color = Color.Yellow
            g.DrawLine(pen, GetPos(pos), 0, GetPos(pos) + 5, 0)
            ' Red is drawn only when a start is set and does not lie past the cursor.
            If (rangeStart > -1) And rangeStart <= pos Then
                pen.Color = Color.Red
                g.DrawLine(pen, GetPos(rangeStart), 0, GetPos(pos) + 5, 0)
            End If
            pen.Dispose()
            g.Dispose()
        Catch
        End Try
    End Sub

    Private Function GetPos(ByVal frame As Integer) As Integer
        ' Example: with a width of 405 and 1000 frames, frame 500 sits at x 200.
        Return CInt((Me.Width - 5) / Script.GetFrames(mPreview.mScript) * frame)
    End Function

    Private Sub fTrackbar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        SetPosition()
    End Sub

    Private Sub fTrackbar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            SetPosition()
        End If
    End Sub

    Private Sub SetPosition()
        Me.Owner.Activate()
        Try
            ' Example: a width of 400, 1000 frames and the mouse 200 pixels from the left edge
            ' give frame 500, which is 20 seconds at rate 25.
            mPreview.RaiseSetPosInSeconds(CInt((Script.GetFrames(mPreview.mScript) / Me.Width * (System.Windows.Forms.Control.MousePosition.X - Me.Left)) / Script.GetRate(mPreview.mScript)))
        Catch ex As Exception

        End Try
    End Sub


End Class
