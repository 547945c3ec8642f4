using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using clsXmlSettings;
using Xunit;

namespace RemoteWriter.Tests
{
  public class ProgramTests : IDisposable
  {
    public static readonly string DataFolder = Path.Combine(
      Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DalveRo", Application.ProductName);

    public static void Settings(Action<clsAppSettings> set)
    {
      var settings = new clsAppSettings();
      set(settings);
      settings.Save();
    }

    public ProgramTests()
    {
      File.Delete(clsAppSettings.FileName);
      File.Delete(Path.Combine(DataFolder, "Lang.ini"));
      MyAppSettings.Glob = new clsAppSettings();
    }

    public void Dispose()
    {
      foreach (Form form in Application.OpenForms.Cast<Form>().ToList()) form.Dispose();
    }

    [Fact]
    public void SavedCommunicationSettingsComeBackAfterRestart()
    {
      frmMain form = Ui.StartMain();
      Ui.Get<TextBox>(form, "txt_TcpPort").Text = "1502";
      Ui.Get<TextBox>(form, "txtMBAddr").Text = "7";
      Ui.Get<ComboBox>(form, "cboBaud").Text = "19200";
      Ui.Get<TabControl>(form, "TabControlInterface").SelectedIndex = 0;
      var messages = Ui.Answering(DialogResult.OK, () => Ui.Click(form, "btSaveInterfaceSettings"));
      Assert.Contains("Settings Saved OK !", messages);
      form.Dispose();

      var read = new clsAppSettings();
      read.Load();
      Assert.Equal(1502, read.KeyDev1_GatewayTcpPort);
      Assert.Equal(1, read.KeyInterface);

      form = Ui.StartMain();
      Assert.Equal("1502", Ui.Get<TextBox>(form, "txt_TcpPort").Text);
      Assert.Equal("7", Ui.Get<TextBox>(form, "txtMBAddr").Text);
      Assert.Equal("19200", Ui.Get<ComboBox>(form, "cboBaud").Text);
      Assert.Equal(0, Ui.Get<TabControl>(form, "TabControlInterface").SelectedIndex);
    }

    [Fact]
    public void StartShowsProOrLiteVersionFromSettings()
    {
      frmMain form = Ui.StartMain();
      Assert.Contains(" Pro  Ver.", form.Text);
      Assert.Contains(Ui.Get<TabPage>(form, "TPage_FW_Verify"), Ui.Get<TabControl>(form, "TC1").TabPages.Cast<TabPage>());
      Assert.Equal(1, Ui.Get<TabControl>(form, "TabControlInterface").SelectedIndex);
      foreach (string item in new[] { "LicenseToolStripMenuItem", "ModbusCRCCalculatorToolStripMenuItem", "ModbusInterrogationToolStripMenuItem" })
        Ui.Get<ToolStripMenuItem>(form, item).PerformClick();
      var names = Application.OpenForms.Cast<Form>().Select(f => f.Name).ToList();
      Assert.Contains("frmEula", names);
      Assert.Contains("frmMB_Calc_CRC", names);
      Assert.Contains("frmModScan", names);
      form.Dispose();

      Settings(s => s.Key_bln_LiteVersion = true);
      form = Ui.StartMain();
      Assert.Contains(" Lite  Ver.", form.Text);
      Assert.DoesNotContain(Ui.Get<TabPage>(form, "TPage_FW_Verify"), Ui.Get<TabControl>(form, "TC1").TabPages.Cast<TabPage>());
    }

    [Fact]
    public void LanguageMenuTurnsCaptionsItalianAndBack()
    {
      File.Copy(Path.Combine(Path.GetDirectoryName(typeof(Ui).Assembly.Location), "Lang.ini"), Path.Combine(DataFolder, "Lang.ini"));
      frmMain form = Ui.StartMain();
      TabPage page = Ui.Get<TabPage>(form, "TPage_FW_Update");

      Ui.Answering(DialogResult.Yes, () => Ui.Get<ToolStripMenuItem>(form, "Lang1_ToolStripMenuItem").PerformClick());
      Assert.Equal("Aggiornamento Firmware", page.Text);
      Assert.Equal("&Esci", Ui.Get<ToolStripMenuItem>(form, "ExitToolStripMenuItem1").Text);

      Ui.Answering(DialogResult.No, () => Ui.Get<ToolStripMenuItem>(form, "Lang2_ToolStripMenuItem").PerformClick());
      Assert.Equal("Aggiornamento Firmware", page.Text);

      Ui.Answering(DialogResult.Yes, () => Ui.Get<ToolStripMenuItem>(form, "Lang2_ToolStripMenuItem").PerformClick());
      Assert.Equal("Firmware Update", page.Text);
      var read = new clsAppSettings();
      read.Load();
      Assert.Equal(2, read.KeyIdLanguage);
    }

    [Fact]
    public void CrcCalculatorAppendsCrcAndRefusesOddLength()
    {
      var crc = new frmMB_Calc_CRC();
      crc.Show();
      Ui.Get<TextBox>(crc, "txtModbus").Text = "01 03 00 00 00 0A";
      Ui.Click(crc, "btCalcCRC");
      Assert.Equal("C5CD", Ui.Get<TextBox>(crc, "txtCrcCalculated").Text);
      Assert.Equal("01030000000AC5CD", Ui.Get<TextBox>(crc, "txtCompleteMessage").Text);

      Ui.Get<TextBox>(crc, "txtModbus").Text = "01 03 0";
      var messages = Ui.Answering(DialogResult.OK, () => Ui.Click(crc, "btCalcCRC"));
      Assert.Single(messages);
      Assert.Equal("", Ui.Get<TextBox>(crc, "txtCompleteMessage").Text);
    }

    [Fact]
    public void AutomaticUpdatesChoiceIsSavedOnlyAfterLoad()
    {
      frmMain form = Ui.StartMain();
      Assert.False(File.Exists(clsAppSettings.FileName));
      var combo = Ui.Get<ToolStripComboBox>(form, "ToolStripComboBox_AutomaticUpdatesEnable");
      Assert.Equal("Disabled", combo.Text);

      combo.Text = "Enabled";
      var read = new clsAppSettings();
      read.Load();
      Assert.True(read.Key_WebUpdates_Automatic);
      Assert.True(Ui.Get<ToolStripStatusLabel>(form, "ToolStripUpdatesStatus").Available);
    }

    [Fact]
    public void FirmwareCompatibilityFollowsTheGroupsOfFwx()
    {
      Directory.CreateDirectory(Path.Combine(DataFolder, "Boards"));
      File.WriteAllText(Path.Combine(DataFolder, "Boards", "FWX.txt"),
        "; code, name, code to simulate\n[BOARDS_A]\n231,GC315,231\n353,GC353,231\n[BOARDS_B]\n241,REWIND2,241\n");
      try
      {
        frmMain form = Ui.StartMain();
        Ui.Get<TextBox>(form, "txt_FW_Compatib_1").Text = "353";
        Ui.Get<TextBox>(form, "txt_FW_Compatib_2").Text = "231";
        Assert.Contains("compatible. FW Code to simulate : 231", Ui.Answering(DialogResult.OK, () => Ui.Click(form, "bt_Verify_FW_Compatibility"))[0]);
        Ui.Get<TextBox>(form, "txt_FW_Compatib_2").Text = "241";
        Assert.Contains("NOT compatible", Ui.Answering(DialogResult.OK, () => Ui.Click(form, "bt_Verify_FW_Compatibility"))[0]);
        Ui.Get<TextBox>(form, "txt_FW_Compatib_2").Text = "abc";
        Assert.Contains("not valid", Ui.Answering(DialogResult.OK, () => Ui.Click(form, "bt_Verify_FW_Compatibility"))[0]);

        string name = "", group = "";
        int sim = 0;
        Assert.Equal((byte)0, Ui.Call(form, "ReadFile_FW_Compatible", 241, name, group, sim));
        Assert.Equal((byte)2, Ui.Call(form, "ReadFile_FW_Compatible", 999, name, group, sim));
        File.Delete(Path.Combine(DataFolder, "Boards", "FWX.txt"));
        Assert.Equal((byte)1, Ui.Call(form, "ReadFile_FW_Compatible", 241, name, group, sim));
      }
      finally
      {
        File.Delete(Path.Combine(DataFolder, "Boards", "FWX.txt"));
      }
    }

    [Fact]
    public void BoardsFileLookupReturnsFoundMissingAndUnknown()
    {
      string file = Path.Combine(DataFolder, "Boards", "RWboards.txt");
      Directory.CreateDirectory(Path.GetDirectoryName(file));
      File.WriteAllText(file, "; columns\n[OTHER]\n500,0,9999,X,1,1,0,1,1,0\n[BOARDS]\n241,0,100,REWIND2,1,10000,0,1,2,0,3,4,0,9999,8001A000\n");
      try
      {
        frmMain form = Ui.StartMain();
        object[] args = { 241, 50, "", 0, 0, 0, 0, 0, 0, 0, 0, false, 0UL, 0 };
        Assert.Equal((byte)0, Ui.Call(form, "ReadFile_RWboards", args));
        Assert.Equal("REWIND2", args[2]);
        Assert.Equal(10000, args[4]);
        Assert.Equal(0x8001A000UL, args[12]);
        Assert.Equal(0x1A000, args[13]);

        args[1] = 200;
        Assert.Equal((byte)0, Ui.Call(form, "ReadFile_RWboards", args));
        Assert.Equal(0, args[3]);
        args[0] = 500;
        Assert.Equal((byte)2, Ui.Call(form, "ReadFile_RWboards", args));
        File.Delete(file);
        Assert.Equal((byte)1, Ui.Call(form, "ReadFile_RWboards", args));
      }
      finally
      {
        File.Delete(file);
      }
    }
  }
}
