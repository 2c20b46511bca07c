' Static helpers for paths and folders: adding or removing a trailing backslash, and listing files
' in one folder or through a whole folder tree. File paths are collected in an
' ExtendedStringCollection and returned as plain string arrays. Single-folder listings are sorted
' and turn any failure into an empty result. Recursive listings are not sorted.
Option Explicit On 
Option Strict On

Imports System
Imports System.IO

Public Class Dir

  Public Shared Function TrimBackslash(ByVal path As String) As String
    ' Null and empty both give an empty string, because VB treats Nothing as equal to "". That
    ' means the non-short-circuit Or cannot throw.
    If path = "" Or path Is Nothing Then Return ""
    ' A drive root such as C:\ keeps its backslash so it still names the root. TrimEnd removes
    ' every trailing backslash, so "a\\" becomes "a".
    If path.EndsWith("\") = True AndAlso path.EndsWith(":\") = False Then
      Return path.TrimEnd(New Char() {"\"c})
    Else
      Return path
    End If
  End Function

  Public Shared Function Backslash(ByVal path As String) As String
    If path = "" Or path Is Nothing Then Return ""
    If path.EndsWith("\") = False Then
      Return path & "\"
    Else
      Return path
    End If
  End Function

  Public Shared Function GetFilePaths(ByVal directory As String, _
                         ByVal searchPattern As String) As String()
    Dim coll As New ExtendedStringCollection
    For Each fi As FileInfo In GetFiles(directory, searchPattern)
      coll.Add(fi.FullName)
    Next
    Dim arr As String() = coll.ToStringArray
    ' The directory listing order is not guaranteed, so the paths are sorted with the default
    ' culture-aware string comparison.
    System.Array.Sort(arr)
    Return arr
  End Function

  Public Shared Function GetFilePaths(ByVal directory As String) As String()
    Return GetFilePaths(directory, "*.*")
  End Function

  Public Shared Function GetFiles(ByVal folder As String, ByVal searchPattern As String) As FileInfo()
    ' Any failure, such as a missing folder, a bad pattern or denied access, returns an empty
    ' array instead of throwing.
    Try
      Dim dirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(folder)
      Return dirInfo.GetFiles(searchPattern)
    Catch
      Return New FileInfo() {}
    End Try
  End Function

  Public Shared Function Exists(ByVal path As String) As Boolean
    Return System.IO.Directory.Exists(path)
  End Function

  Public Shared Function GetFilePathsWithSubDirs(ByVal startDir As String) As String()
    Dim filePaths As New ExtendedStringCollection
    AddFiles(startDir, filePaths)
    Return filePaths.ToStringArray
  End Function

  Private Shared Sub AddFiles( _
        ByVal startDir As String, _
        ByVal filePaths As ExtendedStringCollection)

    ' A missing start folder leaves the collection unchanged. Otherwise entries are added
    ' depth-first, in enumeration order, without sorting.
    If Exists(startDir) Then

      Dim di As New DirectoryInfo(startDir)

      For Each fsi As FileSystemInfo In di.GetFileSystemInfos
        ' Any entry that is not a file is a directory, so the method descends into it with the
        ' same collection.
        If TypeOf (fsi) Is FileInfo Then
          filePaths.Add(fsi.FullName)
        Else
          AddFiles(fsi.FullName, filePaths)
        End If
      Next

    End If

  End Sub

End Class
