Imports System.Xml

''' <summary>
''' Splits a run around nested runs, hyperlinks, paragraphs and tables, then carries the outer run's
''' properties onto the runs that were nested.
''' </summary>
Friend Class XmlNodeFlattenerWR
    Inherits XmlNodeFlattener

    Dim m_nodeToFlatName As String = "w:r"
    Dim m_forbiddenChildElements As New List(Of String)

    Public Sub New()
        MyBase.New()
        Me.m_forbiddenChildElements.Add("w:r")
        Me.m_forbiddenChildElements.Add("w:hyperlink")
        Me.m_forbiddenChildElements.Add("w:p")
        Me.m_forbiddenChildElements.Add("w:tbl")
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

    Public Overrides Function Flatten(ByVal node As XmlNode, ByVal flattenProcessor As XmlNodeFlattenProcessor) As List(Of XmlNode)
        Dim flatNodes As New List(Of XmlNode)

        Dim nodeReplaceNeeded As Boolean = False

        If node.NodeType <> XmlNodeType.Element Then
            Return flatNodes
        End If

        If node.Name <> Me.nodeToFlatName Then
            Return flatNodes
        End If

        Dim chList As New List(Of XmlNode)
        For Each ch As XmlNode In node.ChildNodes
            chList.Add(ch)
        Next

        For Each ch As XmlNode In chList
            flattenProcessor.Flatten(ch)
        Next

        Dim currentFlattenedNode As XmlNode = Nothing
        For Each ch As XmlNode In node.ChildNodes
            If (IsIgnoredNode(ch)) Then
                Continue For
            End If

            If IsForbiddenElement(ch) Then
                If currentFlattenedNode IsNot Nothing Then
                    flatNodes.Add(currentFlattenedNode)
                    currentFlattenedNode = Nothing
                End If

                flatNodes.Add(ch.Clone)
                nodeReplaceNeeded = True

            Else
                If currentFlattenedNode Is Nothing Then
                    currentFlattenedNode = node.CloneNode(False)
                End If

                currentFlattenedNode.AppendChild(ch.Clone)
            End If
        Next

        If currentFlattenedNode IsNot Nothing Then
            flatNodes.Add(currentFlattenedNode)
        End If

        If Not nodeReplaceNeeded Then
            flatNodes = New List(Of XmlNode)
        Else
            ' This is read from the original node, which still holds its children, because
            ' ReplaceNode removes it only afterwards.
            Dim wrRpr As XmlNode = GetChildByTagName(node, "w:rPr")
            For Each flatNode As XmlNode In flatNodes
                ' Pieces named w:r are either copies of the outer run or a lifted nested run. Only
                ' the first copy holds the outer rPr, so the merge gives later copies the outer
                ' formatting and adds no duplicates to the first.
                If flatNode.Name = "w:r" Then
                    'this is one of the flattened nodes. Add the wrRpr of the parent node to it's rPr.
                    MergeRprs(wrRpr, flatNode)
                ElseIf flatNode.NodeType = XmlNodeType.Element Then
                    'this is not one of the flattened nodes. Check if there are w:r nodes in it's hierarcy, and add the
                    'wrRpr of the parent node to each rPr node of these w:r nodes
                    'Note that in this scenario there can be at most one w:r node in the hierarcy of the node.
                    For Each wrnode As XmlNode In CType(flatNode, XmlElement).GetElementsByTagName("w:r")
                        MergeRprs(wrRpr, wrnode)
                    Next
                End If
            Next

            ReplaceNode(node, flatNodes)
        End If

        Flatten = flatNodes
    End Function


    ''' <summary>
    ''' Merges the rPr nodes of parent and w:r nodes together. 
    ''' </summary>
    ''' <param name="parentRpr">If no rPr node exists in the w:r node
    ''' a new rPr node is created with w:r node as the parent and the 
    ''' parentRpr as child. 
    ''' Otherwise, childen of w:r node rPrRpr are combined with the childs
    ''' of the parentRPr</param>
    Private Sub MergeRprs(ByVal parentRpr As XmlNode, ByVal nestedWr As XmlNode)
        ' The nested run's rPr is passed first, so its own children are kept and outer children
        ' are added only when none of the same name exists. For example, inner (w:b) with outer
        ' (w:i, w:b) gives (w:b, w:i).
        Dim wrRpr As XmlNode = GetChildByTagName(nestedWr, "w:rPr")
        Dim mergedrPr As XmlNode = MergeNodes(wrRpr, parentRpr)
        ' When neither run has an rPr, the run is left unchanged.
        If mergedrPr IsNot Nothing Then
            If wrRpr Is Nothing Then
                ' It is prepended because rPr must be the first child of w:r.
                nestedWr.PrependChild(mergedrPr)
            Else
                nestedWr.ReplaceChild(mergedrPr, wrRpr)
            End If
        End If

    End Sub
End Class
