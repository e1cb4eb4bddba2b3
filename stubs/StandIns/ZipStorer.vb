' Stand-in for the ZipStorer class (not served by NuGet): the members Common.ExtractZip calls,
' handing the work on to System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Public Class ZipStorer
    Implements IDisposable

    Public Structure ZipFileEntry
        Public FilenameInZip As String
        Friend Entry As ZipArchiveEntry
    End Structure

    Private ReadOnly _archive As ZipArchive

    Private Sub New(archive As ZipArchive)
        _archive = archive
    End Sub

    Public Shared Function Open(filename As String, access As FileAccess) As ZipStorer
        Dim mode = If(access = FileAccess.Read, ZipArchiveMode.Read, ZipArchiveMode.Update)
        Return New ZipStorer(New ZipArchive(File.Open(filename, FileMode.Open, access), mode))
    End Function

    Public Function ReadCentralDir() As List(Of ZipFileEntry)
        Return _archive.Entries.Select(Function(e) New ZipFileEntry With {.FilenameInZip = e.FullName, .Entry = e}).ToList()
    End Function

    ''' <summary>
    ''' Every path returns True and failures throw from ExtractToFile, unlike ZipStorer, whose
    ''' ExtractFile can return False.
    ''' </summary>
    Public Function ExtractFile(entry As ZipFileEntry, filename As String) As Boolean
        If entry.FilenameInZip.EndsWith("/") Then
            Directory.CreateDirectory(filename)
            Return True
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(filename))
        entry.Entry.ExtractToFile(filename, True)
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _archive.Dispose()
    End Sub
End Class
