/*
 * Runs Debian's pyftpdlib as a child process serving a fresh temp Root on port 21 with a single
 * user. The constructor returns only once the port accepts connections, Put lays out files under
 * Root, and Dispose stops the process and deletes Root.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Threading;

namespace Libraries.Tests
{
  /// <summary>A real FTP server (Debian's pyftpdlib) on a loopback address, port 21, serving Root.</summary>
  public sealed class FtpServer : IDisposable
  {
    public const string User = "ftp-update";
    public const string Password = "<FTP_PASSWORD>";

    public readonly string Root = Path.Combine(Path.GetTempPath(), "rwftp-" + Guid.NewGuid().ToString("N"));
    private readonly Process process;

    public FtpServer(string address, string password = Password)
    {
      Directory.CreateDirectory(Root);
      process = Process.Start(new ProcessStartInfo("/usr/bin/python3",
        $"-m pyftpdlib -i {address} -p 21 -d {Root} -u {User} -P \"{password}\"")
      { UseShellExecute = false, RedirectStandardError = true, RedirectStandardOutput = true });
      process.ErrorDataReceived += (s, e) => { };
      // Reading standard error asynchronously keeps the child's error pipe drained.
      process.BeginErrorReadLine();
      // Polls up to 100 times, 100 ms apart, so startup gets about ten seconds.
      for (int i = 0; i < 100; i++)
      {
        try { using (new TcpClient(address, 21)) return; } catch (SocketException) { Thread.Sleep(100); }
      }
      throw new InvalidOperationException("FTP server did not start");
    }

    public string Put(string relativePath, string text)
    {
      string path = Path.Combine(Root, relativePath);
      Directory.CreateDirectory(Path.GetDirectoryName(path));
      File.WriteAllText(path, text);
      return path;
    }

    public void Dispose()
    {
      // Kill errors are ignored so the temp Root is still deleted.
      try { process.Kill(); process.WaitForExit(); } catch (Exception) { }
      Directory.Delete(Root, true);
    }
  }
}
