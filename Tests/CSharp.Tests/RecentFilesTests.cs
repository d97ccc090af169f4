/*
 * Tests RecentFiles: newest path first, a re-added path moves to the top, the list is trimmed to
 * its size, missing files are skipped and the saved list reloads. xUnit makes a new instance per
 * test, so each test gets its own temp directory, created in the constructor and deleted
 * recursively in Dispose.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Xunit;

namespace CSharp.Tests;

public class RecentFilesTests : IDisposable
{
    /// <summary>
    /// The "N" Guid format gives a unique name, so instances never share a directory.
    /// </summary>
    private readonly string mDir = Path.Combine(Path.GetTempPath(), "RecentFilesTests-" + Guid.NewGuid().ToString("N"));

    public RecentFilesTests() => Directory.CreateDirectory(mDir);

    public void Dispose() => Directory.Delete(mDir, true);

    private string NewFile(string name)
    {
        string path = Path.Combine(mDir, name);
        // The file must exist, because AddItem skips paths that do not.
        File.WriteAllText(path, "");
        return path;
    }

    // Built as frmMain builds it; Clear() empties the list and the saved setting left by other runs.
    private static RecentFiles.RecentFiles NewRecentFiles(int size, ToolStripMenuItem host)
    {
        var rf = new RecentFiles.RecentFiles(size, host, 0);
        rf.Clear();
        return rf;
    }

    [Fact]
    public void NewestFirstAndReAddMovesToTop()
    {
        string a = NewFile("a.txt"), b = NewFile("b.txt");
        var host = new ToolStripMenuItem("&Recent Files");
        var rf = NewRecentFiles(10, host);

        rf.AddItem(a);
        rf.AddItem(b);
        rf.AddItem(a);

        Assert.Equal(new object[] { a, b }, rf.Items.ToArray());
        // Menu text is "&", the position, a space and the file name without its extension, so
        // a.txt shows as "&1 a".
        Assert.Equal("&1 a", host.DropDownItems[0].Text);
        Assert.Equal("&2 b", host.DropDownItems[1].Text);
    }

    [Fact]
    public void OldestDropsPastSize()
    {
        string a = NewFile("a.txt"), b = NewFile("b.txt"), c = NewFile("c.txt");
        var rf = NewRecentFiles(2, new ToolStripMenuItem());

        rf.AddItem(a);
        rf.AddItem(b);
        rf.AddItem(c);

        // With size 2, adding c pushes out a, the oldest.
        Assert.Equal(new object[] { c, b }, rf.Items.ToArray());
    }

    [Fact]
    public void MissingFileIsNotAdded()
    {
        var rf = NewRecentFiles(10, new ToolStripMenuItem());

        rf.AddItem(Path.Combine(mDir, "missing.txt"));

        Assert.Empty(rf.Items);
    }

    [Fact]
    public void SavedListReloadsInSameOrder()
    {
        string a = NewFile("a.txt"), b = NewFile("b.txt");
        var rf = NewRecentFiles(10, new ToolStripMenuItem());
        rf.AddItem(a);
        rf.AddItem(b);

        // This instance is not cleared, so it reads back the setting rf saved, keeping the
        // newest-first order.
        var reloaded = new RecentFiles.RecentFiles(10, new ToolStripMenuItem(), 0);

        Assert.Equal(new object[] { b, a }, reloaded.Items.ToArray());
    }
}
