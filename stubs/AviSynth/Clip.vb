' Stand-in for AviSynth's clips, the frame server behind AVIFile and the external player: the
' sources ColorBars and BlankClip and the filters Crop, the resizers, Trim and "+" (splice), each
' making its frames as System.Drawing bitmaps. Written for this project; not AviSynth's code.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace AviSynth

    ''' <summary>
    ''' A video clip: its size, rate and length, and its frames on request.
    ''' </summary>
    Public MustInherit Class Clip
        Public Width, Height, FrameCount As Integer
        Public FrameRate As Double

        Public MustOverride Function GetFrame(ByVal n As Integer) As Bitmap
    End Class

    ''' <summary>
    ''' A source: a frame filled with one colour or with colour bars, its number drawn in the middle.
    ''' </summary>
    Public Class SourceClip : Inherits Clip
        Private mColors() As Color

        Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal rate As Double, ByVal length As Integer, ByVal colors() As Color)
            If width <= 0 Or height <= 0 Then Throw New Exception("Width and height must be greater than 0")
            Me.Width = width
            Me.Height = height
            Me.FrameRate = rate
            Me.FrameCount = length
            mColors = colors
        End Sub

        Public Overrides Function GetFrame(ByVal n As Integer) As Bitmap
            Dim b As New Bitmap(Width, Height, PixelFormat.Format32bppRgb)
            Dim gr As Graphics = Graphics.FromImage(b)
            ' The bars share the width: seven bars over 640 pixels are 91 or 92 pixels wide.
            For i As Integer = 0 To mColors.Length - 1
                Dim x As Integer = CInt(Width * i / mColors.Length)
                gr.FillRectangle(New SolidBrush(mColors(i)), x, 0, CInt(Width * (i + 1) / mColors.Length) - x, Height)
            Next
            Dim font As New Font(FontFamily.GenericSansSerif, Math.Max(6, Height \ 6), FontStyle.Bold, GraphicsUnit.Pixel)
            Dim format As New StringFormat
            format.Alignment = StringAlignment.Center
            format.LineAlignment = StringAlignment.Center
            Dim text As Brush = Brushes.White
            If mColors.Length = 1 AndAlso mColors(0).GetBrightness > 0.6 Then text = Brushes.Black
            gr.DrawString(n.ToString, font, text, New RectangleF(0, 0, Width, Height), format)
            font.Dispose()
            gr.Dispose()
            Return b
        End Function
    End Class

    ''' <summary>
    ''' Crop(left, top, width, height): a width or height of 0 or less is a margin from the right or
    ''' bottom edge, so Crop(10, 10, -10, -10) takes 20 pixels off each dimension.
    ''' </summary>
    Public Class CropClip : Inherits Clip
        Private mSource As Clip
        Private mRect As Rectangle

        Public Sub New(ByVal source As Clip, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
            If width <= 0 Then width = source.Width - left + width
            If height <= 0 Then height = source.Height - top + height
            If left < 0 Or top < 0 Or width <= 0 Or height <= 0 Or left + width > source.Width Or top + height > source.Height Then
                Throw New Exception("Crop: you cannot use crop to enlarge or 'shift' a clip")
            End If
            mSource = source
            mRect = New Rectangle(left, top, width, height)
            Me.Width = width
            Me.Height = height
            Me.FrameRate = source.FrameRate
            Me.FrameCount = source.FrameCount
        End Sub

        Public Overrides Function GetFrame(ByVal n As Integer) As Bitmap
            Dim b As Bitmap = mSource.GetFrame(n)
            GetFrame = b.Clone(mRect, b.PixelFormat)
            b.Dispose()
        End Function
    End Class

    ''' <summary>
    ''' The resizers: every frame scaled to the target size, with the interpolation closest to the
    ''' filter's own.
    ''' </summary>
    Public Class ResizeClip : Inherits Clip
        Private mSource As Clip
        Private mMode As InterpolationMode

        Public Sub New(ByVal source As Clip, ByVal width As Integer, ByVal height As Integer, ByVal mode As InterpolationMode)
            If width <= 0 Or height <= 0 Then Throw New Exception("Resize: Width and height must be greater than 0")
            mSource = source
            mMode = mode
            Me.Width = width
            Me.Height = height
            Me.FrameRate = source.FrameRate
            Me.FrameCount = source.FrameCount
        End Sub

        Public Overrides Function GetFrame(ByVal n As Integer) As Bitmap
            Dim b As Bitmap = mSource.GetFrame(n)
            GetFrame = New Bitmap(Width, Height, PixelFormat.Format32bppRgb)
            Dim gr As Graphics = Graphics.FromImage(GetFrame)
            gr.InterpolationMode = mMode
            gr.PixelOffsetMode = PixelOffsetMode.Half
            gr.DrawImage(b, 0, 0, Width, Height)
            gr.Dispose()
            b.Dispose()
        End Function
    End Class

    ''' <summary>
    ''' Trim(first_frame, last_frame), both kept: a last frame of 0 runs to the end, a negative one
    ''' counts frames, so Trim(10, -5) keeps frames 10 to 14.
    ''' </summary>
    Public Class TrimClip : Inherits Clip
        Private mSource As Clip
        Private mFirst As Integer

        Public Sub New(ByVal source As Clip, ByVal first As Integer, ByVal last As Integer)
            If last = 0 Then last = source.FrameCount - 1
            If last < 0 Then last = first - last - 1
            first = Math.Max(0, Math.Min(first, source.FrameCount - 1))
            last = Math.Min(last, source.FrameCount - 1)
            mSource = source
            mFirst = first
            Me.Width = source.Width
            Me.Height = source.Height
            Me.FrameRate = source.FrameRate
            Me.FrameCount = Math.Max(0, last - first + 1)
        End Sub

        Public Overrides Function GetFrame(ByVal n As Integer) As Bitmap
            Return mSource.GetFrame(mFirst + n)
        End Function
    End Class

    ''' <summary>
    ''' "a + b": the frames of b follow those of a. Both must have the same size.
    ''' </summary>
    Public Class SpliceClip : Inherits Clip
        Private mFirst, mSecond As Clip

        Public Sub New(ByVal first As Clip, ByVal second As Clip)
            If first.Width <> second.Width Or first.Height <> second.Height Then Throw New Exception("Splice: Frame sizes don't match")
            mFirst = first
            mSecond = second
            Me.Width = first.Width
            Me.Height = first.Height
            Me.FrameRate = first.FrameRate
            Me.FrameCount = first.FrameCount + second.FrameCount
        End Sub

        Public Overrides Function GetFrame(ByVal n As Integer) As Bitmap
            If n < mFirst.FrameCount Then Return mFirst.GetFrame(n)
            Return mSecond.GetFrame(n - mFirst.FrameCount)
        End Function
    End Class

End Namespace
