''' <summary>
''' Helpers for the names of parts and targets written into a docx package.
''' </summary>
Friend Class FileInfo

    ''' <summary>
    ''' Escapes a relationship target, such as a link or a media file name, so that characters a
    ''' part name or URI may not hold, like spaces, are written percent-encoded.
    ''' </summary>
    Public Shared Function EscapeDocxPartName(ByVal target As String) As String
        Return System.Uri.EscapeUriString(target)
    End Function
End Class
