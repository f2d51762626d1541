Imports System.IO
Imports Xunit

''' <summary>
''' Runs the program's Main with the IDE and Win32 stand-ins next to it and checks the exit code
''' and the console output.
''' </summary>
Public Class MainModuleTests

    Private Shared Function Run(ParamArray args As String()) As Tuple(Of Integer, String)
        Dim out As New StringWriter()
        Dim saved As TextWriter = Console.Out
        Console.SetOut(out)
        Try
            Dim code As Integer = CInt(GetType(Zalnolor.VSdocmanCmdLine.VisualStudioNotFoundException).Assembly.EntryPoint.Invoke(Nothing, New Object() {args}))
            Return Tuple.Create(code, out.ToString())
        Finally
            Console.SetOut(saved)
        End Try
    End Function

    <Fact>
    Public Sub CompileProjectPassesProjectNameAndProfileWithOutputPath()
        Dim r = Run("/operation", "compileProject", "/profile", "web", "/outputPath", "/out", "/src/App/App.vbproj")
        Assert.Equal(0, r.Item1)
        Assert.Contains("command VSdocman.CompileProject ""App"" ""web:^:<add key='VBdocman_outputPath'><![CDATA[/out]]></add>""", r.Item2)
        Assert.Contains("project /src/App/App.vbproj", r.Item2)
    End Sub

    <Fact>
    Public Sub CompileSolutionIgnoresOutputPath()
        Dim r = Run("/operation", "compileSolution", "/outputPath", "/out", "/src/All.sln")
        Assert.Equal(0, r.Item1)
        Assert.Contains("INFO: /profile was not specified. Using ""default"".", r.Item2)
        Assert.Contains("/outputPath parameter will be ignored", r.Item2)
        Assert.Contains("command VSdocman.CompileSolution ""default""", r.Item2)
        Assert.Contains("solution /src/All.sln", r.Item2)
    End Sub

    <Fact>
    Public Sub CompileSolutionToSingle()
        Dim r = Run("/operation", "compileSolutionToSingle", "/profile", "site", "/src/All.sln")
        Assert.Equal(0, r.Item1)
        Assert.Contains("command VSdocman.CompileSolutionToSingle ""site""", r.Item2)
        Assert.Contains("solution /src/All.sln", r.Item2)
    End Sub

    <Fact>
    Public Sub HelpExitsWithOk()
        Dim r = Run("/?")
        Assert.Equal(0, r.Item1)
        Assert.Contains("Usage:", r.Item2)
    End Sub

    <Theory>
    <InlineData("No parameters specified")>
    <InlineData("Incorrect or no /operation specified", "/operation", "build", "/src/All.sln")>
    <InlineData("No project path specified", "/operation", "compileProject", "/profile", "web")>
    <InlineData("No solution path specified", "/operation", "compileSolution")>
    <InlineData("deprecated /baseProject", "/operation", "compileSolutionToSingle", "/baseProject", "App", "/src/All.sln")>
    <InlineData("deprecated /vs", "/operation", "compileSolution", "/vs", "2019", "/src/All.sln")>
    Public Sub WrongArgumentsShowErrorAndHelp(expected As String, ParamArray args As String())
        Dim r = Run(args)
        Assert.Equal(2, r.Item1)
        Assert.Contains("ERROR: ", r.Item2)
        Assert.Contains(expected, r.Item2)
        Assert.Contains("Usage:", r.Item2)
        Assert.DoesNotContain("IDE stand-in", r.Item2)
    End Sub

    <Fact>
    Public Sub MissingDevenvIsNotFound()
        Dim r = Run("/operation", "compileProject", "/devenvPath", "/nowhere/devenv.exe", "/src/App/App.vbproj")
        Assert.Equal(1, r.Item1)
        Assert.Contains("ERROR: The Visual Studio at /nowhere/devenv.exe couldn't be found or started.", r.Item2)
    End Sub
End Class
