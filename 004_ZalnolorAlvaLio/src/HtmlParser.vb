Imports System.Text.RegularExpressions
Imports System.Web

''' <summary>
''' Provides extraction of the title and the plain text from an HTML page.
''' </summary>
Friend Class HtmlParser

    ''' <summary>
    ''' Returns the content of the title element with its white space collapsed, or an empty string if the page has none.
    ''' </summary>
    Public Shared Function GetTitle(html As String) As String
        Dim m = Regex.Match(html, "<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not m.Success Then Return String.Empty
        Return Regex.Replace(m.Groups(1).Value, "\s+", " ").Trim()
    End Function

    ''' <summary>
    ''' Returns the text of the page: scripts, styles, comments and tags are dropped, entities are decoded.
    ''' </summary>
    Public Shared Function GetPlainText(html As String) As String
        Dim text = Regex.Replace(html, "<script\b.*?</script>|<style\b.*?</style>|<!--.*?-->", " ", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        ' A tag becomes a space, so words on either side of it stay apart.
        text = Regex.Replace(text, "<[^>]*>", " ")
        Return HttpUtility.HtmlDecode(text)
    End Function
End Class
