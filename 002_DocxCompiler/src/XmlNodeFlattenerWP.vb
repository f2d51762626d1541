''' <summary>
''' Splits a w:p so that nested w:p and w:tbl elements become siblings, and the other content
''' between them stays in its own copies of the paragraph.
''' </summary>
Friend Class XmlNodeFlattenerWP
    Inherits XmlNodeFlattener
    Dim m_nodeToFlatName As String = "w:p"

    Dim m_forbiddenChildElements As New List(Of String)

    Public Sub New()
        MyBase.New()
        m_forbiddenChildElements.Add("w:p")
        m_forbiddenChildElements.Add("w:tbl")
    End Sub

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
