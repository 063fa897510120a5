' Static helpers that gather file paths from a path and classify them by extension and attributes.
' GetFilesRecursive walks a file or directory tree depth-first. The extension, hidden and
' read-only tests decide which files are marked as skipped when list rows are built.
Option Explicit On
Imports System.IO

Public Class ClFileStatus
    ''' <summary>
    ''' A path that is neither a file nor a directory yields an empty list. Hidden directories are
    ''' pruned, but hidden files inside visited directories are still returned.
    ''' </summary>
    Public Shared Function GetFilesRecursive(ByVal a_Filename As String) As List(Of String)

        Dim fileList As New List(Of String)

        If System.IO.File.Exists(a_Filename) Then
            fileList.Add(a_Filename)
        ElseIf System.IO.Directory.Exists(a_Filename) AndAlso _
        Not ClFileStatus.IsHiddenFile(a_Filename) Then
            Dim objects As String()
            ' Listing only the top level and recursing into each entry covers the whole tree while
            ' letting each subdirectory's hidden check run.
            objects = System.IO.Directory.GetFileSystemEntries(a_Filename, "*", System.IO.SearchOption.TopDirectoryOnly)
            For Each objectName As String In objects
                fileList.AddRange(GetFilesRecursive(objectName))
            Next
        End If

        Return fileList

    End Function

    Public Shared Function IsExcelFile(ByVal a_Filename As String) As Boolean

        Dim fileExt As String = Path.GetExtension(a_Filename).ToLower()
        If fileExt = ".xls" Or fileExt = ".xlsx" Then _
            Return True
        Return False

    End Function

    Public Shared Function IsReadOnly(ByVal a_Filename As String) As Boolean

        Dim fileAttribute As FileAttributes = File.GetAttributes(a_Filename)
        ' Bitmask test: ReadOnly combined with other bits, such as ReadOnly with Archive, still
        ' returns True.
        Return ((fileAttribute And FileAttributes.ReadOnly) = FileAttributes.ReadOnly)

    End Function

    Public Shared Function IsHiddenFile(ByVal a_Filename As String) As Boolean

        Dim fileAttribute As FileAttributes = File.GetAttributes(a_Filename)
        Return ((fileAttribute And FileAttributes.Hidden) = FileAttributes.Hidden)

    End Function


End Class
