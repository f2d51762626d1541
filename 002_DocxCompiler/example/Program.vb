Imports System.IO
Imports System.Xml
Imports DocxCompiler

''' <summary>
''' Writes a small numbering part, a document body and uses a missing relationships part, runs the
''' library's numbering, relationships and flattening on them and prints what they give.
''' </summary>
Module Program
    Const W As String = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"

    Sub Main(ByVal args As String())
        Dim dir As String = If(args.Length > 0, args(0), Path.Combine(Path.GetTempPath(), "DocxCompilerExample"))
        Directory.CreateDirectory(dir)

        ' Numbering: one bullet list and two numbered lists.
        Dim numFile As String = Path.Combine(dir, "numbering.xml")
        File.WriteAllText(numFile, "<w:numbering xmlns:w=""" & W & """>" &
            "<w:abstractNum w:abstractNumId=""0""><w:lvl w:ilvl=""0""><w:numFmt w:val=""bullet""/></w:lvl></w:abstractNum>" &
            "<w:abstractNum w:abstractNumId=""1""><w:lvl w:ilvl=""0""><w:numFmt w:val=""decimal""/></w:lvl></w:abstractNum>" &
            "</w:numbering>")
        Dim numbering As New Numbering(numFile)
        Console.WriteLine("bullet list numId: " & numbering.InsertList(ListType.bullet))
        Console.WriteLine("numbered list numId: " & numbering.InsertList(ListType.numbered))
        Console.WriteLine("numbered list numId: " & numbering.InsertList(ListType.numbered))
        numbering.Save()
        Console.WriteLine(File.ReadAllText(numFile))

        ' Relationships: the part is created because the file is missing.
        Dim relsFile As String = Path.Combine(dir, "document.xml.rels")
        File.Delete(relsFile)
        Dim rels As New Relationships(relsFile)
        Dim linkId As String = rels.InsertHyperlink("http://example.com/a page.html")
        Console.WriteLine("hyperlink Id: " & linkId & ", again: " & rels.InsertHyperlink("http://example.com/a page.html"))
        Console.WriteLine("image Id: " & rels.InsertImage("my picture.png"))
        rels.Save()
        Console.WriteLine(File.ReadAllText(relsFile))

        ' Flattening: a paragraph holding a table, a run holding a run and a hyperlink, and a
        ' w:t holding an element.
        Dim xd As New XmlDocument
        xd.LoadXml("<w:body xmlns:w=""" & W & """><w:p>" &
            "<w:r><w:rPr><w:b/></w:rPr><w:t>bold </w:t>" &
            "<w:r><w:rPr><w:i/></w:rPr><w:t>bold italic</w:t></w:r>" &
            "<w:hyperlink><w:r><w:t>link</w:t></w:r></w:hyperlink>" &
            "<w:t>before<w:br/>after</w:t></w:r>" &
            "<w:tbl><w:tr><w:tc><w:p/></w:tc></w:tr></w:tbl>" &
            "<w:r><w:t>end</w:t></w:r></w:p></w:body>")
        Dim processor As New XmlNodeFlattenProcessor()
        processor.AddFlattener(New XmlNodeFlattenerWP())
        processor.AddFlattener(New XmlNodeFlattenerWR())
        processor.AddFlattener(New XmlNodeFlattenerWT())
        processor.Flatten(xd.DocumentElement)
        Dim docFile As String = Path.Combine(dir, "document.xml")
        xd.Save(docFile)
        Console.WriteLine(File.ReadAllText(docFile))
        Console.WriteLine("Parts written to " & dir)
    End Sub
End Module
