using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace RemoteWriter.Tests
{
  /// <summary>Reflection on the program's forms, and answers to the message boxes they show.</summary>
  public static class Ui
  {
    private const BindingFlags All = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;

    public static object Get(object target, string name)
    {
      Type type = target as Type ?? target.GetType();
      object instance = target is Type ? null : target;
      PropertyInfo property = type.GetProperty(name, All);
      return property != null ? property.GetValue(instance) : type.GetField(name, All).GetValue(instance);
    }

    public static T Get<T>(object target, string name) => (T)Get(target, name);

    public static void Set(object target, string name, object value) => target.GetType().GetField(name, All).SetValue(target, value);

    public static object Call(object target, string name, params object[] args) => target.GetType().GetMethod(name, All).Invoke(target, args);

    public static void Click(object form, string button) => Get<Control>(form, button).GetType()
      .GetMethod("OnClick", All).Invoke(Get(form, button), new object[] { EventArgs.Empty });

    /// <summary>Runs action while message boxes are answered with answer; returns their texts.</summary>
    public static List<string> Answering(DialogResult answer, Action action)
    {
      var texts = new List<string>();
      var timer = new System.Windows.Forms.Timer { Interval = 50 };
      timer.Tick += (s, e) =>
      {
        foreach (Form open in Application.OpenForms.Cast<Form>().ToList())
        {
          if (!open.GetType().FullName.Contains("MessageBox")) continue;
          FieldInfo text = open.GetType().GetField("msgbox_text", All);
          texts.Add(text != null ? (string)text.GetValue(open) : open.Text);
          open.DialogResult = answer;
          open.Close();
        }
      };
      timer.Start();
      try { action(); } finally { timer.Stop(); timer.Dispose(); }
      return texts;
    }

    public static frmMain StartMain()
    {
      var form = new frmMain();
      form.Show();
      Application.DoEvents();
      return form;
    }

    public static void Pump(int milliseconds)
    {
      var watch = Stopwatch.StartNew();
      while (watch.ElapsedMilliseconds < milliseconds) { Application.DoEvents(); Thread.Sleep(10); }
    }

    public static Process Start(string file, string arguments, Func<bool> ready)
    {
      Process process = Process.Start(new ProcessStartInfo(file, arguments) { UseShellExecute = false, RedirectStandardOutput = true });
      for (int i = 0; i < 100 && !ready(); i++) Thread.Sleep(100);
      return process;
    }

    public static bool Listening(int port)
    {
      try { using (new TcpClient("127.0.0.1", port)) return true; } catch (SocketException) { return false; }
    }
  }

  /// <summary>The board stand-in of stubs/, started for one test: TCP on a free port, and optionally RTU on a pty pair.</summary>
  public sealed class BoardProcess : IDisposable
  {
    public readonly int Port = 15000 + new Random().Next(5000);
    public readonly string ProgramEnd;
    public readonly string BoardEnd;
    private readonly Process board;
    private readonly Process socat;

    public BoardProcess(string registers, string objects = "DalveRo|REWIND2|RW02502410123", bool serial = false, bool startBoard = true)
    {
      string regs = Path.GetTempFileName();
      File.WriteAllText(regs, registers);
      string rtu = "";
      if (serial)
      {
        string id = Guid.NewGuid().ToString("N").Substring(0, 8);
        ProgramEnd = "/tmp/ttyRW0-" + id;
        string boardEnd = BoardEnd = "/tmp/ttyRW1-" + id;
        socat = Ui.Start("socat", $"pty,raw,echo=0,link={ProgramEnd} pty,raw,echo=0,link={boardEnd}", () => File.Exists(boardEnd) && File.Exists(ProgramEnd));
        rtu = " --rtu " + boardEnd;
      }
      if (!startBoard) return;
      string exe = Path.Combine(Path.GetDirectoryName(typeof(Ui).Assembly.Location), "BoardStub.exe");
      board = Ui.Start("mono", $"{exe} --port {Port} --objects \"{objects}\" --regs {regs}{rtu}", () => Ui.Listening(Port));
    }

    public void Dispose()
    {
      foreach (Process process in new[] { board, socat })
      {
        try { process?.Kill(); process?.WaitForExit(); } catch (Exception) { }
      }
    }
  }
}
