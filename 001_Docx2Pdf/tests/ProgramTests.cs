using System;
using System.Diagnostics;
using System.IO;
using Xunit;

public class ProgramTests
{
    static (int Code, string Output) Run(params string[] args)
    {
        var start = new ProcessStartInfo("dotnet") { RedirectStandardOutput = true };
        start.ArgumentList.Add(Path.Combine(AppContext.BaseDirectory, "Docx2Pdf.dll"));
        foreach (var arg in args)
            start.ArgumentList.Add(arg);
        using var process = Process.Start(start);
        string output = process.StandardOutput.ReadToEnd();
        process.WaitForExit();
        return (process.ExitCode, output);
    }

    [Fact]
    public void NoArgumentsShowsUsage()
    {
        var (code, output) = Run();
        Assert.Equal(0, code);
        Assert.Contains("INPUT.DOCX [OUTPUT.PDF]", output);
    }

    [Fact]
    public void MissingInputFileReturnsOne()
    {
        string input = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".docx");
        var (code, output) = Run(input);
        Assert.Equal(1, code);
        Assert.Contains("The file couldn't be found: " + input, output);
    }

    [Fact]
    public void OldOutputIsDeletedAndMissingWordReturnsTwo()
    {
        string input = Path.GetTempFileName();
        string output = Path.ChangeExtension(Path.GetTempFileName(), "pdf");
        File.WriteAllText(output, "old");
        var (code, text) = Run(input, output);
        Assert.Equal(2, code);
        Assert.Contains("MS Word 2010 or higher must be installed!", text);
        Assert.False(File.Exists(output));
    }
}
