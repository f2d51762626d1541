Imports System.Xml
Imports DocxCompiler
Imports Xunit

Public Class FlattenTests
    Private Shared Function Flatten(ByVal body As String) As String
        Dim xd As New XmlDocument
        xd.LoadXml("<w:body xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main"">" & body & "</w:body>")
        Dim p As New XmlNodeFlattenProcessor(New List(Of XmlNodeFlattener) From {
            New XmlNodeFlattenerWP(), New XmlNodeFlattenerWR(), New XmlNodeFlattenerWT()})
        p.Flatten(xd.DocumentElement)
        Return xd.DocumentElement.InnerXml.Replace(" xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main""", "")
    End Function

    <Fact>
    Public Sub SplitsParagraphAroundNestedParagraphAndTable()
        Assert.Equal("<w:p><w:r /><w:r /></w:p><w:p><w:r /></w:p><w:tbl /><w:p><w:r /></w:p><w:p><w:r /></w:p>",
                     Flatten("<w:p><w:r/><w:r/><w:p><w:r/></w:p><w:tbl/><w:r/></w:p><w:p><w:r/></w:p>"))
    End Sub

    <Fact>
    Public Sub SplitsRunAndCarriesOuterRprOntoNestedRuns()
        Assert.Equal("<w:r><w:rPr><w:i /><w:b /></w:rPr><w:t>a</w:t></w:r>" &
                     "<w:r><w:rPr><w:b /><w:i /></w:rPr><w:t>b</w:t></w:r>" &
                     "<w:hyperlink><w:r><w:rPr><w:i /><w:b /></w:rPr><w:t>c</w:t></w:r></w:hyperlink>" &
                     "<w:r><w:rPr><w:i /><w:b /></w:rPr><w:t>d</w:t></w:r>" &
                     "<w:r><w:t>e</w:t></w:r><w:r><w:t>f</w:t></w:r>",
                     Flatten("<w:r><w:rPr><w:i/><w:b/></w:rPr><w:t>a</w:t><w:r><w:rPr><w:b/></w:rPr><w:t>b</w:t></w:r>" &
                             "<w:hyperlink><w:r><w:t>c</w:t></w:r></w:hyperlink><w:t>d</w:t></w:r>" &
                             "<w:r><w:t>e</w:t><w:r><w:t>f</w:t></w:r></w:r>"))
        ' A property that both runs set keeps the nested run's value.
        Assert.Equal("<w:r><w:rPr><w:sz w:val=""24"" /></w:rPr><w:t>a</w:t></w:r><w:r><w:rPr><w:sz w:val=""20"" /></w:rPr><w:t>b</w:t></w:r>",
                     Flatten("<w:r><w:rPr><w:sz w:val=""24""/></w:rPr><w:t>a</w:t><w:r><w:rPr><w:sz w:val=""20""/></w:rPr><w:t>b</w:t></w:r></w:r>"))
    End Sub

    <Fact>
    Public Sub LiftsElementsOutOfText()
        Assert.Equal("<w:r><w:t>a</w:t><w:br /><w:t>b</w:t></w:r>", Flatten("<w:r><w:t>a<w:br/>b</w:t></w:r>"))
    End Sub
End Class
