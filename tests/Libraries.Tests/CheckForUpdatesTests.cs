/*
 * Tests for CheckForUpdates, in two styles. Three tests run a whole check against a real FTP
 * server on loopback: Check builds the infos, attaches handlers and blocks until a final status is
 * reported, and the test then looks at the files it finds under a per-instance temp folder.
 * FileNameAndFileLevelRules reaches private naming and level rules through Call without starting
 * any check.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Threading;
using System.Windows.Forms;
using clsCheckForUpdates;
using Xunit;

namespace Libraries.Tests
{
  public class CheckForUpdatesTests
  {
    /// <summary>
    /// xUnit builds a new instance for every test, so each test gets its own local tree and
    /// downloads from one test cannot satisfy another.
    /// </summary>
    private readonly string local = Path.Combine(Path.GetTempPath(), "rwlocal-" + Guid.NewGuid().ToString("N"));

    /// <summary>
    /// Collects what the event handlers report during one check, for the assertions to read
    /// afterwards.
    /// </summary>
    private class Run
    {
      public EnumCheckStatus Final = EnumCheckStatus.undefined;
      public List<string> Updated = new List<string>();
      public string NewProgram;
      public readonly ManualResetEventSlim Done = new ManualResetEventSlim();
    }

    /// <summary>
    /// Nothing is called after the handlers are attached; the test only waits for them to report a
    /// final status.
    /// </summary>
    private Run Check(string password, params CheckForUpdatesFolder[] folders)
    {
      Run run = new Run();
      CheckForUpdates check = null;
      var info = new CheckForUpdatesInfos("127.0.0.1", FtpServer.User, password, Path.Combine(local, "Temp"), local, false, folders);
      check = new CheckForUpdates(info);
      check.onSomethingUpdated += files => run.Updated.AddRange(files);
      check.onNewProgramVersion += file => run.NewProgram = file;
      check.onCheckingFile += (file, status, message) =>
      {
        // Statuses other than not_completed are taken as final: the first one is stored and
        // releases the wait.
        if (status != EnumCheckStatus.not_completed) { run.Final = status; run.Done.Set(); }
      };
      // Fails the test if no final status arrives within 30 seconds.
      Assert.True(run.Done.Wait(30000));
      // Lets handlers still running when the final status is set finish before the lists are read.
      Thread.Sleep(300);
      return run;
    }

    [Fact]
    public void NewerSetupOnServerIsDownloadedAndOffered()
    {
      Version current = Assembly.GetEntryAssembly().GetName().Version;
      string setupName = Application.ProductName + "_" + (current.Major + 1) + "_0_0.exe";
      using (var ftp = new FtpServer("127.0.0.1"))
      {
        ftp.Put("Setup/" + setupName, "setup");
        // Version 0.0.1 is older than any running build, so this setup must be neither downloaded
        // nor offered.
        ftp.Put("Setup/" + Application.ProductName + "_0_0_1.exe", "old setup");
        Run run = Check(FtpServer.Password, new CheckForUpdatesFolder("Setup", ".", UpdateFileType.setupFiles, new[] { ".exe", ".msi" }, false));

        Assert.Equal(Path.Combine(local, "Temp", setupName), run.NewProgram);
        Assert.Equal("setup", File.ReadAllText(run.NewProgram));
        Assert.False(File.Exists(Path.Combine(local, "Temp", Application.ProductName + "_0_0_1.exe")));
      }
    }

    [Fact]
    public void TextFileWithHigherLevelReplacesLocalCopy()
    {
      Directory.CreateDirectory(Path.Combine(local, "Boards"));
      // Local levels: RWboards.txt at 3 and FWX.txt at 4, to compare with the server copies below.
      File.WriteAllText(Path.Combine(local, "Boards", "RWboards.txt"), "[CONFIG]\nFileLevel=3\n[BOARDS]\n");
      File.WriteAllText(Path.Combine(local, "Boards", "FWX.txt"), "[CONFIG]\nFileLevel=4\n");
      using (var ftp = new FtpServer("127.0.0.1"))
      {
        ftp.Put("Boards/RWboards.txt", "[CONFIG]\nFileLevel=5\n[BOARDS]\nnew\n");
        // Same level 4 as the local copy, so the local file must stay as it is.
        ftp.Put("Boards/FWX.txt", "[CONFIG]\nFileLevel=4\nsame level\n");
        // The _H suffix is dropped on arrival, as the Extra.txt check below shows.
        ftp.Put("Boards/Extra_H.txt", "[CONFIG]\nFileLevel=1\n");
        // Listed like a board file, but its download fails: nothing may be copied from it.
        Directory.CreateDirectory(Path.Combine(ftp.Root, "Boards", "Broken.txt"));
        Run run = Check(FtpServer.Password, new CheckForUpdatesFolder("Boards", "Boards", UpdateFileType.filesWithVersionInside, new[] { ".txt" }, false));

        // At least one replaced file gives completed_OK_some_updated rather than a plain OK
        // status.
        Assert.Equal(EnumCheckStatus.completed_OK_some_updated, run.Final);
        Assert.Contains("RWboards.txt", run.Updated);
        Assert.DoesNotContain("FWX.txt", run.Updated);
        Assert.Contains("new", File.ReadAllText(Path.Combine(local, "Boards", "RWboards.txt")));
        Assert.DoesNotContain("same level", File.ReadAllText(Path.Combine(local, "Boards", "FWX.txt")));
        Assert.True(File.Exists(Path.Combine(local, "Boards", "Extra.txt")));
        Assert.False(File.Exists(Path.Combine(local, "Boards", "Broken.txt")));
      }
    }

    [Fact]
    public void WrongPasswordEndsInFtpConnectionError()
    {
      // The server keeps its default password while the check sends "wrong", so login fails before
      // any file is listed.
      using (var ftp = new FtpServer("127.0.0.1"))
      {
        ftp.Put("Boards/RWboards.txt", "[CONFIG]\nFileLevel=5\n");
        Run run = Check("wrong", new CheckForUpdatesFolder("Boards", "Boards", UpdateFileType.filesWithVersionInside, new[] { ".txt" }, false));

        Assert.Equal(EnumCheckStatus.error_ftp_connection, run.Final);
        Assert.Empty(run.Updated);
      }
    }

    /// <summary>
    /// GetUninitializedObject skips the constructor, so no check starts and every field keeps its
    /// default; only methods that need no constructed state can be tested this way.
    /// </summary>
    private static object Call(string method, params object[] args)
    {
      object check = FormatterServices.GetUninitializedObject(typeof(CheckForUpdates));
      return typeof(CheckForUpdates).GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(check, args);
    }

    [Fact]
    public void FileNameAndFileLevelRules()
    {
      string product = Application.ProductName;
      Assert.Equal(new Version(2, 3, 4, 0), Call("getVersionFromFileName", product + "_2_3_4.exe"));
      Assert.Equal(new Version(2, 3, 4, 0), Call("getVersionFromFileName", "Setup_" + product + "_Ver_2_3_4.msi"));
      Assert.Equal(new Version(0, 0, 0, 0), Call("getVersionFromFileName", "Other_2_3_4.exe"));
      Assert.Equal(new Version(0, 0, 0, 0), Call("getVersionFromFileName", product + "_2_x_4.exe"));

      Assert.True((bool)Call("IsHiddenFile", "Table_H.csv"));
      Assert.False((bool)Call("IsHiddenFile", "Table.csv"));
      Assert.Equal("Table.csv", Call("RemoveAttribName", "Table_H.csv"));
      string folder = Path.Combine(Path.GetTempPath(), "my_folder");
      // The folder name holds an underscore too, so this checks that only the file name loses its
      // version part.
      Assert.Equal(Path.Combine(folder, "Recipe.txt"), Call("removeVersionFromFileName", Path.Combine(folder, "Recipe_2_3_4.txt"), false));

      string text = Path.GetTempFileName();
      // Only FileLevel inside [CONFIG] counts, with spaces trimmed: the 9 under [OTHER] is ignored
      // and 7 is returned.
      File.WriteAllText(text, "[OTHER]\nFileLevel=9\n[CONFIG]\n FileLevel = 7 \n");
      Assert.Equal(7, Call("getTextFileLevel", text));
      // A FileLevel after a later section header is not taken, giving -1.
      File.WriteAllText(text, "[CONFIG]\n[BOARDS]\nFileLevel=7\n");
      Assert.Equal(-1, Call("getTextFileLevel", text));
      File.WriteAllText(text, "[CONFIG]\nFileLevel=7\t; after a tab\n");
      Assert.Equal(7, Call("getTextFileLevel", text));
      // A level attribute is read from a FileLevel element or from the root element.
      File.WriteAllText(text, "<PLC><FileLevel level=\"12\"/></PLC>");
      Assert.Equal(12, Call("getXmlFileLevel", text));
      File.WriteAllText(text, "<Messages level=\"3\"/>");
      Assert.Equal(3, Call("getXmlFileLevel", text));
      File.Delete(text);
    }
  }
}
