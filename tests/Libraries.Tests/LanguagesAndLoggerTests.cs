/*
 * Covers two libraries. The language test writes a Lang.ini into the program's common data folder
 * and loads a small form in Italian, English and German. It checks labels inside a group box, menu
 * items addressed by index and the form caption. The logger test writes one error line and one
 * status line, each tagged with a fresh marker, and checks which file each one lands in.
 */
using System;
using System.IO;
using System.Windows.Forms;
using LibErrorLoggerNet2;
using Xunit;

namespace Libraries.Tests
{
  public class LanguagesAndLoggerTests
  {
    /// <summary>
    /// Both the language file and the log files live in this folder, named after the product.
    /// </summary>
    private static readonly string dataFolder = Path.Combine(
      Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DalveRo", Application.ProductName);

    [Fact]
    public void LanguageSectionSetsFormTextsAndMissingSectionKeepsThem()
    {
      Directory.CreateDirectory(dataFolder);
      // Keys name a control by form, container and control name, and menu items by form, menu and
      // item index path, e.g. menu.0.0 for the first entry under the first menu.
      File.WriteAllText(Path.Combine(dataFolder, "Lang.ini"),
        "[Italiano]\nfrmTest=Prova \nfrmTest.grp.lblName=Nome\nfrmTest.menu.0=File it\nfrmTest.menu.0.0=Esci\n" +
        "[English]\nfrmTest=Test \nfrmTest.grp.lblName=Name\nfrmTest.menu.0=File\nfrmTest.menu.0.0=Exit\n");

      Form form = new Form { Name = "frmTest" };
      GroupBox grp = new GroupBox { Name = "grp" };
      Label label = new Label { Name = "lblName", Text = "?" };
      MenuStrip menu = new MenuStrip { Name = "menu" };
      ToolStripMenuItem file = new ToolStripMenuItem("?");
      file.DropDownItems.Add(new ToolStripMenuItem("?"));
      menu.Items.Add(file);
      grp.Controls.Add(label);
      form.Controls.Add(grp);
      form.Controls.Add(menu);

      var lang = new clsLanguages.clsLanguages();
      lang.InitMessages((short)clsLanguages.LANGUAGE.LANG_ITA);
      lang.LoadFormStrings(ref form);
      Assert.Equal("Nome", label.Text);
      Assert.Equal("File it", file.Text);
      Assert.Equal("Esci", file.DropDownItems[0].Text);
      // The form caption is the section's text with the product version appended, so the trailing
      // space in "Prova " separates the two.
      Assert.Equal("Prova" + Application.ProductVersion, form.Text);

      lang.InitMessages((short)clsLanguages.LANGUAGE.LANG_ENG);
      lang.LoadFormStrings(ref form);
      Assert.Equal("Name", label.Text);

      // The file has no German section; the texts asserted below match those loaded by the English
      // call just before.
      lang.InitMessages((short)clsLanguages.LANGUAGE.LANG_GER);
      lang.LoadFormStrings(ref form);
      Assert.Equal("Name", label.Text);
      Assert.Equal("Exit", file.DropDownItems[0].Text);
      File.Delete(Path.Combine(dataFolder, "Lang.ini"));
    }

    [Fact]
    public void ErrorLinesGoToErrorFileAndStatusLinesToLogFile()
    {
      // Log files take the executable's file name, with .error and .log extensions.
      string baseName = Path.Combine(dataFolder, Path.GetFileName(Application.ExecutablePath));
      // A unique marker tells this run's lines apart from lines left by earlier runs in the same
      // files.
      string marker = Guid.NewGuid().ToString("N");

      LibErrorLogToDiskNet2.Log("error " + marker, true);
      LibErrorLogToDiskNet2.Log("status " + marker);

      Assert.Contains("error " + marker, File.ReadAllText(baseName + ".error"));
      Assert.DoesNotContain("status " + marker, File.ReadAllText(baseName + ".error"));
      Assert.Contains("status " + marker, File.ReadAllText(baseName + ".log"));
    }
  }
}
