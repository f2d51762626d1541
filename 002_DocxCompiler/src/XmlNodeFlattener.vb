' Base class for splitting an element that holds children it may not contain, with the element
' name and the disallowed child names supplied by subclasses. Flatten first processes the children
' through the processor, then regroups them. Consecutive allowed children go into shallow copies
' of the element, disallowed children are lifted out between those copies, and the original
' element is replaced by the sequence. The protected helpers let subclasses find children and
' merge property elements, as XmlNodeFlattenerWR does for run properties.
Imports System.Xml

Friend MustInherit Class XmlNodeFlattener

    MustOverride ReadOnly Property nodeToFlatName() As String

    MustOverride ReadOnly Property forbiddenChildElements() As List(Of String)

    ''' <summary>
    ''' For example, w:p containing (r1, p2, r2) becomes the siblings w:p(r1), p2, w:p(r2) in place
    ''' of the original.
    ''' </summary>
    Public Overridable Function Flatten(ByVal node As XmlNode, ByVal flattenProcessor As XmlNodeFlattenProcessor) As List(Of XmlNode)
        Dim flatNodes As New List(Of XmlNode)

        Dim nodeReplaceNeeded As Boolean = False

        If node.NodeType <> XmlNodeType.Element Then
            Return flatNodes
        End If

        If node.Name <> Me.nodeToFlatName Then
            Return flatNodes
        End If

        Dim chList As New List(Of XmlNode)
        ' Snapshot, because recursive flattening replaces children while they are being visited.
        For Each ch As XmlNode In node.ChildNodes
            chList.Add(ch)
        Next

        For Each ch As XmlNode In chList
            flattenProcessor.Flatten(ch)
        Next

        Dim currentFlattenedNode As XmlNode = Nothing
        ' The live list is read again here, so children that were already flattened are regrouped
        ' as they now stand.
        For Each ch As XmlNode In node.ChildNodes
            ' Ignored nodes are not copied, so they are dropped whenever the element is replaced.
            If (IsIgnoredNode(ch)) Then
                Continue For
            End If

            If IsForbiddenElement(ch) Then
                If currentFlattenedNode IsNot Nothing Then
                    flatNodes.Add(currentFlattenedNode)
                    currentFlattenedNode = Nothing
                End If

                ' Clones are inserted, and the originals go away when the element is removed.
                flatNodes.Add(ch.Clone)
                nodeReplaceNeeded = True

            Else
                If currentFlattenedNode Is Nothing Then
                    ' CloneNode(False) copies the element and its attributes but not its children,
                    ' so each group starts empty.
                    currentFlattenedNode = node.CloneNode(False)
                End If

                currentFlattenedNode.AppendChild(ch.Clone)
            End If
        Next

        If currentFlattenedNode IsNot Nothing Then
            flatNodes.Add(currentFlattenedNode)
        End If

        ' With no disallowed child, the document is left untouched and an empty list is returned.
        If Not nodeReplaceNeeded Then
            flatNodes = New List(Of XmlNode)
        Else
            ReplaceNode(node, flatNodes)
        End If

        Flatten = flatNodes
    End Function

    Protected Function IsIgnoredNode(ByVal node As XmlNode) As Boolean
        Select Case node.NodeType
            Case XmlNodeType.Comment
                Return True
            Case XmlNodeType.SignificantWhitespace
                ' Whitespace is dropped when it is only a line break or when it sits just before a
                ' comment, paragraph or table.
                If node.InnerText = vbCrLf Then Return True
                Dim nextNode As XmlNode = node.NextSibling
                If Not nextNode Is Nothing Then
                    If nextNode.NodeType = XmlNodeType.Comment Then Return True
                    If nextNode.Name = "w:p" Then Return True
                    If nextNode.Name = "w:tbl" Then Return True
                End If
        End Select
        Return False
    End Function

    Protected Function IsForbiddenElement(ByVal node As XmlNode) As Boolean
        If node.NodeType = XmlNodeType.Element Then
            ' An empty list makes every element child disallowed.
            If Me.forbiddenChildElements.Count = 0 Then Return True
            For Each name As String In Me.forbiddenChildElements
                If node.Name = name Then Return True
            Next
        End If
        Return False
    End Function


    Protected Sub ReplaceNode(ByVal node As XmlNode, ByVal newNodes As List(Of XmlNode))
        If node Is Nothing Then Exit Sub
        If newNodes Is Nothing Then Exit Sub
        If newNodes.Count = 0 Then Exit Sub

        For Each newNode As XmlNode In newNodes
            ' Each node is inserted before the original, which keeps their order. The original
            ' needs a parent.
            node.ParentNode.InsertBefore(newNode, node)
        Next
        node.ParentNode.RemoveChild(node)
    End Sub

    Protected Function MergeNodes(ByVal node1 As XmlNode, _
                                 ByVal node2 As XmlNode) As XmlNode
        If node1 Is Nothing AndAlso node2 Is Nothing Then Return Nothing
        If node1 Is Nothing AndAlso Not node2 Is Nothing Then Return node2.Clone
        If Not node1 Is Nothing AndAlso node2 Is Nothing Then Return node1.Clone
        ' Nodes with different names are not merged, and node1 wins. Otherwise node1's children
        ' come first, and node2's are appended only when no child has the same name, so a child
        ' that differs only in attributes, such as another font size, keeps node1's value.
        If node1.Name <> node2.Name Then Return node1.Clone

        Dim mergedNode As XmlNode = node1.Clone

        ' node2's children are added only when no child of the same name is already present.
        For Each ch As XmlNode In node2.ChildNodes
            If Not Me.NodeContainsSameChild(mergedNode, ch) Then
                mergedNode.AppendChild(ch.Clone)
            End If
        Next

        Return mergedNode
    End Function

    Private Function NodeContainsSameChild(ByVal node As XmlNode, ByVal child As XmlNode) As Boolean
        For Each ch As XmlNode In node.ChildNodes
            ' Children are matched by qualified name only, and their attributes and content are
            ' not compared.
            If child.Name = ch.Name Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the child of an element speciefed by its name.
    ''' </summary>
    ''' <param name="parentNode">The node to which the child to be returned is belongs to.</param>
    ''' <param name="name">The full tag name of the child node to be returned</param>
    ''' <returns>The specefied child, or Nothing if the child node does not exist.</returns>
    Protected Function GetChildByTagName(ByVal parentNode As XmlNode, ByVal name As String) As XmlNode
        ' Any exception is swallowed and Nothing is returned.
        Try
            Dim childNode As XmlNode = Nothing
            For Each childNode In parentNode.ChildNodes
                If childNode.NodeType = XmlNodeType.Element Then
                    If childNode.Name = name Then
                        Return childNode
                    End If
                End If
            Next
        Catch ex As Exception
            'Catch Exceptions
        End Try
        Return Nothing
    End Function


    Protected Function GetElementByTagName(ByVal parentNode As XmlNode, ByVal name As String) As XmlNode
        GetElementByTagName = Nothing

        Try
            ' Unlike GetChildByTagName, this finds the first matching descendant at any depth in
            ' document order. A node that is not an element fails the cast and yields Nothing.
            Dim elements As XmlNodeList = CType(parentNode, XmlElement).GetElementsByTagName(name)
            If elements.Count > 0 Then
                GetElementByTagName = elements.Item(0)
            Else
                GetElementByTagName = Nothing
            End If
        Catch ex As Exception
            'Catch Exceptions
        End Try

    End Function
End Class
