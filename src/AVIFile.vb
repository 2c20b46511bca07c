''' <summary>
''' Shows the frames of an AviSynth script in a control. On Windows the frames come from AviSynth
''' through Video for Windows; here the frame server in stubs/AviSynth serves them in its place.
''' </summary>
Public Class AVIFile

#Region " VARIABLES "

    Private mClip As AviSynth.Clip
    Private mControl As Control
    Private mPosition As Integer
    Private mFrame As Bitmap
    Private mFrameNumber As Integer = -1

    ''' <summary>
    ''' Crop margins in source pixels. Draw shades them over the frame, so the crop editor shows
    ''' what is cut away.
    ''' </summary>
    Public Left, Top, Right, Bottom As Integer

#End Region

#Region " OPEN / CLOSE "

    ''' <summary>
    ''' A script the frame server can't serve throws here, with the server's message.
    ''' </summary>
    Public Sub Open(ByVal path As String, ByVal control As Control)
        Close()
        mClip = AviSynth.ScriptEnvironment.Import(path)
        mPosition = 0
        mControl = control
        ' Drawn again on every repaint, since frames drawn straight onto the control are lost.
        AddHandler mControl.Paint, AddressOf Control_Paint
        AddHandler mControl.Resize, AddressOf Control_Resize
    End Sub

    Public Sub Close()
        If Not mControl Is Nothing Then
            RemoveHandler mControl.Paint, AddressOf Control_Paint
            RemoveHandler mControl.Resize, AddressOf Control_Resize
            mControl = Nothing
        End If
        If Not mFrame Is Nothing Then mFrame.Dispose()
        mFrame = Nothing
        mFrameNumber = -1
        mClip = Nothing
    End Sub

#End Region

#Region " INFO "

    ''' <summary>
    ''' FrameRate and FrameCount are 0 before Open: the crop editor opens the clip when it is
    ''' first activated, and without a window manager its keys and trackbar come first.
    ''' </summary>
    Public ReadOnly Property FrameRate() As Double
        Get
            If mClip Is Nothing Then Return 0
            Return mClip.FrameRate
        End Get
    End Property

    Public ReadOnly Property FrameCount() As Integer
        Get
            If mClip Is Nothing Then Return 0
            Return mClip.FrameCount
        End Get
    End Property

    Public ReadOnly Property Size() As Size
        Get
            Return New Size(mClip.Width, mClip.Height)
        End Get
    End Property

    ''' <summary>
    ''' Kept within 0 ... FrameCount-1, so stepping past either end stops at the first or last
    ''' frame. Setting it draws that frame.
    ''' </summary>
    Public Property Position() As Integer
        Get
            Return mPosition
        End Get
        Set(ByVal Value As Integer)
            If Value > FrameCount - 1 Then Value = FrameCount - 1
            If Value < 0 Then Value = 0
            mPosition = Value
            Draw()
        End Set
    End Property

#End Region

#Region " DRAW "

    ''' <summary>
    ''' Draws the current frame scaled to the control. Nothing is drawn before Open or before the
    ''' control has a window; its first paint draws the frame then.
    ''' </summary>
    Public Sub Draw()
        If mControl Is Nothing OrElse Not mControl.IsHandleCreated Then Exit Sub
        Dim gr As Graphics = mControl.CreateGraphics
        Draw(gr)
        gr.Dispose()
    End Sub

    Private Sub Draw(ByVal gr As Graphics)
        If mFrameNumber <> mPosition Then
            If Not mFrame Is Nothing Then mFrame.Dispose()
            mFrame = mClip.GetFrame(mPosition)
            mFrameNumber = mPosition
        End If

        Dim r As Rectangle = mControl.ClientRectangle
        gr.DrawImage(mFrame, r)

        ' The margins are scaled like the frame: with a 200 pixel wide source in a 400 pixel wide
        ' control, a left margin of 10 shades 20 pixels.
        Dim l As Integer = CInt(Left * r.Width / mFrame.Width)
        Dim t As Integer = CInt(Top * r.Height / mFrame.Height)
        Dim ri As Integer = CInt(Right * r.Width / mFrame.Width)
        Dim b As Integer = CInt(Bottom * r.Height / mFrame.Height)
        Dim brush As New SolidBrush(Color.FromArgb(160, Color.Black))
        gr.FillRectangle(brush, 0, 0, l, r.Height)
        gr.FillRectangle(brush, r.Width - ri, 0, ri, r.Height)
        gr.FillRectangle(brush, l, 0, r.Width - l - ri, t)
        gr.FillRectangle(brush, l, r.Height - b, r.Width - l - ri, b)
        brush.Dispose()
    End Sub

    Private Sub Control_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Draw(e.Graphics)
    End Sub

    Private Sub Control_Resize(ByVal sender As Object, ByVal e As EventArgs)
        mControl.Invalidate()
    End Sub

#End Region

End Class
