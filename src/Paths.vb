''' <summary>
''' Returns folder paths passed through Dir.Backslash: the startup folder, the AviSynth plugin
''' folder read from HKLM SOFTWARE\AviSynth value plugindir2_5, and Program Files.
''' </summary>
Public Class Paths
    Public Shared Function GetApplicationDir() As String
        Return Dir.Backslash(Application.StartupPath)
    End Function

    Public Shared Function GetPluginDir() As String
        Return Dir.Backslash(Registry.GetString(Registry.Root.LocalMachine, "SOFTWARE\AviSynth", "plugindir2_5"))
    End Function

    Public Shared Function GetProgramsDir() As String
        Return Dir.Backslash(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles))
    End Function
End Class
