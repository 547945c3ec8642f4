using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using Libraries.Tests;
using Xunit;

namespace RemoteWriter.Tests
{
  public class UpdateTests : IDisposable
  {
    private readonly ProgramTests program = new ProgramTests();

    public void Dispose() => program.Dispose();

    private static ToolStripStatusLabel CheckThroughMenu(frmMain form)
    {
      Ui.Answering(DialogResult.OK, () =>
      {
        Ui.Get<ToolStripMenuItem>(form, "ChekWebUpdatesToolStripMenuItem").PerformClick();
        var watch = Stopwatch.StartNew();
        while (!Ui.Get<bool>(form, "bln_WebUpdate_Finished") && watch.ElapsedMilliseconds < 30000) Ui.Pump(100);
        Ui.Pump(1500);
      });
      form.WebUpdate_UpdateToolStrip();
      return Ui.Get<ToolStripStatusLabel>(form, "ToolStripUpdatesStatus");
    }

    [Fact]
    public void NewerBoardFileLandsInBoardsFolder()
    {
      string local = Path.Combine(ProgramTests.DataFolder, "Boards", "RWboards.txt");
      Directory.CreateDirectory(Path.GetDirectoryName(local));
      File.WriteAllText(local, "[CONFIG]\nFileLevel=1\n[BOARDS]\n");
      using (var ftp = new FtpServer("127.0.0.2"))
      {
        ftp.Put("Boards/RWboards.txt", "[CONFIG]\nFileLevel=2\n[BOARDS]\n241,0,9999,NEW\n");
        ProgramTests.Settings(s => s.Key_ConfData_UpdateSite = "127.0.0.2");
        frmMain form = Ui.StartMain();

        ToolStripStatusLabel status = CheckThroughMenu(form);

        Assert.Equal("Update: ok, updated", status.Text);
        Assert.Contains("NEW", File.ReadAllText(local));
      }
      File.Delete(local);
    }

    [Fact]
    public void RefusedLoginShowsFtpError()
    {
      using (var ftp = new FtpServer("127.0.0.2", "another password"))
      {
        ftp.Put("Boards/RWboards.txt", "[CONFIG]\nFileLevel=2\n");
        ProgramTests.Settings(s => s.Key_ConfData_UpdateSite = "127.0.0.2");
        frmMain form = Ui.StartMain();

        ToolStripStatusLabel status = CheckThroughMenu(form);

        Assert.Equal("Update: failed", status.Text);
        Assert.Contains("Error in ftp connection (127.0.0.2)", status.ToolTipText);
      }
    }
  }
}
