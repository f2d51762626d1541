Imports System.IO
Imports System.Text
Imports Xunit
Imports Zalnolor.TextEncoder

Public Class Module1Tests

    Private Shared Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Shared Function Run(ByRef output As String, ParamArray args As String()) As Integer
        Dim writer As New StringWriter()
        Dim original As TextWriter = Console.Out
        Console.SetOut(writer)
        Try
            Return Module1.Main(args)
        Finally
            Console.SetOut(original)
            output = writer.ToString()
        End Try
    End Function

    <Fact>
    Public Sub Utf8FileIsRewrittenInTheAnsiCodePageOfTheLcid()
        Dim file As String = Path.Combine(NewFolder(), "a.txt")
        System.IO.File.WriteAllText(file, "café", New UTF8Encoding(False))

        Assert.Equal(0, Run(Nothing, file, "65001", "0x0409"))

        Assert.Equal(New Byte() {&H63, &H61, &H66, &HE9}, System.IO.File.ReadAllBytes(file))
    End Sub

    <Fact>
    Public Sub WildcardConvertsEveryMatchingFile()
        Dim folder As String = NewFolder()
        For Each name As String In {"1.txt", "2.txt", "3.log"}
            System.IO.File.WriteAllText(Path.Combine(folder, name), "é", New UTF8Encoding(False))
        Next

        Assert.Equal(0, Run(Nothing, Path.Combine(folder, "*.txt"), "65001", "1252"))

        Assert.Equal(New Byte() {&HE9}, System.IO.File.ReadAllBytes(Path.Combine(folder, "1.txt")))
        Assert.Equal(New Byte() {&HE9}, System.IO.File.ReadAllBytes(Path.Combine(folder, "2.txt")))
        Assert.Equal(New Byte() {&HC3, &HA9}, System.IO.File.ReadAllBytes(Path.Combine(folder, "3.log")))
    End Sub

    <Fact>
    Public Sub RtfUnicodeTargetEscapesCharactersAbove127()
        Dim file As String = Path.Combine(NewFolder(), "a.rtf")
        System.IO.File.WriteAllText(file, "aé€", New UTF8Encoding(False))

        Assert.Equal(0, Run(Nothing, file, "65001", "rtf-unicode"))

        Assert.Equal("a\u233?\u8364?", System.IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub WrongArgumentsAndUnknownCodePageReturnError()
        Dim output As String = Nothing
        Assert.Equal(-1, Run(output, "a.txt", "65001"))
        Assert.Contains("ERROR: Wrong number of arguments!", output)

        Dim file As String = Path.Combine(NewFolder(), "a.txt")
        System.IO.File.WriteAllText(file, "a")
        Assert.Equal(-1, Run(output, file, "65001", "99999"))
        Assert.Contains("ERROR: Codepage 99999 is not supported", output)
    End Sub

End Class
