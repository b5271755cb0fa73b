/*
 * End-to-end tests that run GribCmd.exe under mono as a separate process in a throwaway folder.
 * The program is fed through a cmdrap.txt beside the executable that names the input file, the
 * output file and an hour, and the test compares the output with the expected block.
 */
using System;
using System.Diagnostics;
using System.IO;
using Xunit;

public class GribCmdTests
{
    /// <summary>
    /// Three hourly blocks, each a time line, a header line and two data rows; Convert joins them
    /// with blank lines.
    /// </summary>
    static readonly string[][] Hours =
    {
        new[] { "2008/01/01 00:00", ",139.0000,139.0125", "36.0000,1,2", "35.9917,3,4" },
        new[] { "2008/01/01 01:00", ",139.0000,139.0125", "36.0000,5,6", "35.9917,7,8" },
        new[] { "2008/01/01 02:00", ",139.0000,139.0125", "36.0000,9,10", "35.9917,11,12" },
    };

    // GribCmd.exe, its config, the licence stand-in and the native stand-ins copied into a temp dir,
    // so cmdrap.txt is read beside that copy; returns the output lines, or null when none was written.
    static string[] Convert(string inName, int hour, out bool cmdLeft)
    {
        string dir = Path.Combine(Path.GetTempPath(), "gribcmd_" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        string bin = AppDomain.CurrentDomain.BaseDirectory;
        foreach (string f in Directory.GetFiles(bin))
        {
            string n = Path.GetFileName(f);
            if (n.StartsWith("GribCmd.") || n == "InsLocker.dll" || n.EndsWith(".so"))
                File.Copy(f, Path.Combine(dir, n));
        }
        string inFile = Path.Combine(dir, inName), outFile = Path.Combine(dir, "out.csv");
        File.WriteAllText(inFile, string.Join("\n\n", Array.ConvertAll(Hours, h => string.Join("\n", h))) + "\n");
        string cmd = Path.Combine(dir, "cmdrap.txt");
        // The cmdrap.txt lines are the input path, the output path and the hour, in that order.
        File.WriteAllLines(cmd, new[] { inFile, outFile, hour.ToString() });

        var psi = new ProcessStartInfo("mono", "\"" + Path.Combine(dir, "GribCmd.exe") + "\"") { UseShellExecute = false };
        // MONO_IOMAP=all makes Mono resolve paths ignoring case and accepting backslashes.
        psi.EnvironmentVariables["MONO_IOMAP"] = "all";
        using (Process p = Process.Start(psi))
        {
            // Waits up to 60 seconds; a hung run is killed and fails the assert.
            bool done = p.WaitForExit(60000);
            if (!done) p.Kill();
            Assert.True(done);
        }
        cmdLeft = File.Exists(cmd);
        string[] lines = File.Exists(outFile) ? File.ReadAllLines(outFile) : null;
        Directory.Delete(dir, true);
        return lines;
    }

    [Fact]
    public void ConvertsTheAskedHourOfA1JanuaryFileAndRemovesCmdrap()
    {
        bool cmdLeft;
        // Hour 1 must yield exactly the second block, and cmdrap.txt must be gone after the run.
        Assert.Equal(Hours[1], Convert("R2008101.ZENVALOR", 1, out cmdLeft));
        Assert.False(cmdLeft);
    }

    [Fact]
    public void TrialLeavesAFileOfAnotherDateUnconverted()
    {
        bool cmdLeft;
        // A differently named input gives no output file, yet cmdrap.txt is still removed.
        Assert.Null(Convert("R2008102.ZENVALOR", 1, out cmdLeft));
        Assert.False(cmdLeft);
    }
}
