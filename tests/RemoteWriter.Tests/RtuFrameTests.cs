using System;
using System.IO;
using System.Threading;
using Xunit;

namespace RemoteWriter.Tests
{
  public class RtuFrameTests : IDisposable
  {
    private readonly ProgramTests program = new ProgramTests();

    public void Dispose() => program.Dispose();

    private static byte[] WithCrc(params byte[] frame)
    {
      int crc = 0xFFFF;
      foreach (byte b in frame)
      {
        crc ^= b;
        for (int bit = 0; bit < 8; bit++) crc = (crc & 1) != 0 ? (crc >> 1) ^ 0xA001 : crc >> 1;
      }
      byte[] result = new byte[frame.Length + 2];
      frame.CopyTo(result, 0);
      result[frame.Length] = (byte)crc;
      result[frame.Length + 1] = (byte)(crc >> 8);
      return result;
    }

    [Fact]
    public void ReceivePathChecksCrcFunctionAndExceptions()
    {
      using (var pair = new BoardProcess("", serial: true, startBoard: false))
      using (var boardEnd = new FileStream(pair.BoardEnd, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1))
      {
        byte[] reply = null;
        var responder = new Thread(() =>
        {
          byte[] request = new byte[8];
          try
          {
            while (true)
            {
              for (int done = 0; done < 8;) done += boardEnd.Read(request, done, 8 - done);
              boardEnd.Write(reply, 0, reply.Length);
            }
          }
          catch (Exception) { }
        }) { IsBackground = true };
        responder.Start();

        ProgramTests.Settings(s => { s.KeyInterface = 1; s.KeyDev1_SerialPort_COM = pair.ProgramEnd; });
        frmMain form = Ui.StartMain();
        Assert.True(form.Open_Serial_Port());
        Ui.Set(form, "blnCommunicationCommitted", true);
        int[] words = new int[4];

        reply = WithCrc(1, 4, 2, 0x12, 0x34);
        Assert.Equal(EnumMessageErrors.R_ERROR_NONE, form.MB_RTU_ReadInputRegisters(1, 108, 1, ref words));
        Assert.Equal(0x1234, words[0]);

        reply = WithCrc(1, 4, 2, 0x12, 0x34);
        reply[4] ^= 1;
        Assert.Equal(EnumMessageErrors.R_ERROR_NO_RESPONSE_DEVICE, form.MB_RTU_ReadInputRegisters(1, 108, 1, ref words));
        Assert.Equal(EnumModbusStatus.R_ERROR_CHECKSUM, Ui.Get(form, "ModbusRTU_Status"));

        reply = WithCrc(1, 3, 2, 0x12, 0x34);
        Assert.Equal(EnumMessageErrors.R_ERROR_NO_RESPONSE_DEVICE, form.MB_RTU_ReadInputRegisters(1, 108, 1, ref words));
        Assert.Equal(EnumModbusStatus.R_ERROR_MODBUS_FUNCTION, Ui.Get(form, "ModbusRTU_Status"));

        reply = WithCrc(1, 0x84, 2);
        Assert.Equal(EnumMessageErrors.R_ERROR_STRUCT, form.MB_RTU_ReadInputRegisters(1, 108, 1, ref words));
        Assert.Equal(EnumModbusStatus.R_ERROR_EXCEPTION, Ui.Get(form, "ModbusRTU_Status"));
        form.Close_Serial_Port();
      }
    }
  }
}
