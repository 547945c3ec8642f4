// Stand-in for a RemoteWriter board, a device these machines lack: one simulated board answering as a
// Modbus slave over Modbus TCP on 127.0.0.1 and, when given a path, over Modbus RTU on one end of a
// socat pty pair. It keeps holding and input registers by wire address and answers functions 3, 4, 6,
// 16, 23, 17 and 43/14; anything else gets an exception reply.
//
//   BoardStub --port 1502 [--rtu /tmp/ttyRW1] [--bus 1] --objects "VENDOR|PRODUCT|RW02502410123"
//             [--extended TEXT] [--regs FILE]
//
// --objects are the device identification objects 0, 1, 2; --extended is object 0x80.
// The register file has one register a line: H or I, the register number as the program numbers it
// (wire address + 1), then a number or a "quoted text" (two characters a register, high byte first).
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

public class Board
{
  public readonly ushort[] Holding = new ushort[65536];
  public readonly ushort[] Input = new ushort[65536];
  public byte Bus = 1;
  public string[] Objects = new string[0];
  public string Extended;
  private readonly object locker = new object();

  public void LoadRegisters(string file)
  {
    foreach (string raw in File.ReadAllLines(file))
    {
      string line = raw.Trim();
      if (line.Length == 0 || line.StartsWith(";")) continue;
      string[] parts = line.Split(new[] { ' ', '\t' }, 3, StringSplitOptions.RemoveEmptyEntries);
      ushort[] table = parts[0].ToUpper() == "H" ? Holding : Input;
      int address = int.Parse(parts[1]) - 1;
      string value = parts[2].Trim();
      if (value.StartsWith("\""))
      {
        byte[] text = Encoding.ASCII.GetBytes(value.Trim('"'));
        for (int i = 0; i < text.Length; i += 2)
          table[address + i / 2] = (ushort)(text[i] << 8 | (i + 1 < text.Length ? text[i + 1] : 0));
      }
      else
      {
        table[address] = (ushort)int.Parse(value);
      }
    }
  }

  /// <summary>Answers one request PDU (function code first); null when the request is not for this board.</summary>
  public byte[] Process(byte bus, byte[] pdu)
  {
    if (bus != Bus) return null;
    lock (locker)
    {
      try
      {
        switch (pdu[0])
        {
          case 3: return ReadReply(3, Holding, Word(pdu, 1), Word(pdu, 3));
          case 4: return ReadReply(4, Input, Word(pdu, 1), Word(pdu, 3));
          case 6:
            Holding[Word(pdu, 1)] = (ushort)Word(pdu, 3);
            return pdu;
          case 16:
            Write(Word(pdu, 1), Word(pdu, 3), pdu, 6);
            return new byte[] { 16, pdu[1], pdu[2], pdu[3], pdu[4] };
          case 23:
            Write(Word(pdu, 5), Word(pdu, 7), pdu, 10);
            return ReadReply(23, Holding, Word(pdu, 1), Word(pdu, 3));
          case 17:
            return new byte[] { 17, 2, Bus, 0xFF };
          case 43:
            return Identification(pdu);
        }
        return Exception(pdu[0], 1);
      }
      catch (IndexOutOfRangeException)
      {
        return Exception(pdu[0], 3);
      }
    }
  }

  private byte[] Identification(byte[] pdu)
  {
    var objects = new List<KeyValuePair<byte, string>>();
    if (pdu[1] != 14) return Exception(43, 1);
    if (pdu[2] == 1)
    {
      for (int i = 0; i < Objects.Length; i++) objects.Add(new KeyValuePair<byte, string>((byte)i, Objects[i]));
    }
    else if (pdu[2] == 3 && pdu[3] == 0x80 && Extended != null)
    {
      objects.Add(new KeyValuePair<byte, string>(0x80, Extended));
    }
    else
    {
      return Exception(43, 2);
    }
    var reply = new List<byte> { 43, 14, pdu[2], pdu[2], 0, 0, (byte)objects.Count };
    foreach (var item in objects)
    {
      byte[] text = Encoding.GetEncoding(28591).GetBytes(item.Value);
      reply.Add(item.Key);
      reply.Add((byte)text.Length);
      reply.AddRange(text);
    }
    return reply.ToArray();
  }

  private void Write(int address, int count, byte[] pdu, int offset)
  {
    for (int i = 0; i < count; i++) Holding[address + i] = (ushort)Word(pdu, offset + i * 2);
  }

  private static byte[] ReadReply(byte function, ushort[] table, int address, int count)
  {
    byte[] reply = new byte[2 + count * 2];
    reply[0] = function;
    reply[1] = (byte)(count * 2);
    for (int i = 0; i < count; i++)
    {
      reply[2 + i * 2] = (byte)(table[address + i] >> 8);
      reply[3 + i * 2] = (byte)table[address + i];
    }
    return reply;
  }

  private static byte[] Exception(byte function, byte code) => new byte[] { (byte)(function | 0x80), code };

  private static int Word(byte[] data, int offset) => data[offset] << 8 | data[offset + 1];

  public static ushort Crc(byte[] data, int length)
  {
    int crc = 0xFFFF;
    for (int i = 0; i < length; i++)
    {
      crc ^= data[i];
      for (int bit = 0; bit < 8; bit++) crc = (crc & 1) != 0 ? (crc >> 1) ^ 0xA001 : crc >> 1;
    }
    return (ushort)crc;
  }

  /// <summary>Length of the RTU request at the start of buffer, or 0 while it cannot be told yet.</summary>
  public static int RtuLength(List<byte> buffer)
  {
    if (buffer.Count < 2) return 0;
    switch (buffer[1])
    {
      case 3: case 4: case 6: return 8;
      case 16: return buffer.Count < 7 ? 0 : 9 + buffer[6];
      case 23: return buffer.Count < 11 ? 0 : 13 + buffer[10];
      case 17: return 4;
      case 43: return 7;
      default: return 4;
    }
  }

  public void ServeTcp(int port)
  {
    var listener = new TcpListener(IPAddress.Loopback, port);
    listener.Start();
    while (true)
    {
      TcpClient client = listener.AcceptTcpClient();
      new Thread(() => ServeTcpClient(client)) { IsBackground = true }.Start();
    }
  }

  private void ServeTcpClient(TcpClient client)
  {
    try
    {
      NetworkStream stream = client.GetStream();
      while (true)
      {
        byte[] header = ReadExactly(stream, 7);
        byte[] pdu = ReadExactly(stream, (header[4] << 8 | header[5]) - 1);
        byte[] reply = Process(header[6], pdu);
        if (reply == null) continue;
        byte[] frame = new byte[7 + reply.Length];
        Array.Copy(header, frame, 7);
        frame[4] = (byte)((reply.Length + 1) >> 8);
        frame[5] = (byte)(reply.Length + 1);
        Array.Copy(reply, 0, frame, 7, reply.Length);
        stream.Write(frame, 0, frame.Length);
      }
    }
    catch (Exception)
    {
      client.Close();
    }
  }

  public void ServeRtu(string path)
  {
    using (var port = new FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1))
    {
      var buffer = new List<byte>();
      byte[] one = new byte[256];
      while (true)
      {
        int read = port.Read(one, 0, one.Length);
        if (read <= 0) { Thread.Sleep(10); continue; }
        for (int i = 0; i < read; i++) buffer.Add(one[i]);
        int length;
        while ((length = RtuLength(buffer)) > 0 && buffer.Count >= length)
        {
          byte[] request = buffer.GetRange(0, length).ToArray();
          if (Crc(request, length - 2) != (request[length - 2] | request[length - 1] << 8))
          {
            buffer.RemoveAt(0);
            continue;
          }
          buffer.RemoveRange(0, length);
          byte[] pdu = new byte[length - 3];
          Array.Copy(request, 1, pdu, 0, pdu.Length);
          byte[] reply = Process(request[0], pdu);
          if (reply == null) continue;
          byte[] frame = new byte[reply.Length + 3];
          frame[0] = request[0];
          Array.Copy(reply, 0, frame, 1, reply.Length);
          ushort crc = Crc(frame, frame.Length - 2);
          frame[frame.Length - 2] = (byte)crc;
          frame[frame.Length - 1] = (byte)(crc >> 8);
          port.Write(frame, 0, frame.Length);
          port.Flush();
        }
      }
    }
  }

  private static byte[] ReadExactly(NetworkStream stream, int length)
  {
    byte[] data = new byte[length];
    for (int done = 0; done < length;)
    {
      int read = stream.Read(data, done, length - done);
      if (read <= 0) throw new IOException("closed");
      done += read;
    }
    return data;
  }

  public static void Main(string[] args)
  {
    var board = new Board();
    int port = 0;
    string rtu = null;
    for (int i = 0; i + 1 < args.Length; i += 2)
    {
      switch (args[i])
      {
        case "--port": port = int.Parse(args[i + 1]); break;
        case "--rtu": rtu = args[i + 1]; break;
        case "--bus": board.Bus = byte.Parse(args[i + 1]); break;
        case "--objects": board.Objects = args[i + 1].Split('|'); break;
        case "--extended": board.Extended = args[i + 1]; break;
        case "--regs": board.LoadRegisters(args[i + 1]); break;
      }
    }
    if (rtu != null) new Thread(() => board.ServeRtu(rtu)) { IsBackground = true }.Start();
    Console.WriteLine("ready");
    if (port > 0) board.ServeTcp(port);
    else Thread.Sleep(Timeout.Infinite);
  }
}
