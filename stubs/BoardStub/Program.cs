// Stand-in for a RemoteWriter board, a device these machines lack: one simulated board answering as a
// Modbus slave over Modbus TCP on 127.0.0.1 and, when given a path, over Modbus RTU on one end of a
// socat pty pair. It keeps holding and input registers by wire address and answers functions 3, 4, 6,
// 16, 23, 17 and 43/14; anything else gets an exception reply.
//
//   BoardStub --port 1502 [--rtu /tmp/ttyRW1] [--bus 1] --objects "VENDOR|PRODUCT|RW02502410123"
//             [--extended TEXT] [--regs FILE]
//
// --objects are the device identification objects 0, 1, 2 (object 2: characters 5-8 the firmware
// code, 9-12 the revision); an empty --objects makes a board without them, answering function 43
// with exception 1; --extended is object 0x80. --base is the first register of the update
// commands (RWboards.txt column 5); the web-page commands sit on 62000, and --web-address is the
// flash address of the web data area (default 0x20300).
// Update commands (register numbers as the program numbers them, B = base): B+1/B+11 enable and
// erase (status at B+11: 2 busy, then 3 done), frames at B+101 stored by sequence with the resume
// registers B+23 (total) and B+24 (next), B+95 read-back address (frames replayed at B+101), B+201
// switch (no reply for the codes the program expects silence from, then the revision of the frames
// received). Web pages: 62011 erase, data packets at 62301 stored from the web data address,
// 62012 commit (status 62015 = 10), read-back at 62095/62101 from the stored data.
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
  public int Base = 10000;
  public int WebAddress = 0x20300;
  private const int WebBase = 62000;
  private static readonly int[] SilentSwitchCodes = { 200, 230, 235, 241, 288, 351 };
  private readonly Dictionary<int, ushort[]> frames = new Dictionary<int, ushort[]>();
  private readonly byte[] webData = new byte[1 << 20];
  private int eraseReads;
  private int frameReplay = -1;
  private int webReplay = -1;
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
          case 3:
            PrepareRead(Word(pdu, 1), Word(pdu, 3));
            return ReadReply(3, Holding, Word(pdu, 1), Word(pdu, 3));
          case 4: return ReadReply(4, Input, Word(pdu, 1), Word(pdu, 3));
          case 6:
            Holding[Word(pdu, 1)] = (ushort)Word(pdu, 3);
            return AfterWrite(Word(pdu, 1), 1) ? pdu : null;
          case 16:
            Write(Word(pdu, 1), Word(pdu, 3), pdu, 6);
            return AfterWrite(Word(pdu, 1), Word(pdu, 3)) ? new byte[] { 16, pdu[1], pdu[2], pdu[3], pdu[4] } : null;
          case 23:
            Write(Word(pdu, 5), Word(pdu, 7), pdu, 10);
            AfterWrite(Word(pdu, 5), Word(pdu, 7));
            PrepareRead(Word(pdu, 1), Word(pdu, 3));
            return ReadReply(23, Holding, Word(pdu, 1), Word(pdu, 3));
          case 17:
            return new byte[] { 17, 2, Bus, 0xFF };
          case 43:
            return Identification(pdu);
        }
        return ExceptionReply(pdu[0], 1);
      }
      catch (IndexOutOfRangeException)
      {
        return ExceptionReply(pdu[0], 3);
      }
    }
  }

  private static int Wire(int register) => register - 1;

  /// <summary>Acts on a write of count registers from wire address; false when the board stays silent.</summary>
  private bool AfterWrite(int address, int count)
  {
    foreach (int b in new[] { Base, WebBase })
    {
      if (Wire(b + 11) >= address && Wire(b + 11) < address + count && Holding[Wire(b + 11)] == 1)
      {
        Holding[Wire(b + 11)] = 2;
        eraseReads = 0;
        if (b == Base)
        {
          frames.Clear();
          Holding[Wire(b + 23)] = Holding[Wire(b + 24)] = 0;
        }
        else
        {
          for (int i = 0; i < webData.Length; i++) webData[i] = 0xFF;
        }
      }
      if (address == Wire(b + 95) && count == 4 && Holding[address + 3] == 0xA2)
      {
        int flash = Holding[address + 1] | Holding[address + 2] << 16;
        if (b == Base) frameReplay = (flash >> 8) - 3;
        else webReplay = flash - WebAddress;
      }
    }
    if (address == Wire(Base + 101) && count > 16)
    {
      ushort[] frame = new ushort[count];
      Array.Copy(Holding, address, frame, 0, count);
      frames[frame[7]] = frame;
      Holding[Wire(Base + 23)] = frame[6];
      Holding[Wire(Base + 24)] = (ushort)(frame[7] + 1);
    }
    if (address == Wire(WebBase + 301) && count > 18)
    {
      int offset = (Holding[address + 6] - 1) * 128;
      for (int i = 0; i < Holding[address + 10]; i++)
        webData[offset + i] = (byte)(Holding[address + 18 + i / 2] >> (i % 2 == 0 ? 8 : 0));
    }
    if (Wire(WebBase + 12) >= address && Wire(WebBase + 12) < address + count && Holding[Wire(WebBase + 12)] == 1)
    {
      Holding[Wire(WebBase + 15)] = 10;
    }
    if (address == Wire(Base + 201) && Holding[address] == 61441)
    {
      string code = Objects.Length > 2 && Objects[2].Length >= 13 ? Objects[2] : null;
      bool silent = code != null && Array.IndexOf(SilentSwitchCodes, int.Parse(code.Substring(5, 4))) >= 0;
      int last = 0;
      foreach (int sequence in frames.Keys) last = Math.Max(last, sequence);
      if (code != null && frames.ContainsKey(last))
        Objects[2] = code.Substring(0, 9) + frames[last][3].ToString("0000") + code.Substring(13);
      return !silent;
    }
    return true;
  }

  /// <summary>Fills the registers a read of count from wire address returns, for the status and read-back commands.</summary>
  private void PrepareRead(int address, int count)
  {
    foreach (int b in new[] { Base, WebBase })
    {
      if (address == Wire(b + 11) && Holding[address] == 2 && ++eraseReads >= 2) Holding[address] = 3;
    }
    if (address == Wire(Base + 101) && frameReplay >= 0)
    {
      Array.Clear(Holding, address, count);
      if (frames.ContainsKey(frameReplay)) Array.Copy(frames[frameReplay], 0, Holding, address, Math.Min(count, frames[frameReplay].Length));
      frameReplay++;
    }
    else if (address == Wire(WebBase + 101) && webReplay >= 0 && count > 17)
    {
      Array.Clear(Holding, address, 16);
      for (int i = 0; i < count - 17; i++)
        Holding[address + 16 + i] = (ushort)(webData[webReplay + i * 2] << 8 | webData[webReplay + i * 2 + 1]);
      Holding[address + count - 1] = 0xCFED;
      webReplay += (count - 17) * 2;
    }
  }

  private byte[] Identification(byte[] pdu)
  {
    var objects = new List<KeyValuePair<byte, string>>();
    if (pdu[1] != 14 || Objects.Length == 0) return ExceptionReply(43, 1);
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
      return ExceptionReply(43, 2);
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

  private static byte[] ExceptionReply(byte function, byte code) => new byte[] { (byte)(function | 0x80), code };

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
        case "--objects": board.Objects = args[i + 1].Length == 0 ? new string[0] : args[i + 1].Split('|'); break;
        case "--extended": board.Extended = args[i + 1]; break;
        case "--regs": board.LoadRegisters(args[i + 1]); break;
        case "--base": board.Base = int.Parse(args[i + 1]); break;
        case "--web-address": board.WebAddress = Convert.ToInt32(args[i + 1], 16); break;
      }
    }
    if (rtu != null) new Thread(() => board.ServeRtu(rtu)) { IsBackground = true }.Start();
    Console.WriteLine("ready");
    if (port > 0) board.ServeTcp(port);
    else Thread.Sleep(Timeout.Infinite);
  }
}
