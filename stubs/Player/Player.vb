' Stand-in for the external player that Extras > External Preview starts (the ExternalPreview
' setting names it): it opens the script given on its command line through the AviSynth stand-in
' and reports the clip it got, on the console and in a small window showing its first frame.
Module Player

    Sub Main(ByVal args() As String)
        Dim report As String
        Dim clip As AviSynth.Clip = Nothing
        Try
            clip = AviSynth.ScriptEnvironment.Import(args(0))
            report = String.Format("{0}x{1}, {2} frames, {3:0.###} fps", clip.Width, clip.Height, clip.FrameCount, clip.FrameRate)
        Catch ex As Exception
            report = ex.Message
        End Try
        Console.WriteLine(report)

        Dim form As New Form
        form.Text = "Player - " & report
        form.ClientSize = New Size(320, 240)
        If Not clip Is Nothing Then
            form.BackgroundImage = clip.GetFrame(0)
            form.BackgroundImageLayout = ImageLayout.Zoom
            form.ClientSize = New Size(clip.Width, clip.Height)
        End If
        Application.Run(form)
    End Sub

End Module
