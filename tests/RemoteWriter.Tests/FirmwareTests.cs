using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Xunit;

namespace RemoteWriter.Tests
{
  public class FirmwareTests : IDisposable
  {
    private readonly ProgramTests program = new ProgramTests();
    private readonly string folder = Path.Combine(Path.GetTempPath(), "rwfw-" + Guid.NewGuid().ToString("N"));

    public FirmwareTests()
    {
      Directory.CreateDirectory(folder);
      string boards = Path.Combine(ProgramTests.DataFolder, "Boards");
      Directory.CreateDirectory(boards);
      File.Copy(Path.Combine(Path.GetDirectoryName(typeof(Ui).Assembly.Location), "RWboards.txt"), Path.Combine(boards, "RWboards.txt"), true);
    }

    public void Dispose()
    {
      program.Dispose();
      Directory.Delete(folder, true);
      File.Delete(Path.Combine(ProgramTests.DataFolder, "Boards", "RWboards.txt"));
    }

    /// <summary>An S-record file: S0 header, S3 records of 16 bytes from address, S7 end.</summary>
    public static string Mot(byte[] data, uint address)
    {
      var lines = new List<string> { Record('0', new byte[] { 0, 0, 0x48, 0x44, 0x52 }) };
      for (int i = 0; i < data.Length; i += 16)
      {
        uint at = address + (uint)i;
        byte[] body = new[] { (byte)(at >> 24), (byte)(at >> 16), (byte)(at >> 8), (byte)at }
          .Concat(data.Skip(i).Take(16)).ToArray();
        lines.Add(Record('3', body));
      }
      lines.Add(Record('7', new byte[] { 0, 0, 0, 0 }));
      return string.Join("\n", lines) + "\n";
    }

    private static string Record(char type, byte[] body)
    {
      int sum = body.Length + 1 + body.Sum(b => b);
      var text = new StringBuilder("S" + type + (body.Length + 1).ToString("X2"));
      foreach (byte b in body) text.Append(b.ToString("X2"));
      return text.Append((~sum & 0xFF).ToString("X2")).ToString();
    }

    private static byte[] Bytes(int count, int seed) => Enumerable.Range(0, count).Select(i => (byte)(i * 7 + seed)).ToArray();

    private string Write(string name, string text)
    {
      string path = Path.Combine(folder, name);
      File.WriteAllText(path, text);
      return path;
    }

    [Fact]
    public void MotRecordsFillBlocksOf128BytesAndBadChecksumIsRefused()
    {
      frmMain form = Ui.StartMain();
      byte[] data = Bytes(200, 1);
      string mot = Write("RW02502410124.mot", Mot(data, 0x1000));

      Assert.Empty(Ui.Answering(DialogResult.OK, () => Assert.True((bool)Ui.Call(form, "ReadFileMOT", mot))));
      Assert.Equal(124, Ui.Get<int>(form, "i32_FileMot_FW_Rev"));
      Assert.Equal(241, Ui.Get<int>(form, "i32_FileMot_FW_Code"));
      Assert.Equal(2, Ui.Get<int>(form, "i32NumMemBlocks"));
      var blocks = (clsBlockFW[])Ui.Get(form, "MemFwBlock");
      Assert.Equal(0x1080UL, blocks[1].ui64MemStartAddr);
      Assert.Equal(0x10FFUL, blocks[1].ui64MemEndAddr);
      Assert.Equal(data[128], blocks[1].byMemVal[0]);
      Assert.Equal(0xFF, blocks[1].byMemVal[127]);

      string motx = Write("RW02502410124.motx", "[HEADER]\nFORMAT=1\nALGORITHM=0\nID=ABC\n[DATA]\n" + Mot(data, 0x1000));
      Assert.Empty(Ui.Answering(DialogResult.OK, () => Assert.True((bool)Ui.Call(form, "ReadFileMOT", motx))));
      Assert.Equal("ABC", Ui.Get<string>(form, "Crypto_ID"));
      Assert.Equal(1, Convert.ToInt32(Ui.Get(form, "Crypto_Format")));

      string[] lines = Mot(data, 0x1000).Split('\n');
      lines[2] = lines[2].Substring(0, lines[2].Length - 2) + (lines[2].EndsWith("00") ? "01" : "00");
      string wrong = Write("RW02502410124.mot", string.Join("\n", lines));
      var messages = Ui.Answering(DialogResult.OK, () => Assert.False((bool)Ui.Call(form, "ReadFileMOT", wrong)));
      Assert.Contains("File Format not valid (checksum error)!", messages);
    }

    [Fact]
    public void FirmwareWriteRestartsBoardWithNewRevisionAndVerifyComparesFrames()
    {
      byte[] data = Bytes(300, 3);
      string mot = Write("RW02502410124.mot", Mot(data, 0x1000));
      using (var board = new BoardProcess(""))
      {
        ProgramTests.Settings(s =>
        {
          s.KeyDev1_GatewayTcpPort = board.Port;
          s.Key_FileToRead = mot;
        });
        frmMain form = Ui.StartMain();

        var messages = Ui.Answering(DialogResult.OK, () => Ui.Click(form, "btStart"));
        Assert.Contains(messages, m => m.StartsWith("OK, completed successfully !"));
        Assert.Equal(124, Ui.Get<int>(form, "i32_Device_FW_Rev"));
        Assert.Equal(Color.LightGreen, Ui.Get<PictureBox>(form, "Pic_Led_Transfer").BackColor);
        Assert.Equal("3 / 3", Ui.Get<Label>(form, "lblTransferCnt").Text);

        Ui.Answering(DialogResult.OK, () => Ui.Click(form, "btVerify"));
        Assert.Equal(Color.LightGreen, Ui.Get<PictureBox>(form, "Pic_Led_Verify_ReadAndVerify").BackColor);
        Assert.Equal("3", Ui.Get<Label>(form, "lblVerifyPacket_OK_Cnt").Text);

        data[290] ^= 0xFF;
        Write("RW02502410124.mot", Mot(data, 0x1000));
        messages = Ui.Answering(DialogResult.OK, () => Ui.Click(form, "btVerify"));
        Assert.Contains("Verification failed: firmware is different !.", messages);
        Assert.Equal(Color.Red, Ui.Get<PictureBox>(form, "Pic_Led_Verify_ReadAndVerify").BackColor);
        Assert.Equal("2", Ui.Get<Label>(form, "lblVerifyPacket_OK_Cnt").Text);
      }
    }
  }
}
