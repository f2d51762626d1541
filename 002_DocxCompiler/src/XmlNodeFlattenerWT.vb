''' <summary>
''' Splits a w:t. Its disallowed list is never filled and so stays empty, which makes every element
''' child disallowed, so such children are lifted out and the remaining text is regrouped around
''' them.
''' </summary>
Friend Class XmlNodeFlattenerWT
    Inherits XmlNodeFlattener

    Dim m_nodeToFlatName As String = "w:t"
    Dim m_forbiddenChildElements As New List(Of String)

    Public Overrides ReadOnly Property nodeToFlatName() As String
        Get
            nodeToFlatName = m_nodeToFlatName
        End Get
    End Property

    Public Overrides ReadOnly Property forbiddenChildElements() As System.Collections.Generic.List(Of String)
        Get
            forbiddenChildElements = m_forbiddenChildElements
        End Get
    End Property
End Class
