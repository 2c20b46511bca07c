''' <summary>
''' Results are cached in shared fields and reused while the same script text is passed.
''' </summary>
Public Class Script
    Private Shared Rate As Double
    Private Shared Frames As Integer
    Private Shared Width As Integer
    Private Shared Height As Integer
    Private Shared Compare As String
    Private Shared mScript As String

    ''' <summary>
    ''' GetRate, GetFrames, GetWidth and GetHeight share one cache, so asking for all four about one
    ''' script opens the file once.
    ''' </summary>
    Public Shared Function GetRate(ByVal script As String) As Double
        mScript = script
        Infos()
        Return Rate
    End Function

    Public Shared Function GetFrames(ByVal script As String) As Integer
        mScript = script
        Infos()
        Return Frames
    End Function

    Public Shared Function GetWidth(ByVal script As String) As Integer
        mScript = script
        Infos()
        Return Width
    End Function

    Public Shared Function GetHeight(ByVal script As String) As Integer
        mScript = script
        Infos()
        Return Height
    End Function

    Public Shared Sub Infos()
        ' Compare holds the last evaluated text; an unchanged script skips the write and reopen.
        If mScript <> Compare Then
            Dim s As New Str(mScript)
            ' Writes the script to temp\Values.avs under the program directory. A failed save has
            ' shown its message and leaves the cache as it is, so the earlier script's file is not
            ' read as this one's.
            If s.Save(Paths.GetApplicationDir & "temp\Values.avs") = False Then Exit Sub

            Dim f As New AVIFile
            f.Open(Paths.GetApplicationDir & "temp\Values.avs", New Control)
            Rate = f.FrameRate
            Frames = f.FrameCount
            Width = f.Size.Width
            Height = f.Size.Height
            f.Close()

            ' Set only after all values were read, so a failure while opening leaves the cache
            ' pointing at the earlier script.
            Compare = mScript
        End If
    End Sub
End Class
