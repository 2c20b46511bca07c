Imports System.IO
Imports System.Linq

''' <summary>
''' Video: the preview and the external player, opened from the main window.
''' </summary>
Public Class VideoTests

    ''' <summary>
    ''' Each test body runs inside UI.Run, so the forms, their timers and the key handler all live
    ''' on the one shared UI thread, and a failed assertion there is rethrown to the runner.
    ''' </summary>
    <Fact>
    Public Sub PreviewOpensOnTheScriptAndKeysMoveThroughIt()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   ' BlankClip makes 200x100 frames and Crop(10, 10, -10, -10) removes 10 pixels
                   ' from every edge, so the movie checked below is 180x80, with 50 frames at
                   ' positions 0 to 49.
                   main.te.Document.TextContent = "BlankClip(length=50, width=200, height=100, fps=25)" & vbCrLf & "Crop(10, 10, -10, -10)" & vbCrLf
                   ' Starting at frame 0 makes the positions reached by the keys below
                   ' predictable.
                   g.PreviewPosition = 0
                   main.miPreview.PerformClick()
                   ' Pumping lets the preview finish opening before the lookup; Single fails if no
                   ' preview or more than one is open.
                   UI.Pump()
                   Dim preview As fPreview = Application.OpenForms.OfType(Of fPreview).Single
                   Try
                       Assert.Equal(New Size(180, 80), preview.mMovie.Size)
                       ' From frame 0, Down is expected to reach frame 10, and PageDown then frame
                       ' 49, the last of the 50 frames.
                       preview.Preview_KeyDown(Nothing, New KeyEventArgs(Keys.Down))
                       Assert.Equal(10, preview.mMovie.Position)
                       preview.Preview_KeyDown(Nothing, New KeyEventArgs(Keys.PageDown))
                       Assert.Equal(49, preview.mMovie.Position)
                   Finally
                       ' Closing in Finally keeps a failed assertion from leaving a preview open
                       ' for later tests, which share the main window and thread.
                       preview.Close()
                   End Try
                   UI.Pump()
                   Assert.Empty(Application.OpenForms.OfType(Of fPreview))
                   ' Its timer, which redraws the trackbar, has stopped.
                   Dim timer As Object = GetType(fPreview).GetProperty("mTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(preview)
                   Assert.False(CType(timer, System.Windows.Forms.Timer).Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub PreviewOfAnUnservableScriptShowsTheErrorOnly()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   main.te.Document.TextContent = "Blur(1)"
                   ' Answering OK closes every modal dialog the click opens, and the only caption
                   ' expected is the error box.
                   Dim captions As List(Of String) = UI.Answering(DialogResult.OK, Sub() main.miPreview.PerformClick())
                   Assert.Equal(New String() {"AVSEdit Error"}, captions.ToArray)
                   UI.Pump()
                   Assert.Empty(Application.OpenForms.OfType(Of fPreview))
               End Sub)
    End Sub

    ''' <summary>
    ''' The player that the setting names, here the stand-in's build, is started on the script
    ''' written to temp\ExternalPreview.avs; Linux's /proc shows the new process's command line.
    ''' </summary>
    <Fact>
    Public Sub ExternalPreviewStartsThePlayerOnTheScript()
        UI.Run(Sub()
                   Dim main As fMain = UI.Main
                   Dim player As String = g.Settings.ExternalPreview
                   Dim script As String = Paths.GetApplicationDir & "temp\ExternalPreview.avs"
                   ' Ids taken before the click tell which processes it started, so that only
                   ' those are killed afterwards.
                   Dim before As New List(Of Integer)(Process.GetProcesses.Select(Function(p) p.Id))
                   Dim started As New List(Of Process)
                   Try
                       ' The setting is shared by every test through the one main window, so it is
                       ' restored in Finally.
                       g.Settings.ExternalPreview = Path.GetFullPath(Path.Combine(Application.StartupPath, "../../../../../stubs/Player/bin/Debug/net48/Player.exe"))
                       main.te.Document.TextContent = "BlankClip(length=50)"
                       ' The empty list means the click opened no dialog.
                       Assert.Empty(UI.Answering(DialogResult.OK, Sub() main.miExternalPreview.PerformClick()))
                       started.AddRange(Process.GetProcesses.Where(Function(p) Not before.Contains(p.Id)))
                       Assert.Equal("BlankClip(length=50)", File.ReadAllText(script))
                       ' A new process shows the player's command line once it has left the fork.
                       Dim found As Boolean
                       For i As Integer = 1 To 100
                           ' cmdline holds the arguments each ended by a NUL, so its tail must be
                           ' the player path and then the script; polling allows up to about 10
                           ' seconds.
                           found = started.Exists(Function(p) File.ReadAllText("/proc/" & p.Id & "/cmdline").EndsWith(g.Settings.ExternalPreview & ChrW(0) & script & ChrW(0)))
                           If found Then Exit For
                           Threading.Thread.Sleep(100)
                       Next
                       Assert.True(found)
                   Finally
                       started.ForEach(Sub(p) p.Kill())
                       g.Settings.ExternalPreview = player
                   End Try
               End Sub)
    End Sub

End Class
