Public Class ProgramTests

    <Fact>
    Public Sub WritesSearchPageForFolderTree()
        Dim dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        Try
            File.WriteAllText(Path.Combine(dir, "a.htm"), "<html><head><title>Alpha</title></head><body>Shared word</body></html>")
            File.WriteAllText(Path.Combine(dir, "sub", "b.html"), "<html><head><title>Beta</title></head><body>shared</body></html>")
            File.WriteAllText(Path.Combine(dir, "c.txt"), "shared")
            Dim outFile = Path.Combine(dir, "search.out")

            Assert.Equal(CInt(ReturnCodes.OK), Program.Main({dir, "*.htm*", outFile}))

            Dim page = File.ReadAllText(outFile)
            Assert.Contains("<li id=""s_0"" style=""display:none""><a href=""a.htm"" target=""vbdocright"">Alpha</a></li>", page)
            Assert.Contains("<li id=""s_1"" style=""display:none""><a href=""sub/b.html"" target=""vbdocright"">Beta</a></li>", page)
            Assert.Contains("var nurls = 2;", page)
            Assert.Contains("var index = {""alpha"":[0],""shared"":[0, 1],""word"":[0],""beta"":[1]};", page)
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub MissingInputFolderIsFileError()
        Dim dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Assert.Equal(CInt(ReturnCodes.FileError), Program.Main({dir, "*.htm*", Path.Combine(dir, "out.html")}))
    End Sub

    <Fact>
    Public Sub WrongArgumentCountIsWrongArguments()
        Assert.Equal(CInt(ReturnCodes.WrongArguments), Program.Main({"in", "*.htm"}))
    End Sub
End Class
