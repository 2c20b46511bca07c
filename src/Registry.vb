' Wraps Microsoft.Win32 registry access behind a Root enum that selects CurrentUser, LocalMachine
' or ClassesRoot. Reads and deletes swallow errors, with reads turning them into an empty string,
' while writes let exceptions propagate. SetDefaultExtension combines GetString, Write, DeleteKey
' and DeleteValue to associate a file extension with this executable. WriteApplication and
' ReadApplicationString keep program settings under HKLM SOFTWARE\<ProductName>.
Imports System

Public Class Registry
    ''' <summary>
    ''' Opens the key read-only and returns the named value. A missing key makes OpenSubKey return
    ''' Nothing, so the GetValue call on it throws and the Catch returns "". A key that exists
    ''' without that value yields Nothing rather than "".
    ''' </summary>
    Public Shared Function GetString(ByVal root As Root, ByVal key As String, ByVal name As String) As String
        Try
            If root = Registry.Root.CurrentUser Then
                Return Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key).GetValue(name)
            End If

            If root = Registry.Root.LocalMachine Then
                Return Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key).GetValue(name)
            End If

            If root = Registry.Root.ClassesRoot Then
                Return Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(key).GetValue(name)
            End If
        Catch
            Return ""
        End Try
    End Function

    Public Enum Root
        CurrentUser
        LocalMachine
        ClassesRoot
    End Enum

    Public Shared Sub SetDefaultExtension(ByVal extensionNoDot As String)
        'Check if extension is already registered
        Dim localRoot As String = GetString(Registry.Root.ClassesRoot, "." & extensionNoDot, "")

        ' A Nothing result also passes this test, because VB's = compares Nothing equal to "".
        ' When .ext already names a class, for example "myclass", the command and shell keys below
        ' are written under that class instead.
        If localRoot = "" Then
            'If extension isn't registered yet, register it under classes\.ext as a key with default value of extfile, for ex: classes\.avs = avsfile
            Write(Registry.Root.ClassesRoot, "." & extensionNoDot, "", extensionNoDot & "file")
            localRoot = extensionNoDot & "file"
        End If

        'associate AVSEdit with .ext file
        Write(Registry.Root.ClassesRoot, localRoot & "\shell\" & Application.ProductName & "\command", "", """" & Application.ExecutablePath & """ ""%1""")

        'make it the default shell command for the file type
        Write(Registry.Root.ClassesRoot, localRoot & "\shell", "", Application.ProductName)

        'delete existing icon
        DeleteKey(Registry.Root.ClassesRoot, localRoot & "\DefaultIcon")

        ' Removes the per-user Application value Explorer keeps for the extension; if the key or
        ' value is missing, DeleteValue ignores the error.
        DeleteValue(Registry.Root.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\FileExts\." & extensionNoDot, "Application")
    End Sub

    ''' <summary>
    ''' CreateSubKey opens the key or creates it with any missing parents; failures such as denied
    ''' access are not caught here.
    ''' </summary>
    Public Shared Sub Write(ByVal root As Root, ByVal key As String, ByVal name As String, ByVal obj As Object)
        If root = Registry.Root.CurrentUser Then
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key).SetValue(name, obj)
        End If

        If root = Registry.Root.LocalMachine Then
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey(key).SetValue(name, obj)
        End If

        If root = Registry.Root.ClassesRoot Then
            Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(key).SetValue(name, obj)
        End If
    End Sub

    Public Shared Sub WriteApplication(ByVal name As String, ByVal obj As Object)
        Write(Registry.Root.LocalMachine, "SOFTWARE\" & Application.ProductName, name, obj)
    End Sub

    Public Shared Function ReadApplicationString(ByVal name As String) As String
        Return GetString(Registry.Root.LocalMachine, "SOFTWARE\" & Application.ProductName, name)
    End Function

    ''' <summary>
    ''' Opens the key writable. A missing key or value throws, and the error is silently ignored.
    ''' </summary>
    Public Shared Sub DeleteValue(ByVal root As Root, ByVal key As String, ByVal name As String)
        Try
            Select Case root
                Case Registry.Root.LocalMachine
                    Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key, True).DeleteValue(name)

                Case Registry.Root.CurrentUser
                    Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key, True).DeleteValue(name)

                Case Registry.Root.ClassesRoot
                    Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(key, True).DeleteValue(name)

            End Select
        Catch

        End Try
    End Sub

    Public Shared Sub DeleteKey(ByVal root As Root, ByVal key As String)
        Try
            If root = Registry.Root.LocalMachine Then
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(key)
            End If

            If root = Registry.Root.CurrentUser Then
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(key)
            End If

            If root = Registry.Root.ClassesRoot Then
                Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(key)
            End If
        Catch
        End Try

        ' Runs even when the tree deletion failed. DeleteSubKey removes only a key that has no
        ' subkeys left, and its errors are ignored as well.
        Try
            If root = Registry.Root.LocalMachine Then
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKey(key)
            End If

            If root = Registry.Root.CurrentUser Then
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKey(key)
            End If

            If root = Registry.Root.ClassesRoot Then
                Microsoft.Win32.Registry.ClassesRoot.DeleteSubKey(key)
            End If
        Catch
        End Try
    End Sub
End Class
