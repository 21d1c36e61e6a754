/*
 * xUnit tests for the fenveNo date, environment and file helpers: text and date conversion, time
 * spans, folder write checks, unique ids and names, byte and text file round trips, file-name
 * rules, file ids and font names. xUnit makes a new instance per test, so each test gets its own
 * temp folder, created in the constructor and deleted with all its contents in Dispose.
 */
using System;
using System.IO;
using fenveNo;
using Xunit;

public class FenveNoTests : IDisposable
{
    private readonly string zc_Dir = Path.Combine(Path.GetTempPath(), "fenveNoTest_" + Guid.NewGuid().ToString("N"));

    public FenveNoTests()
    {
        Directory.CreateDirectory(zc_Dir);
    }

    public void Dispose()
    {
        Directory.Delete(zc_Dir, true);
    }

    [Fact]
    public void DatesFromAndToText()
    {
        DateTime dTime = new DateTime(2023, 3, 5, 7, 8, 9, 500);
        Assert.Equal(new DateTime(2023, 3, 5), namDates.StrToDate("2023-03-05"));
        // Unparsable text is expected to give this fixed tick value rather than throw; the
        // overload with a default returns that default for empty text.
        Assert.Equal(new DateTime(599266080000000000), namDates.StrToDate("not a date"));
        Assert.Equal(new DateTime(2000, 1, 2), namDates.StrToDate("", new DateTime(2000, 1, 2), 0));
        Assert.Equal(new DateTime(2023, 3, 5, 7, 8, 9), namDates.ConvToD_s(dTime));
        Assert.Equal(new DateTime(2023, 3, 5, 7, 8, 9), namDates.ConvToD_s("2023-03-05 07:08:09"));
        Assert.Equal(new DateTime(), namDates.ConvToD_s("nonsense"));
        // Expected text has no zero padding, and the 500 ms are dropped as in ConvToD_s.
        Assert.Equal("2023-3-5 7:8:9", namDates.DateToStr_s(dTime));
        Assert.Equal("2023-3-5", namDates.DateToStr_d(dTime));
    }

    [Fact]
    public void TimesMinusFlagsAcrossAYearEnd()
    {
        DateTime dStart = new DateTime(2020, 12, 31, 23, 0, 0);
        DateTime dEnd = new DateTime(2021, 1, 1, 1, 2, 3);
        // The span is 2 h 2 min 3 s and crosses a year boundary; flags 3, 4 and 5 expect 2, then
        // 122 (2×60+2), then 7323 (122×60+3).
        Assert.Equal(1, namDates.TimesMinus(dEnd, dStart, 1));
        Assert.Equal(1, namDates.TimesMinus(dEnd, dStart, 2));
        Assert.Equal(2, namDates.TimesMinus(dEnd, dStart, 3));
        Assert.Equal(122, namDates.TimesMinus(dEnd, dStart, 4));
        Assert.Equal(122 * 60 + 3, namDates.TimesMinus(dEnd, dStart, 5));
        Assert.Equal(365, namDates.TimesMinus(new DateTime(2021, 12, 31), new DateTime(2020, 12, 31), 2));
        Assert.Equal(0, namDates.TimesMinus(dEnd, dStart, 9));
        // Ninety years is about 2.84 billion seconds, beyond int range, and is expected to give 0,
        // like the unknown flag 9.
        Assert.Equal(0, namDates.TimesMinus(new DateTime(2090, 1, 1), new DateTime(2000, 1, 1), 5));
    }

    [Fact]
    public void FolderCanTakeFiles()
    {
        // The string form returns "" for a usable folder and a message otherwise; the bool form
        // must leave no files behind and must create a missing folder.
        Assert.Equal("", namEnvironment.DirWriteOk(zc_Dir));
        Assert.True(namEnvironment.DirWriteOk(zc_Dir + "\\", false));
        Assert.Empty(Directory.GetFiles(zc_Dir));
        string cNew = Path.Combine(zc_Dir, "new");
        Assert.True(namEnvironment.DirWriteOk(cNew, false));
        Assert.True(Directory.Exists(cNew));
        Assert.Contains("不是完整路径", namEnvironment.DirWriteOk("C:\\"));
        Assert.Contains("不是完整或有效的路径", namEnvironment.DirWriteOk("relative_dir"));
        Assert.False(namEnvironment.DirWriteOk("abc", false));
        Assert.Equal("*?|><\"", namEnvironment.z_GetInValidDir());
    }

    [Fact]
    public void UniqueIdsAndNames()
    {
        Assert.True(namEnvironment.UniqueStr().Length <= 18);
        Assert.Equal("FF", namEnvironment.UniqueStr2_1(255));
        Assert.StartsWith("FF", namEnvironment.UniqueStr2(255));
        long nHex = Convert.ToInt64(namEnvironment.UniqueStr_1(), 16);
        Assert.InRange(namEnvironment.UniqueLong_1() - nHex, 0, 100000000);
        Assert.True(namEnvironment.UniqueLong() > 0);
        Assert.True(namEnvironment.UniqueLong_1() > 0);
        int nInt = namEnvironment.UniqueInt();
        Assert.InRange(nInt, 0, 99999999);

        string cFile = Path.Combine(zc_Dir, "a.txt");
        Assert.Equal(cFile, namFiles.UniqueFile(cFile));
        File.WriteAllText(cFile, "x");
        File.WriteAllText(Path.Combine(zc_Dir, "a_1.txt"), "x");
        // With a.txt and a_1.txt taken, the next suffix, _2, goes before the extension.
        Assert.Equal(Path.Combine(zc_Dir, "a_2.txt"), namFiles.UniqueFile(cFile));

        string[] aNames = { "A.TXT~,~2023-1-1", "a_1.txt~,~2023-1-2", "b.txt~,~2023-1-3" };
        // Entries carry text after "~,~"; the expected a_2.txt shows that "A.TXT" and "a_1.txt"
        // count as taken regardless of case, and a null list returns the name unchanged.
        Assert.Equal("a_2.txt", namFiles.UniqueFName("a.txt", aNames, "~,~"));
        Assert.Equal("c.txt", namFiles.UniqueFName("c.txt", aNames, "~,~"));
        Assert.Equal("a.txt", namFiles.UniqueFName("a.txt", null, "~,~"));

        string cDir = Path.Combine(zc_Dir, "d");
        Assert.Equal(cDir, namFiles.UniqueDir(cDir, true));
        // With false, the first candidate already carries suffix 1; suffixes are appended with no
        // separator, giving d1 and then d2.
        Assert.Equal(cDir + "1", namFiles.UniqueDir(cDir, false));
        Directory.CreateDirectory(cDir);
        Directory.CreateDirectory(cDir + "1");
        Assert.Equal(cDir + "2", namFiles.UniqueDir(cDir, true));
    }

    [Fact]
    public void FileContentsAsBytesBase64AndByteStrings()
    {
        byte[] aByte = { 0, 1, 127, 128, 255 };
        string cFile = Path.Combine(zc_Dir, "sub", "b.bin");
        Assert.Equal(1, namFiles.ConfirmDir(cFile));
        Assert.Equal(1, namFiles.BinaryToFile(aByte, cFile));
        // Writers report success as 1 and failure as 0; a missing file reads as null.
        Assert.Equal(aByte, namFiles.FileToBinary(cFile));
        Assert.Null(namFiles.FileToBinary(Path.Combine(zc_Dir, "none.bin")));

        string cBase64 = namFiles.FileToBase64(cFile);
        Assert.Equal(Convert.ToBase64String(aByte), cBase64);
        string cFile2 = Path.Combine(zc_Dir, "deep", "c.bin");
        Assert.Equal(1, namFiles.Base64ToFile(cBase64, cFile2));
        Assert.Equal(aByte, File.ReadAllBytes(cFile2));
        Assert.Equal(0, namFiles.Base64ToFile("", cFile2));
        Assert.Equal(0, namFiles.Base64ToFile("!!not base64", cFile2));

        string cBinStr = namFiles.FileToBinStr(cFile);
        // Each byte maps to the char with the same code, 0 to 255; a char above 255, such as
        // U+4E2D, cannot fit in a byte and throws OverflowException.
        Assert.Equal("\u0000\u0001\u007f\u0080\u00ff", cBinStr);
        string cFile3 = Path.Combine(zc_Dir, "d.bin");
        Assert.Equal(1, namFiles.BinStrToFile(cBinStr, cFile3));
        Assert.Equal(aByte, File.ReadAllBytes(cFile3));
        Assert.Equal(0, namFiles.BinStrToFile("", cFile3));
        Assert.Throws<OverflowException>(() => namFiles.BinStrToFile("a\u4e2d", cFile3));
    }

    [Fact]
    public void FileNameAllowed()
    {
        Assert.True(namFiles.FNameOk("report.txt", 0, false));
        // Mode 0 refuses "/" in a bare name; mode 1 accepts ":" in a path but still refuses "?".
        Assert.False(namFiles.FNameOk("a/b.txt", 0, false));
        Assert.True(namFiles.FNameOk("/tmp/a:b", 1, false));
        Assert.False(namFiles.FNameOk("/tmp/a?b", 1, false));
        Assert.Equal("*?|><\":/\\", namEnvironment.z_GetInValidFNmae());
    }

    [Fact]
    public void FileIdAndFreeFile()
    {
        string cFile = Path.Combine(zc_Dir, "e.txt");
        Assert.Equal("", namFiles.GetFileId(cFile));
        File.WriteAllText(cFile, "12345");
        DateTime dWrite = new DateTime(2020, 1, 1, 0, 0, 0, DateTimeKind.Local);
        File.SetLastWriteTime(cFile, dWrite);
        // The expected id is the last-write FILETIME minus the FILETIME of a fixed moment, then
        // "_" and the 5-byte length; a missing file gives "".
        long nTicks = dWrite.ToFileTime() - new DateTime(630822852610000000).ToFileTime();
        Assert.Equal(nTicks + "_5", namFiles.GetFileId(cFile));

        // An unlocked file and a missing one both give 0; the array overload must leave the
        // folder's files as they were.
        Assert.Equal(0, namFiles.z_ChecFileFree(cFile));
        Assert.Equal(0, namFiles.z_ChecFileFree(Path.Combine(zc_Dir, "none.txt")));
        namFiles.z_ChecFileFree(new[] { cFile });
        Assert.Equal(new[] { cFile }, Directory.GetFiles(zc_Dir));
    }

    [Fact]
    public void InstalledFontNames()
    {
        var aFamilies = new System.Drawing.Text.InstalledFontCollection().Families;
        string[] aNames = namEnvironment.GetFontNames();
        Assert.Equal(aFamilies.Length, aNames.Length);
        for (int i = 0; i < aNames.Length; i++)
        {
            Assert.Equal(aFamilies[i].Name, aNames[i]);
        }
    }
}
