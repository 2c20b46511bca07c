' Declares user32 clipboard and SendMessage imports and a WM enum of window message numbers.
' SetClipboardData uses those imports to put a string on the clipboard.
Imports System
Imports System.Runtime.InteropServices

Public Class WinAPI
    ''' <summary>
    ''' Throws when the clipboard cannot be opened for the given window handle. Otherwise it empties
    ''' the clipboard, passes a Unicode copy of s in unmanaged memory from StringToHGlobalUni, and
    ''' closes the clipboard.
    ''' </summary>
    Public Shared Sub SetClipboardData(ByVal handle As IntPtr, ByVal s As String)
        If User32.OpenClipboard(handle) = False Then
            Throw New Exception("clipboard couldn't be opened")
        End If
        User32.EmptyClipboard()
        User32.SetClipboardData(13, Marshal.StringToHGlobalUni(s))
        User32.CloseClipboard()
    End Sub

    Public Class User32
        Declare Auto Function SendMessage Lib "user32" (ByVal handle As IntPtr, ByVal message As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Declare Auto Function OpenClipboard Lib "user32" (ByVal h As IntPtr) As Boolean
        Declare Auto Function EmptyClipboard Lib "user32" () As Boolean
        Declare Auto Function SetClipboardData Lib "user32" (ByVal type As Integer, ByVal h As IntPtr) As Boolean
        Declare Auto Function CloseClipboard Lib "user32" () As Boolean
    End Class

    Public Class Window
        Public Enum WM
            GETTEXT = &HD
            GETTEXTLENGTH = &HE
            CLOSE = &H10
            KEYDOWN = &H100
        End Enum
    End Class
End Class
