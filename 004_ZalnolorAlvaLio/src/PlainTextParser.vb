Imports System.Text.RegularExpressions

''' <summary>
''' Provides splitting of plain text into words.
''' </summary>
Friend Class PlainTextParser

    ''' <summary>
    ''' Returns the words of the text (runs of letters and digits), each once, in order of first appearance.
    ''' </summary>
    Public Shared Function GetWords(plainText As String) As List(Of String)
        Dim words As New List(Of String)()
        Dim seen As New HashSet(Of String)()
        For Each m As Match In Regex.Matches(plainText, "[\p{L}\p{N}]+")
            If seen.Add(m.Value) Then words.Add(m.Value)
        Next
        Return words
    End Function
End Class
