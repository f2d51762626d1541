' Builds one HTML search page from every file that matches a pattern under a folder, searched
' recursively. GenerateIndex reads each file in turn and keeps its title in a list at the file's
' position. It also passes the lowercased text through HtmlParser and PlainTextParser, and maps
' each word to the indexes of the files it came from. It then fills the page template with hidden
' links, the file count and the word map as a JavaScript object literal. The number in each link's
' id matches the indexes used in the word map.
Imports System.IO
Imports System.Text
Imports System.Web

''' <summary>
''' Provides AlvaLio v1 format generator.
''' </summary>
Friend Class V1IndexGenerator
    Inherits IndexGeneratorBase

    Private inputDir As String
    Private inputFilesPattern As String
    Private outputFile As String

    ''' <summary>
    ''' String.Format fills {0} with the list items, {1} with the file count and {2} with the index
    ''' object, so any other literal brace in this template would need doubling.
    ''' </summary>
    Private templatePageSearch As String = "<!DOCTYPE html PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"">
<html>
<head>
    <title>Search index</title>
    <meta content=""text/html; charset=utf-8"" http-equiv=""content-type"">
    <link href=""search_style.css"" type=""text/css"" rel=""stylesheet"" />
    <script src=""search.js"" type=""text/javascript""></script>
</head>

<body>
<form name=""searchform"" onsubmit=""do_search();return false;"">
<input id=""q"" name=""q""/><button type=""submit"">Search</button>
</form>

<div id=""some_results"">Results:</div>
<div id=""no_results"">No results found</div>
<div id=""content"">
<ul>
{0}
</ul>
</div>

<script type=""text/javascript"">
var qterms = [];
var nurls = {1};
var index = {2};
</script>

</body>
</html>"
    ''' <summary>
    ''' The id s_N uses the same file index that appears in the word map; {1} is the relative URL
    ''' and {2} the page title, inserted unencoded.
    ''' </summary>
    Private templateItem As String = "<li id=""s_{0}"" style=""display:none""><a href=""{1}"" target=""vbdocright"">{2}</a></li>"

    Public Sub New(inputDir As String, inputFilesPattern As String, outputFile As String)
        Me.inputDir = inputDir
        Me.inputFilesPattern = inputFilesPattern
        Me.outputFile = outputFile
    End Sub

    Public Overrides Sub GenerateIndex()
        Dim files = GetFilesInDirectoryRecursively(inputDir, inputFilesPattern)
        Dim searchIndexDictionary As New Dictionary(Of String, String)()
        Dim titles As New List(Of String)()

        For fileIndex = 0 To files.Count - 1
            ' If reading fails, html stays empty but a title is still added, which keeps titles(i)
            ' aligned with files(i).
            Dim html As String = ""

            'read page file
            Try
                Using sr As New StreamReader(files(fileIndex), Encoding.UTF8)
                    html = sr.ReadToEnd()
                End Using
            Catch ex As Exception
                Console.WriteLine("ERROR: " + ex.ToString())
            End Try

            'get page title, store it into list
            Dim title = HtmlParser.GetTitle(html)
            titles.Add(title)

            Dim htmlLower = html.ToLower()
            Dim plainText = HtmlParser.GetPlainText(htmlLower)

            For Each word In PlainTextParser.GetWords(plainText)
                Dim val As String = Nothing
                If searchIndexDictionary.TryGetValue(word, val) Then
                    ' For example, a word found in files 0 and 2 ends up as "0, 2".
                    searchIndexDictionary(word) = val & ", " & fileIndex.ToString()
                Else
                    searchIndexDictionary.Add(word, fileIndex.ToString())
                End If
            Next
        Next

        Dim listItems As New StringBuilder()

        For i = 0 To files.Count - 1
            Dim filepath = files(i)
            filepath = GetRelativeUrl(filepath, inputDir)
            ' Windows path separators become forward slashes so the link is a valid URL path.
            filepath = filepath.Replace("\", "/")

            listItems.Append(String.Format(templateItem, i, filepath, titles(i)))
            'hlavne kvoli debugu
            listItems.Append(vbNewLine)
        Next

        Dim indexObject As New StringBuilder()

        ' Lets the first entry go in without a leading comma.
        Dim first As Boolean = True

        indexObject.Append("{")

        For Each key In searchIndexDictionary.Keys
            Dim item As String
            If first Then
                first = False
                item = String.Empty
            Else
                item = ","

            End If

            ' JavaScriptStringEncode with True wraps the key in double quotes, giving entries like
            ' "foo":[0, 2].
            item += String.Format("{0}:[{1}]", HttpUtility.JavaScriptStringEncode(key, True), searchIndexDictionary.Item(key))

            indexObject.Append(item)

        Next

        indexObject.Append("}")

        Dim newHtmlSearch As String = String.Format(templatePageSearch, listItems.ToString(), files.Count, indexObject.ToString())

        ' False overwrites any existing output file rather than appending to it.
        Using sw As New StreamWriter(outputFile, False, Encoding.UTF8)
            sw.Write(newHtmlSearch)
        End Using
    End Sub
End Class
