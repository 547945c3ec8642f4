// Stand-in for the maker's Modbus TCP client library, which no registry serves.
// A small working Modbus TCP master (MBAP header, function codes 3, 4, 6, 16, 17, 23 and 43/14)
// with only the members RemoteWriter calls, and the Modbus enums the program uses.
using System;
using System.Net.Sockets;
using System.Text;

public enum EnumMessageErrors
{
  R_ERROR_NONE = 0,
  R_ERROR_SUCCESS = 0,
  NO_ERROR_RX_OK = 0,
  R_ERROR_GENERIC = 1,
  R_ERROR_TIMEOUT,
  R_ERROR_NO_RESPONSE_DEVICE,
  R_ERROR_TCP_CONNECTION,
  R_ERROR_DATA_ACCESS,
  R_ERROR_ELAB_RX,
  R_ERROR_DISABLED,
  R_ERROR_STRUCT,
  R_EXCEP_03_ILLEGAL_DATA_VALUE = 103,
  R_EXCEP_04_SLAVE_DEVICE_FAILURE = 104,
  R_EXCEP_07_NEGATIVE_ACKNOLEDGE = 107
}

public enum EnumInterface
{
  INTERFACE_SERIALPORT = 0,
  INTERFACE_ETHERNET = 1
}

public enum EnumModbusOpcodes
{
  READ_HOLDING_REGISTERS = 3,
  READ_INPUT_REGISTERS = 4,
  PRESET_SINGLE_REGISTER = 6,
  PRESET_MULTIPLE_REGISTERS = 16,
  REPORT_SLAVE_ID = 17,
  MASK_WRITE_REGISTER = 22,
  READ_AND_WRITE_REGISTER = 23,
  READ_DEVICE_ID = 43
}

public enum EnumModbusStatus
{
  R_STATUS_IDLE = 0,
  R_STATUS_WORKING,
  R_STATUS_OK,
  R_STATUS_FAILED,
  R_ERROR_EXCEPTION,
  R_ERROR_CHECKSUM,
  R_ERROR_MODBUS_FUNCTION,
  R_ERROR_TIMEOUT
}

public enum EnumModbusExceptionCodes
{
  EXCEPTION_NONE = 0
}

public class LibModbusTCP : IDisposable
{
  private readonly string locIp;
  private readonly int locPort;
  private readonly int locTimeout;
  private TcpClient locClient;
  private ushort locTransaction;

  public bool blnCommunicationAborted;

  public LibModbusTCP(string ip, int port, int timeoutMs)
  {
    locIp = ip;
    locPort = port;
    locTimeout = timeoutMs;
  }

  public EnumMessageErrors ReadHoldingRegisters(short bus, int firstReg, short count, ref int[] words)
  {
    return ReadRegisters(3, bus, firstReg, count, ref words);
  }

  public EnumMessageErrors ReadInputRegisters(short bus, int firstReg, short count, ref int[] words)
  {
    return ReadRegisters(4, bus, firstReg, count, ref words);
  }

  public EnumMessageErrors PresetHoldingRegisters(short bus, int firstReg, short count, ref int[] words)
  {
    byte[] reply;
    byte[] pdu;

    if (count == 1)
    {
      pdu = new byte[] { 6, Hi(firstReg - 1), Lo(firstReg - 1), Hi(words[0]), Lo(words[0]) };
    }
    else
    {
      pdu = new byte[6 + count * 2];
      pdu[0] = 16;
      pdu[1] = Hi(firstReg - 1);
      pdu[2] = Lo(firstReg - 1);
      pdu[3] = Hi(count);
      pdu[4] = Lo(count);
      pdu[5] = (byte)(count * 2);
      PutWords(pdu, 6, words, count);
    }

    return Request(bus, pdu, out reply);
  }

  public EnumMessageErrors ReadAndWriteHoldingRegisters(short bus, int writeFirst, short writeCount, ref int[] writeWords,
                                                        int readFirst, short readCount, ref int[] readWords)
  {
    byte[] reply;
    byte[] pdu = new byte[10 + writeCount * 2];

    pdu[0] = 23;
    pdu[1] = Hi(readFirst - 1);
    pdu[2] = Lo(readFirst - 1);
    pdu[3] = Hi(readCount);
    pdu[4] = Lo(readCount);
    pdu[5] = Hi(writeFirst - 1);
    pdu[6] = Lo(writeFirst - 1);
    pdu[7] = Hi(writeCount);
    pdu[8] = Lo(writeCount);
    pdu[9] = (byte)(writeCount * 2);
    PutWords(pdu, 10, writeWords, writeCount);

    EnumMessageErrors result = Request(bus, pdu, out reply);

    if (result == EnumMessageErrors.R_ERROR_NONE)
    {
      result = GetWords(reply, readCount, ref readWords);
    }

    return result;
  }

  public EnumMessageErrors ReadDeviceID(short bus, ref string[] objects)
  {
    return ReadIdentification(bus, 1, 0, ref objects);
  }

  public EnumMessageErrors ReadDeviceID_Extended(short bus, ref string[] objects)
  {
    return ReadIdentification(bus, 3, 0x80, ref objects);
  }

  public EnumMessageErrors ReportSlaveID(short bus, ref string text)
  {
    byte[] reply;
    EnumMessageErrors result = Request(bus, new byte[] { 17 }, out reply);

    if (result == EnumMessageErrors.R_ERROR_NONE)
    {
      // Same text as the program's RTU path: "EB0" and each data byte after the first in decimal.
      StringBuilder builder = new StringBuilder("EB0");

      for (int i = 1; i < reply[1]; i++)
      {
        builder.Append(reply[2 + i].ToString("00"));
      }

      text = builder.ToString();
    }

    return result;
  }

  public void Dispose()
  {
    if (locClient != null)
    {
      locClient.Close();
      locClient = null;
    }
  }

  private EnumMessageErrors ReadRegisters(byte function, short bus, int firstReg, short count, ref int[] words)
  {
    byte[] reply;
    EnumMessageErrors result = Request(bus, new byte[] { function, Hi(firstReg - 1), Lo(firstReg - 1), Hi(count), Lo(count) }, out reply);

    if (result == EnumMessageErrors.R_ERROR_NONE)
    {
      result = GetWords(reply, count, ref words);
    }

    return result;
  }

  private EnumMessageErrors ReadIdentification(short bus, byte readCode, byte objectId, ref string[] objects)
  {
    byte[] reply;
    EnumMessageErrors result = Request(bus, new byte[] { 43, 14, readCode, objectId }, out reply);

    if (result != EnumMessageErrors.R_ERROR_NONE)
    {
      return result;
    }

    try
    {
      // <func> <14> <code> <conformity> <more> <next id> <count> then (<id> <len> <bytes>)...
      int count = reply[6];
      int index = 7;

      objects = new string[count];

      for (int i = 0; i < count; i++)
      {
        int length = reply[index + 1];

        objects[i] = Encoding.GetEncoding(28591).GetString(reply, index + 2, length);
        index += 2 + length;
      }
    }
    catch (Exception)
    {
      return EnumMessageErrors.R_ERROR_ELAB_RX;
    }

    return EnumMessageErrors.R_ERROR_NONE;
  }

  private static EnumMessageErrors GetWords(byte[] reply, int count, ref int[] words)
  {
    if (reply.Length < 2 + count * 2)
    {
      return EnumMessageErrors.R_ERROR_ELAB_RX;
    }

    if ((words == null) || (words.Length < count))
    {
      words = new int[count];
    }

    for (int i = 0; i < count; i++)
    {
      words[i] = reply[2 + i * 2] * 256 + reply[3 + i * 2];
    }

    return EnumMessageErrors.R_ERROR_NONE;
  }

  private static void PutWords(byte[] pdu, int offset, int[] words, int count)
  {
    for (int i = 0; i < count; i++)
    {
      pdu[offset + i * 2] = Hi(words[i]);
      pdu[offset + i * 2 + 1] = Lo(words[i]);
    }
  }

  private EnumMessageErrors Request(short bus, byte[] pdu, out byte[] reply)
  {
    reply = null;

    if (blnCommunicationAborted)
    {
      return EnumMessageErrors.R_ERROR_GENERIC;
    }

    try
    {
      if ((locClient == null) || (!locClient.Connected))
      {
        Dispose();
        locClient = new TcpClient();

        if (!locClient.ConnectAsync(locIp, locPort).Wait(locTimeout))
        {
          Dispose();
          return EnumMessageErrors.R_ERROR_TCP_CONNECTION;
        }

        locClient.ReceiveTimeout = locTimeout;
        locClient.SendTimeout = locTimeout;
      }
    }
    catch (Exception)
    {
      Dispose();
      return EnumMessageErrors.R_ERROR_TCP_CONNECTION;
    }

    try
    {
      NetworkStream stream = locClient.GetStream();
      byte[] frame = new byte[7 + pdu.Length];

      locTransaction++;
      frame[0] = Hi(locTransaction);
      frame[1] = Lo(locTransaction);
      frame[4] = Hi(pdu.Length + 1);
      frame[5] = Lo(pdu.Length + 1);
      frame[6] = (byte)bus;
      Array.Copy(pdu, 0, frame, 7, pdu.Length);
      stream.Write(frame, 0, frame.Length);

      byte[] header = ReadExactly(stream, 7);
      int length = header[4] * 256 + header[5] - 1;

      reply = ReadExactly(stream, length);

      if ((reply[0] & 0x80) != 0)
      {
        switch (reply[1])
        {
          case 3: return EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE;
          case 4: return EnumMessageErrors.R_EXCEP_04_SLAVE_DEVICE_FAILURE;
          case 7: return EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE;
          default: return EnumMessageErrors.R_ERROR_STRUCT;
        }
      }

      if (reply[0] != pdu[0])
      {
        return EnumMessageErrors.R_ERROR_ELAB_RX;
      }

      return EnumMessageErrors.R_ERROR_NONE;
    }
    catch (Exception)
    {
      Dispose();
      return EnumMessageErrors.R_ERROR_TIMEOUT;
    }
  }

  private static byte[] ReadExactly(NetworkStream stream, int length)
  {
    byte[] buffer = new byte[length];
    int done = 0;

    while (done < length)
    {
      int read = stream.Read(buffer, done, length - done);

      if (read <= 0)
      {
        throw new SocketException();
      }

      done += read;
    }

    return buffer;
  }

  private static byte Hi(int value)
  {
    return (byte)((value >> 8) & 0xFF);
  }

  private static byte Lo(int value)
  {
    return (byte)(value & 0xFF);
  }
}
