using System;
using System.Diagnostics;
using System.IO;
using Xunit;

public class ProgramTests
{
    static int Run(string file, out string output, string workingDirectory = "")
    {
        string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlCharactersFixer.exe");
        var start = new ProcessStartInfo("mono", "\"" + exe + "\" \"" + file + "\"") { RedirectStandardOutput = true, UseShellExecute = false, WorkingDirectory = workingDirectory };
        using (var process = Process.Start(start))
        {
            output = process.StandardOutput.ReadToEnd();
            process.WaitForExit();
            return process.ExitCode;
        }
    }

    static string NewFolder()
    {
        string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
        Directory.CreateDirectory(folder);
        return folder;
    }

    [Fact]
    public void ForbiddenCharactersAreEncodedAndValidFileIsLeftAlone()
    {
        string folder = NewFolder();
        string bad = Path.Combine(folder, "bad.xml"), good = Path.Combine(folder, "good.xml");
        File.WriteAllText(bad, "<a>x\u0002y\u001Fz</a>");
        File.WriteAllText(good, "<a>ok</a>");
        var written = new DateTime(2001, 1, 1);
        File.SetLastWriteTime(good, written);

        Assert.Equal(0, Run(bad, out _));
        Assert.Equal(0, Run(good, out _));

        Assert.Equal("<a>x_0x0002_y_0x001F_z</a>", File.ReadAllText(bad));
        Assert.Equal(written, File.GetLastWriteTime(good));
    }

    [Fact]
    public void WildcardProcessesEveryMatchingFile()
    {
        string folder = NewFolder();
        File.WriteAllText(Path.Combine(folder, "1.xml"), "\u0001");
        File.WriteAllText(Path.Combine(folder, "2.xml"), "\u0008");
        File.WriteAllText(Path.Combine(folder, "3.txt"), "\u0001");

        Assert.Equal(0, Run(Path.Combine(folder, "*.xml"), out _));

        Assert.Equal("_0x0001_", File.ReadAllText(Path.Combine(folder, "1.xml")));
        Assert.Equal("_0x0008_", File.ReadAllText(Path.Combine(folder, "2.xml")));
        Assert.Equal("\u0001", File.ReadAllText(Path.Combine(folder, "3.txt")));

        // A bare pattern names files in the current directory
        File.WriteAllText(Path.Combine(folder, "4.xml"), "\u0002");
        Assert.Equal(0, Run("*.xml", out _, folder));
        Assert.Equal("_0x0002_", File.ReadAllText(Path.Combine(folder, "4.xml")));
    }

    [Fact]
    public void MissingFileExitsWithTwo()
    {
        string file = Path.Combine(NewFolder(), "none.xml");
        Assert.Equal(2, Run(file, out string output));
        Assert.Contains("The specified file does not exist: " + file, output);
    }
}
