Public Class ParserTests

    <Fact>
    Public Sub TitleIsCollapsedAndEmptyWhenMissing()
        Assert.Equal("My Page", HtmlParser.GetTitle("<HTML><Title lang=""en"">" & vbLf & " My   Page </TITLE><body>x</body>"))
        Assert.Equal("", HtmlParser.GetTitle("<html><body>no title</body></html>"))
    End Sub

    <Fact>
    Public Sub PlainTextDropsTagsScriptsStylesAndDecodesEntities()
        ' No tag names, script, style or comment words remain, and "&amp;" gives no word "amp".
        Dim text = HtmlParser.GetPlainText("<p>one<b>two</b></p><script type=""x"">var hidden;</script><style>p{}</style><!-- note -->&eacute;t&eacute; &amp; &lt;x&gt;")
        Assert.Equal({"one", "two", "été", "x"}, PlainTextParser.GetWords(text))
    End Sub

    <Fact>
    Public Sub WordsAreSplitOnNonLettersAndGivenOnce()
        Assert.Equal({"a1", "b", "don", "t", "c"}, PlainTextParser.GetWords("a1-b, don't a1" & vbTab & "c.b"))
    End Sub
End Class
