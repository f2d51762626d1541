Imports System.IO

''' <summary>
''' Provides the common part of search index generators: the input file list and relative URLs.
''' </summary>
Friend MustInherit Class IndexGeneratorBase
    Implements ISearchIndexGenerator

    Public MustOverride Sub GenerateIndex() Implements ISearchIndexGenerator.GenerateIndex

    ''' <summary>
    ''' Returns the files matching the pattern in the directory and all its subdirectories, sorted by path.
    ''' </summary>
    Protected Function GetFilesInDirectoryRecursively(dir As String, pattern As String) As List(Of String)
        Dim files As New List(Of String)(Directory.GetFiles(dir, pattern, SearchOption.AllDirectories))
        files.Sort(StringComparer.Ordinal)
        Return files
    End Function

    ''' <summary>
    ''' Returns the path of the file relative to the base directory, e.g. "sub\page.htm".
    ''' </summary>
    Protected Function GetRelativeUrl(filePath As String, baseDir As String) As String
        Dim fullDir = Path.GetFullPath(baseDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fullPath = Path.GetFullPath(filePath)
        If fullPath.StartsWith(fullDir, StringComparison.OrdinalIgnoreCase) Then Return fullPath.Substring(fullDir.Length)
        Return fullPath
    End Function
End Class
