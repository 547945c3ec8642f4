using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Xunit;

namespace RemoteWriter.Tests
{
  public class BoardTests : IDisposable
  {
    // REWIND2 (code 241): input registers 1-8 are the device information, 108-110 the serial number,
    // 3011-3026 the aux data.
    private const string Registers =
      "I 1 5\nI 2 2\nI 4 3\nI 6 20\nI 7 2\nI 108 4660\nI 109 22136\nI 110 39612\n" +
      "I 3011 1\nI 3012 2\nI 3013 1\nI 3014 300\nI 3015 0\nI 3016 0\nI 3017 7\nI 3018 0\nI 3019 5\n";

    private readonly ProgramTests program = new ProgramTests();

    public void Dispose() => program.Dispose();

    private static frmMain Start(BoardProcess board, bool serial)
    {
      ProgramTests.Settings(s =>
      {
        s.KeyDev1_GatewayTcpPort = board.Port;
        s.KeyInterface = (short)(serial ? 1 : 2);
        s.KeyDev1_SerialPort_COM = board.ProgramEnd ?? "";
      });
      return Ui.StartMain();
    }

    private static bool Connected(frmMain form) => Ui.Get<bool>(form, "blnConnectionActive");

    [Fact]
    public void ConnectOverTcpReadsIdentityAndDeviceInfoAndDisconnects()
    {
      using (var board = new BoardProcess(Registers))
      {
        frmMain form = Start(board, false);
        Ui.Call(form, "Device_Connection");

        Assert.True(Connected(form));
        Assert.Contains("RW02502410123", Ui.Get<TextBox>(form, "txtBoardCode").Text);
        Assert.Equal("9ABC56781234", Ui.Get<TextBox>(form, "txtIdCode").Text);
        Assert.Equal(241, Ui.Get<int>(form, "i32_Device_FW_Code"));
        Assert.Equal(123, Ui.Get<int>(form, "i32_Device_FW_Rev"));
        Assert.Equal("00000101", Ui.Get<TextBox>(form, "txtDevInfo_DigitalInputs").Text);
        Assert.Equal("10", Ui.Get<TextBox>(form, "txtDevInfo_DigitalOutputs").Text);
        Assert.Equal("0x3", Ui.Get<TextBox>(form, "txtDevInfo_Switch").Text);
        Assert.Equal("20", Ui.Get<TextBox>(form, "txtDevInfo_GSM_Level").Text);
        Assert.True(Ui.Get<Timer>(form, "TimerBoardInterrogation").Enabled);

        Ui.Call(form, "Device_Connection");
        Assert.False(Connected(form));
        Assert.False(Ui.Get<Timer>(form, "TimerBoardInterrogation").Enabled);

        board.Dispose();
        Ui.Call(form, "Device_Connection");
        Assert.False(Connected(form));
      }
    }

    [Fact]
    public void ConnectOverSerialReadsIdentity()
    {
      using (var board = new BoardProcess(Registers, serial: true))
      {
        frmMain form = Start(board, true);
        Ui.Call(form, "Device_Connection");

        Assert.True(Connected(form));
        Assert.Equal("9ABC56781234", Ui.Get<TextBox>(form, "txtIdCode").Text);
        Assert.Equal(241, Ui.Get<int>(form, "i32_Device_FW_Code"));
      }
    }

    [Fact]
    public void SendCmdWritesHoldingRegister1002()
    {
      using (var board = new BoardProcess(Registers))
      {
        frmMain form = Start(board, false);
        Ui.Get<TextBox>(form, "txtDevInfo_CmdBoardToSend").Text = "77";
        Ui.Answering(DialogResult.OK, () => Ui.Call(form, "Modbus_Send_Board_Cmd"));

        int[] words = new int[1];
        using (var client = new LibModbusTCP("127.0.0.1", board.Port, 2000))
          Assert.Equal(EnumMessageErrors.R_ERROR_NONE, client.ReadHoldingRegisters(1, 1002, 1, ref words));
        Assert.Equal(77, words[0]);
      }
    }

    [Fact]
    public void ReadIdAndAuxDataFillTheirFields()
    {
      using (var board = new BoardProcess(Registers))
      {
        frmMain form = Start(board, false);
        Ui.Click(form, "brReadDevID");
        Assert.Contains("RW02502410123", Ui.Get<TextBox>(form, "txt_ReadDevID_BoardType").Text);
        Assert.Equal("9ABC56781234", Ui.Get<TextBox>(form, "txt_ReadDevID_ID").Text);
        Assert.Equal(Color.LightGreen, Ui.Get<PictureBox>(form, "Pic_Led_ReadID_Status").BackColor);

        Ui.Click(form, "bt_DevInfo_ReqAuxData");
        Assert.Equal("131073", Ui.Get<TextBox>(form, "txtDevInfo_AuxData1_Val").Text);
        Assert.Equal("300", Ui.Get<TextBox>(form, "txtDevInfo_AuxData2_Val").Text);
        Assert.Equal("7", Ui.Get<TextBox>(form, "txtDevInfo_AuxData3_Val").Text);
        Assert.Equal(Color.LightGreen, Ui.Get<PictureBox>(form, "Pic_Led_Aux_Data_Valid_1").BackColor);
        Assert.Equal(Color.Black, Ui.Get<PictureBox>(form, "Pic_Led_Aux_Data_Valid_2").BackColor);
        Assert.Equal(Color.LightGreen, Ui.Get<PictureBox>(form, "Pic_Led_Aux_Data_Valid_3").BackColor);
      }
    }

    [Fact]
    public void ModbusInterrogationPollsIntoTheGridOverTcpAndSerial()
    {
      using (var board = new BoardProcess(Registers + "H 5 1234\nH 6 65535\n", serial: true))
      {
        foreach (bool serial in new[] { false, true })
        {
          var scan = new frmModScan();
          scan.Show();
          Ui.Get<TabControl>(scan, "TabControlInterface").SelectedIndex = serial ? 0 : 1;
          Ui.Get<ComboBox>(scan, "cboCOMPorts").Text = board.ProgramEnd;
          Ui.Get<TextBox>(scan, "txt_IPAddress").Text = "127.0.0.1";
          Ui.Get<TextBox>(scan, "txt_TcpPort").Text = board.Port.ToString();
          Ui.Get<ComboBox>(scan, "cbo_MB_Func").Text = serial ? "03: Holding Reg." : "04: Input Reg.";
          Ui.Get<TextBox>(scan, "txtMB_Reg").Text = serial ? "5" : "108";
          Ui.Get<TextBox>(scan, "txtMB_Len").Text = "2";
          Ui.Click(scan, "btConnect");
          Ui.Pump(1500);
          Ui.Click(scan, "btStop");

          var rows = Ui.Get<DataGridView>(scan, "DataGrid_MBI").Rows;
          Assert.Equal(serial ? "04D2 H" : "1234 H", rows[0].Cells[1].Value);
          Assert.Equal(serial ? 65535 : 22136, rows[1].Cells[2].Value);
          Assert.False(Ui.Get<Timer>(scan, "TimerBoardInterrogation").Enabled);
          scan.Dispose();
        }
      }
    }
  }
}
