Imports System.IO
Imports System.Linq

''' <summary>
''' Video: AVIFile and the frame server behind it, and the preview opened from the main window.
''' </summary>
Public Class VideoTests

    ''' <summary>
    ''' Opens script through AVIFile as Script.Infos does: written to the temp folder, drawn into a
    ''' control.
    ''' </summary>
    Private Shared Function Open(ByVal script As String, Optional ByVal control As Control = Nothing) As AVIFile
        Dim path As String = Paths.GetApplicationDir & "temp\VideoTests.avs"
        File.WriteAllText(path, script)
        Dim movie As New AVIFile
        If control Is Nothing Then control = New Control
        movie.Open(path, control)
        Return movie
    End Function

    Private Shared Sub AssertClip(ByVal width As Integer, ByVal height As Integer, ByVal frames As Integer, ByVal rate As Double, ByVal script As String)
        Dim movie As AVIFile = Open(script)
        Assert.Equal(New Size(width, height), movie.Size)
        Assert.Equal(frames, movie.FrameCount)
        Assert.Equal(rate, movie.FrameRate, 3)
        movie.Close()
    End Sub

    <Fact>
    Public Sub SourcesTakeTheirArgumentsOrAviSynthsDefaults()
        AssertClip(640, 480, 107892, 29.97, "ColorBars()")
        AssertClip(320, 240, 107892, 29.97, "# bars" & vbCrLf & vbCrLf & "ColorBars(320, 240)")
        AssertClip(640, 480, 240, 24, "BlankClip")
        AssertClip(200, 100, 50, 25, "BlankClip(length=50, width=200, height=100, fps=25, color=$00FF00)")
        AssertClip(300, 100, 50, 12.5, "BlankClip(50, 300, 100, fps=25, fps_denominator=2)")
    End Sub

    <Fact>
    Public Sub CropResizeAndTrimWorkOnTheClipBeforeThem()
        ' Negative margins, or a positive width and height.
        AssertClip(180, 80, 50, 25, "BlankClip(length=50, width=200, height=100, fps=25)" & vbCrLf & "Crop(10, 10, -10, -10)")
        AssertClip(100, 40, 240, 24, "BlankClip(width=200, height=100).Crop(10, 20, 100, 40)")
        AssertClip(190, 100, 240, 24, "BlankClip(width=200, height=100)" & vbCrLf & "Crop(10, 0, 0, 0)")
        AssertClip(320, 200, 107892, 29.97, "ColorBars" & vbCrLf & "BicubicResize(320, 200)")
        AssertClip(64, 48, 240, 24, "src = BlankClip()" & vbCrLf & "src.PointResize(target_width=64, target_height=48)")
        ' Both ends are kept; 0 runs to the end, a negative end counts frames.
        AssertClip(640, 480, 11, 24, "BlankClip" & vbCrLf & "Trim(10, 20)")
        AssertClip(640, 480, 230, 24, "BlankClip" & vbCrLf & "Trim(10, 0)")
        AssertClip(640, 480, 5, 24, "BlankClip" & vbCrLf & "Trim(10, -5)")
        ' What the preview's Home and End paste: ranges joined by "+", lines by "\".
        AssertClip(640, 480, 133, 24, "BlankClip" & vbCrLf & "Trim(0,50) + Trim(100,150)+ \" & vbCrLf & "Trim(200,230)")
    End Sub

    <Fact>
    Public Sub AnUnservableScriptFailsToOpen()
        Dim e As Exception = Assert.ThrowsAny(Of Exception)(Sub() Open("Blur(1)"))
        Assert.Contains("Blur", e.Message)
        e = Assert.ThrowsAny(Of Exception)(Sub() Open("BlankClip(width=200, height=100)" & vbCrLf & "Crop(150, 0, 100, 0)"))
        Assert.Contains("Crop", e.Message)
        Assert.ThrowsAny(Of Exception)(Sub() Open("a = BlankClip()"))
        Assert.ThrowsAny(Of Exception)(Sub() Open("BlankClip(width=200) + BlankClip(width=100)"))
    End Sub

    <Fact>
    Public Sub PositionStaysWithinTheClipAndDrawsItsFrame()
        UI.Run(Sub()
                   Dim panel As New Panel
                   panel.Size = New Size(100, 50)
                   panel.CreateControl()
                   Dim movie As AVIFile = Open("BlankClip(length=50, width=200, height=100, color=$00FF00)", panel)
                   movie.Position = 60
                   Assert.Equal(49, movie.Position)
                   movie.Position = -1
                   Assert.Equal(0, movie.Position)

                   ' Drawn scaled to the control, the crop margins shaded.
                   movie.Left = 100
                   Dim b As New Bitmap(100, 50)
                   panel.DrawToBitmap(b, New Rectangle(0, 0, 100, 50))
                   Dim shaded As Color = b.GetPixel(10, 5)
                   Dim plain As Color = b.GetPixel(90, 5)
                   Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb, plain.ToArgb)
                   Assert.True(shaded.G < 128)

                   ' Frames are told apart by the number drawn into them.
                   Dim other As New Bitmap(100, 50)
                   movie.Position = 1
                   panel.DrawToBitmap(other, New Rectangle(0, 0, 100, 50))
                   Dim differ As Boolean
                   For x As Integer = 0 To 99
                       For y As Integer = 0 To 49
                           differ = differ Or b.GetPixel(x, y) <> other.GetPixel(x, y)
                       Next
                   Next
                   Assert.True(differ)
                   movie.Close()
                   panel.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub PreviewOpensOnTheScriptAndKeysMoveThroughIt()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   main.te.Document.TextContent = "BlankClip(length=50, width=200, height=100, fps=25)" & vbCrLf & "Crop(10, 10, -10, -10)" & vbCrLf
                   g.PreviewPosition = 0
                   main.miPreview.PerformClick()
                   UI.Pump()
                   Dim preview As fPreview = Application.OpenForms.OfType(Of fPreview).Single
                   Try
                       Assert.Equal(New Size(180, 80), preview.mMovie.Size)
                       preview.Preview_KeyDown(Nothing, New KeyEventArgs(Keys.Down))
                       Assert.Equal(10, preview.mMovie.Position)
                       preview.Preview_KeyDown(Nothing, New KeyEventArgs(Keys.PageDown))
                       Assert.Equal(49, preview.mMovie.Position)
                   Finally
                       preview.Close()
                   End Try
                   UI.Pump()
                   Assert.Empty(Application.OpenForms.OfType(Of fPreview))
               End Sub)
    End Sub

    <Fact>
    Public Sub PreviewOfAnUnservableScriptShowsTheErrorOnly()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   main.te.Document.TextContent = "Blur(1)"
                   Dim captions As List(Of String) = UI.Answering(DialogResult.OK, Sub() main.miPreview.PerformClick())
                   Assert.Equal(New String() {"AVSEdit Error"}, captions.ToArray)
                   UI.Pump()
                   Assert.Empty(Application.OpenForms.OfType(Of fPreview))
               End Sub)
    End Sub

End Class
