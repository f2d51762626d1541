' Opens a package relationships part, or creates an empty one, and indexes its existing hyperlink
' and image relationships by target. InsertHyperlink and InsertImage escape the target first. They
' return the Id already stored for that target, or they append a new Relationship element with a
' GUID-based Id and index it. Later calls with the same target therefore reuse one entry. Save
' writes the changed XML back to the same path.
Imports System.Xml

Class Relationships

    Private relsFile As String
    Private xd As New XmlDocument
    ''' <summary>
    ''' Escaped external target mapped to relationship Id.
    ''' </summary>
    Private hyperlinks As New Dictionary(Of String, String)
    ''' <summary>
    ''' Image file name without the media/ prefix, mapped to relationship Id.
    ''' </summary>
    Private images As New Dictionary(Of String, String)

    Dim m_RelationshipsElement As XmlNode = Nothing

    Public ReadOnly Property RelationshipsElement() As XmlNode
        Get
            If m_RelationshipsElement Is Nothing Then
                m_RelationshipsElement = xd.DocumentElement
            End If
            RelationshipsElement = m_RelationshipsElement
        End Get
    End Property

    Public Sub New(ByVal relsFile As String)
        Try
            Me.relsFile = relsFile
            ' A missing file is created as an empty Relationships root in the package namespace,
            ' so Load and the later NamespaceURI lookups have a root to work with.
            If (Not System.IO.File.Exists(relsFile)) Then
                Dim sw As System.IO.StreamWriter = System.IO.File.CreateText(relsFile)

                sw.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")
                sw.WriteLine("<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">")
                sw.WriteLine("</Relationships>")
                sw.Close()
            End If
            xd.Load(relsFile)
            ParseRels()
        Catch ex As Exception
            ' A part that cannot be read leaves no relationship to insert into.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Save The relationship XML file
    ''' </summary>
    '''
    Public Sub Save()
        xd.Save(relsFile)
    End Sub


    Private Sub ParseRels()

        Dim nodeType As String
        Dim target As String
        Dim id As String

        ' Only hyperlink and image relationships are indexed, and other types stay in the file as
        ' they are. If the same target is listed twice under one type, the last Id is kept.
        For Each relation As XmlNode In xd.DocumentElement.GetElementsByTagName("Relationship")

            ' Relationships of other types are skipped here but stay in the XML and are saved
            ' unchanged.
            nodeType = relation.Attributes.GetNamedItem("Type").Value

            If (nodeType = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/hyperlink") Then
                target = relation.Attributes.GetNamedItem("Target").Value
                id = relation.Attributes.GetNamedItem("Id").Value
                hyperlinks(target) = id

            ElseIf (nodeType = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image") Then
                ' The key is the bare escaped name that InsertImage looks up, without media/.
                target = System.Text.RegularExpressions.Regex.Replace(relation.Attributes.GetNamedItem("Target").Value, "^media/", "")
                id = relation.Attributes.GetNamedItem("Id").Value
                images(target) = id
            End If
        Next
    End Sub

#Region "Hyperlink"

    Public Function InsertHyperlink(ByVal target As String) As String
        Dim link As XmlNode
        Dim attr As XmlAttribute

        Dim relationId As String = Nothing
        target = FileInfo.EscapeDocxPartName(target)
        ' A target already indexed returns its Id and adds no element, so inserting the same URL
        ' twice yields one Relationship.
        If (Not hyperlinks.TryGetValue(target, relationId)) Then

            ' The root's namespace is used so the new element joins the default relationships
            ' namespace.
            link = xd.CreateElement("Relationship", xd.DocumentElement.NamespaceURI)

            ' Adding Id attribute
            attr = xd.CreateAttribute("Id")
            ' Id, Type and Target are created without a namespace because they are unqualified
            ' attributes.
            relationId = GetNewId()
            attr.Value = relationId
            link.Attributes.Append(attr)

            ' Adding Type attribute
            attr = xd.CreateAttribute("Type")
            attr.Value = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/hyperlink"
            link.Attributes.Append(attr)

            ' Adding Target attribute
            attr = xd.CreateAttribute("Target")
            attr.Value = target
            link.Attributes.Append(attr)

            ' External marks the target as lying outside the package, unlike image targets.
            attr = xd.CreateAttribute("TargetMode")
            attr.Value = "External"
            link.Attributes.Append(attr)

            RelationshipsElement.AppendChild(link)

            ' Added under the escaped key so the next lookup of the same input finds it.
            hyperlinks.Add(target, relationId)
        End If
        InsertHyperlink = relationId
    End Function

#End Region

#Region "path and related commands"

    Public Function InsertImage(ByVal target As String) As String
        Dim link As XmlNode
        Dim attr As XmlAttribute

        Dim relationId As String = Nothing
        ' The same escaped name serves as the dictionary key and, with media/ added, as the
        ' Target.
        target = FileInfo.EscapeDocxPartName(target)
        If (Not images.TryGetValue(target, relationId)) Then

            link = xd.CreateElement("Relationship", xd.DocumentElement.NamespaceURI)

            ' Adding Id attribute
            attr = xd.CreateAttribute("Id")
            relationId = GetNewId()
            attr.Value = relationId
            link.Attributes.Append(attr)

            ' Adding Type attribute
            attr = xd.CreateAttribute("Type")
            attr.Value = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image"
            link.Attributes.Append(attr)

            ' Adding Target attribute
            attr = xd.CreateAttribute("Target")
            ' An escaped name k is stored as Target media/k, which ParseRels strips back to k when
            ' the file is read again.
            attr.Value = "media/" + target
            link.Attributes.Append(attr)

            RelationshipsElement.AppendChild(link)

            images.Add(target, relationId)
        End If

        InsertImage = relationId
    End Function
#End Region

    Private Function GetNewId() As String
        ' The "D" format gives a hyphenated GUID, so a new Id is distinct without scanning the Ids
        ' already in the file.
        GetNewId = "rId" + System.Guid.NewGuid().ToString("D")
    End Function
End Class
