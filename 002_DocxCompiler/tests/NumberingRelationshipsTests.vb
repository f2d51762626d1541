Imports System.IO
Imports System.Xml
Imports DocxCompiler
Imports Xunit

Public Class NumberingRelationshipsTests
    Const W As String = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"
    Const R As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/"

    Private Shared Function TempFile() As String
        Dim f As String = Path.GetTempFileName()
        File.Delete(f)
        Return f
    End Function

    <Fact>
    Public Sub InsertList_SharesBulletTemplateAndCopiesNumberedTemplate()
        Dim f As String = TempFile()
        File.WriteAllText(f, "<w:numbering xmlns:w=""" & W & """><w:abstractNum w:abstractNumId=""0""/>" &
                             "<w:abstractNum w:abstractNumId=""1""><w:lvl/></w:abstractNum></w:numbering>")
        Dim n As New Numbering(f)
        Assert.Equal("1", n.InsertList(ListType.bullet))
        Assert.Equal("2", n.InsertList(ListType.numbered))
        Assert.Equal("3", n.InsertList(ListType.numbered))
        n.Save()

        Dim xd As New XmlDocument
        xd.Load(f)
        Dim ids As New List(Of String)
        For Each e As XmlElement In xd.DocumentElement.ChildNodes
            If e.LocalName = "abstractNum" Then
                ids.Add(e.GetAttribute("abstractNumId", W))
                Assert.Equal(If(ids.Count = 3, 0, 1), e.ChildNodes.Count)
            Else
                ids.Add(e.GetAttribute("numId", W) & ">" & CType(e.FirstChild, XmlElement).GetAttribute("val", W))
            End If
        Next
        Assert.Equal({"3", "2", "0", "1", "1>0", "2>2", "3>3"}, ids.ToArray())
        File.Delete(f)
    End Sub

    <Fact>
    Public Sub InsertList_TakesIdsAfterTheHighestInTheFile()
        Dim f As String = TempFile()
        File.WriteAllText(f, "<w:numbering xmlns:w=""" & W & """><w:abstractNum w:abstractNumId=""0""/><w:abstractNum w:abstractNumId=""1""/>" &
                             "<w:abstractNum w:abstractNumId=""4""/><w:num w:numId=""7""><w:abstractNumId w:val=""4""/></w:num></w:numbering>")
        Dim n As New Numbering(f)
        Assert.Equal("8", n.InsertList(ListType.numbered))
        Assert.Equal("5", CType(n.NumberingElement.FirstChild, XmlElement).GetAttribute("abstractNumId", W))
        Assert.Equal("5", CType(n.NumberingElement.LastChild.FirstChild, XmlElement).GetAttribute("val", W))
        File.Delete(f)
    End Sub

    <Fact>
    Public Sub Relationships_CreatesMissingFileAndGivesOneIdPerEscapedTarget()
        Dim f As String = TempFile()
        Dim rels As New Relationships(f)
        Dim id As String = rels.InsertHyperlink("http://example.com/a b")
        Assert.Equal(id, rels.InsertHyperlink("http://example.com/a b"))
        Dim img As String = rels.InsertImage("my pic.png")
        Assert.NotEqual(id, img)
        rels.Save()

        ' Reloaded, the stored targets are found again and other relationship types are kept.
        Dim xd As New XmlDocument
        xd.Load(f)
        Dim other As XmlElement = xd.CreateElement("Relationship", xd.DocumentElement.NamespaceURI)
        other.SetAttribute("Id", "rId1")
        other.SetAttribute("Type", R & "styles")
        other.SetAttribute("Target", "styles.xml")
        xd.DocumentElement.AppendChild(other)
        xd.Save(f)
        rels = New Relationships(f)
        Assert.Equal(id, rels.InsertHyperlink("http://example.com/a b"))
        Assert.Equal(img, rels.InsertImage("my pic.png"))
        rels.Save()

        xd.Load(f)
        Dim list As XmlNodeList = xd.DocumentElement.ChildNodes
        Assert.Equal(3, list.Count)
        Dim link As XmlElement = CType(list(0), XmlElement)
        Assert.Equal({id, R & "hyperlink", "http://example.com/a%20b", "External"},
                     {link.GetAttribute("Id"), link.GetAttribute("Type"), link.GetAttribute("Target"), link.GetAttribute("TargetMode")})
        Dim image As XmlElement = CType(list(1), XmlElement)
        Assert.Equal({img, R & "image", "media/my%20pic.png"},
                     {image.GetAttribute("Id"), image.GetAttribute("Type"), image.GetAttribute("Target")})
        Assert.Equal(xd.DocumentElement.NamespaceURI, link.NamespaceURI)
        File.Delete(f)
    End Sub
End Class
