' Walks an XML tree and hands each element to the first registered flattener whose nodeToFlatName
' equals the element's name. Elements with no match are searched recursively through their
' children. Flatteners call back into Flatten for their own children, so splitting works bottom-up
' across nested element types. All changes are made in place on the document.
Imports System.Xml

Friend Class XmlNodeFlattenProcessor

    Dim m_Flatteners As New List(Of XmlNodeFlattener)
    Public ReadOnly Property Flatteners() As List(Of XmlNodeFlattener)
        Get
            Return m_Flatteners
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Entries are copied into a list of its own, so later changes to the caller's list do not
    ''' alter this processor.
    ''' </summary>
    Public Sub New(ByVal flatteners As List(Of XmlNodeFlattener))
        Me.New()
        If Not flatteners Is Nothing Then
            For Each flattener As XmlNodeFlattener In flatteners
                m_Flatteners.Add(flattener)
            Next
        End If
    End Sub

    Public Sub AddFlattener(ByVal flattener As XmlNodeFlattener)
        m_Flatteners.Add(flattener)
    End Sub

    Public Function Flatten(ByVal node As XmlNode) As List(Of XmlNode)
        Dim flatNodes As New List(Of XmlNode)

        ' Only elements are processed, and text, whitespace and comments return at once.
        If node.NodeType <> XmlNodeType.Element Then
            Return flatNodes
        End If

        Dim flattener As XmlNodeFlattener = Nothing
        ' The first match wins, so registration order decides between flatteners with the same
        ' name.
        For Each fl As XmlNodeFlattener In Flatteners
            If fl.nodeToFlatName = node.Name Then
                flattener = fl
                Exit For
            End If
        Next

        If flattener IsNot Nothing Then
            flattener.Flatten(node, Me)
        Else
            ' Children are taken as a snapshot first because flatteners replace nodes in the
            ' parent's live ChildNodes during the loop.
            Dim chList As New List(Of XmlNode)
            For Each ch As XmlNode In node.ChildNodes
                chList.Add(ch)
            Next

            For Each ch As XmlNode In chList
                Me.Flatten(ch)
            Next
        End If

        Return flatNodes

    End Function

End Class
