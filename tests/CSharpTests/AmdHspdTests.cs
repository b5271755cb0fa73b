/*
 * xUnit tests of the CSV splitting calls and of AMDHSPD's GetAllFiles. xUnit builds a new instance
 * for each test, so each test gets a fresh, uniquely named temp folder from the constructor, and
 * Dispose deletes it recursively. Source writes a four-line CSV whose first two rows name the two
 * value columns.
 */
using System;
using System.IO;
using AMDHSPD;
using Xunit;

public class AmdHspdTests : IDisposable
{
    readonly string dir = Path.Combine(Path.GetTempPath(), "amdhspd_" + Guid.NewGuid().ToString("N"));

    public AmdHspdTests() { Directory.CreateDirectory(dir); }
    public void Dispose() { Directory.Delete(dir, true); }

    string Source()
    {
        string src = Path.Combine(dir, "TEMP.CSV");
        File.WriteAllLines(src, new[] { ",,RAIN,SNOW", ",,A1,B2", "2008/01/01,00:00,1,10", "2008/01/01,01:00,2,20" });
        return src;
    }

    [Fact]
    public void SplitWritesOneFilePerNamedColumnAndRemovesTheSource()
    {
        string src = Source(), outDir = Path.Combine(dir, "out");
        Assert.Equal(0, clsAmdHspd.MAKE_CSVTIMES_FILEs(src, outDir, "19601208"));
        string[] names = Array.ConvertAll(Directory.GetFiles(outDir), f => Path.GetFileName(f));
        Array.Sort(names, StringComparer.Ordinal);
        // Output names join the two header rows with "x", as RAIN and A1 giving RAINxA1.CSV; the
        // ordinal sort fixes the order on every platform.
        Assert.Equal(new[] { "RAINxA1.CSV", "SNOWxB2.CSV" }, names);
        // Each output keeps the date and time columns and only its own column's values.
        Assert.Equal(new[] { "2008/01/01,00:00,10", "2008/01/01,01:00,20" }, File.ReadAllLines(Path.Combine(outDir, "SNOWxB2.CSV")));
        Assert.False(File.Exists(src));
    }

    [Fact]
    public void SplitRefusesAWrongFlagAndKeepsTheSource()
    {
        string src = Source(), outDir = Path.Combine(dir, "out");
        // Another flag is refused with -1 before anything is written, so the output folder is not
        // even created.
        Assert.Equal(-1, clsAmdHspd.MAKE_CSVTIMES_FILEs(src, outDir, "20080101"));
        Assert.True(File.Exists(src));
        Assert.False(Directory.Exists(outDir));
    }

    [Fact]
    public void FailedSplitKeepsTheSource()
    {
        foreach (Func<string, string, string, int> split in new Func<string, string, string, int>[] { clsAmdHspd.MAKE_CSVTIMES_FILEs, clsAmdHspd.MAKE_CSVTIMES_FILEs_IDO, clsAmdHspd.MAKE_CSVTIMES_FILEs_KEIDO })
        {
            string src = Path.Combine(dir, "TEMP.CSV");
            File.WriteAllLines(src, new[] { ",,RAIN,SNOW" });
            // A header-only file makes all three variants return -1000 and leave the source in
            // place.
            Assert.Equal(-1000, split(src, Path.Combine(dir, "out"), "19601208"));
            Assert.True(File.Exists(src));
        }
    }

    [Fact]
    public void GetAllFilesAppendsOnlyNamesWithThePatternsExtensionAfterACnt()
    {
        foreach (string n in new[] { "a.CSV", "dataCSV.txt", "b.txt" }) File.WriteAllText(Path.Combine(dir, n), "");
        string[] files = { "x" };
        int cnt = 1;
        // The tag CSV selects ".CSV". dataCSV.txt matches the pattern but lacks ".CSV", and b.txt
        // does not match, so one path is appended after the existing "x".
        clsComParameter.GetAllFiles(dir, "*CSV*", ref files, ref cnt);
        Assert.Equal(new[] { "x", Path.Combine(dir, "a.CSV") }, files);
        Assert.Equal(2, cnt);
    }
}
