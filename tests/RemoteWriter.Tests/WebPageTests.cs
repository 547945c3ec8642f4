using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace RemoteWriter.Tests
{
  public class WebPageTests : IDisposable
  {
    private readonly ProgramTests program = new ProgramTests();
    private readonly string folder = Path.Combine(Path.GetTempPath(), "rwweb-" + Guid.NewGuid().ToString("N"));

    public WebPageTests()
    {
      Directory.CreateDirectory(folder);
      File.WriteAllText(Path.Combine(folder, "index.htm"), "<html>hi</html>");
      File.WriteAllText(Path.Combine(folder, "a.css"), "b{c:d}");
    }

    public void Dispose()
    {
      program.Dispose();
      Directory.Delete(folder, true);
    }

    [Fact]
    public void FolderIsPackedWithItsFat()
    {
      frmMain form = Ui.StartMain();
      Ui.Get<TextBox>(form, "txt_WebPage_Dir").Text = folder;
      Ui.Click(form, "bt_ReadWebPages");

      var list = Ui.Get<ListBox>(form, "ListBox_WebFiles");
      Assert.Equal(2, list.Items.Count);
      Assert.Equal(Color.LightGreen, Ui.Get<PictureBox>(form, "Pic_Led_WP_ReadFiles").BackColor);
      int[] fat = (int[])Ui.Get(form, "i32WebFile_FAT");
      var files = (clsWebFile[])Ui.Get(form, "FileWeb");
      for (int i = 0; i < 2; i++)
      {
        string name = list.Items[i].ToString();
        Assert.Equal((int)new FileInfo(Path.Combine(folder, name)).Length, fat[i * 8 + 6]);
      }
      // Each file is "/name", a NUL, the data in 16-bit words low byte first, then two NULs.
      byte[] packed = File.ReadAllBytes(Path.Combine(Application.StartupPath, "WPages.bin"));
      string first = list.Items[0].ToString();
      Assert.Equal((byte)first[0], packed[0]);
      Assert.Equal((byte)'/', packed[1]);
    }

    [Fact]
    public void PagesSentAreReadBackFromFlash()
    {
      using (var board = new BoardProcess(""))
      {
        // SendFile_WebPage splits Application.ProductVersion into four numbers. Under the test host
        // that is the host's version, so the job runs in an AppDomain of its own, where Mono takes
        // the version of RemoteWriter.exe, the assembly that asks.
        string directory = Path.GetDirectoryName(typeof(Ui).Assembly.Location);
        var setup = new AppDomainSetup { ApplicationBase = directory, ConfigurationFile = typeof(Ui).Assembly.Location + ".config" };
        AppDomain domain = AppDomain.CreateDomain("web pages", null, setup);
        try
        {
          domain.SetData("port", board.Port.ToString());
          domain.SetData("folder", folder);
          domain.DoCallBack(SendAndReadBack);
          Assert.True(domain.GetData("error") == null, (string)domain.GetData("error"));
        }
        finally
        {
          AppDomain.Unload(domain);
        }
      }
    }

    private static void SendAndReadBack()
    {
      // This domain's data folder is the program's own: its settings file is put back afterwards.
      string settings = clsXmlSettings.clsAppSettings.FileName;
      byte[] saved = File.Exists(settings) ? File.ReadAllBytes(settings) : null;
      try
      {
        SendAndReadBackInDomain();
      }
      catch (Exception e)
      {
        AppDomain.CurrentDomain.SetData("error", e.ToString());
      }
      if (saved != null) File.WriteAllBytes(settings, saved);
      else File.Delete(settings);
    }

    private static void SendAndReadBackInDomain()
    {
      var form = new frmMain();
      form.Show();
      Ui.Get<TabControl>(form, "TabControlInterface").SelectedIndex = 1;
      Ui.Get<TextBox>(form, "txt_IPAddress").Text = "127.0.0.1";
      Ui.Get<TextBox>(form, "txt_TcpPort").Text = (string)AppDomain.CurrentDomain.GetData("port");
      Ui.Get<TextBox>(form, "txtMBAddr").Text = "1";
      Ui.Get<TextBox>(form, "txt_WebPage_Dir").Text = (string)AppDomain.CurrentDomain.GetData("folder");
      Ui.Click(form, "bt_ReadWebPages");

      var messages = Ui.Answering(DialogResult.Yes, () => Ui.Click(form, "bt_SendWebPages"));
      Assert.True(Color.LightGreen == Ui.Get<PictureBox>(form, "Pic_Led_WP_Transfer").BackColor, string.Join("|", messages));

      Ui.Get<TextBox>(form, "txt_FlashRead_NByte").Text = "16";
      messages = Ui.Answering(DialogResult.OK, () => Ui.Click(form, "bt_ReadWebPagesFromFlashSPI"));
      byte[] packed = File.ReadAllBytes(Path.Combine(Application.StartupPath, "WPages.bin"));
      string expected = string.Join(" ", packed.Take(16).Select(b => b.ToString("X2")));
      Assert.Equal("Flash SPI &H20300 :\r\n" + expected, messages.Single());

      Ui.Get<TextBox>(form, "txt_FlashRead_NByte").Text = "129";
      messages = Ui.Answering(DialogResult.OK, () => Ui.Click(form, "bt_ReadWebPagesFromFlashSPI"));
      Assert.Equal("Lettura non riuscita ", messages.Single());
      form.Dispose();
    }
  }
}
