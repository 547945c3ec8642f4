/*
 * Appends timestamped lines to per-executable text files under the common application data folder.
 * LogError and LogException write to a ".error" file along with the caller's stack trace, and
 * LogStatus writes to a ".log" file. All three go through Log, which builds the text, makes sure
 * the folder exists, appends the text and then sets locSomethingAdded; folder and write failures
 * never reach the caller.
 */
using System;
using System.IO;
using System.Windows.Forms;

namespace RemoteWriter.Logger
{
  public class Logger
  {
    public static bool somethingAdded
    {
      get
      {
        return locSomethingAdded;
      }
    }
    /// <summary>
    /// Log sets this once it has tried to write, even if the write failed; only a failed folder
    /// creation leaves it unchanged. Nothing here resets it.
    /// </summary>
    public static bool locSomethingAdded = false;

    public static void LogError(string message)
    {
      Log(message, 0);
    }

    public static void LogException(Exception ex)
    {
      string text = ex.Message;

      if (ex.InnerException != null)
      {
        text += ex.InnerException.Message;
      }

      Log(text, 0);
    }
    public static void LogStatus(string message)
    {
      Log(message, 1);
    }

    private static void Log(string message, int category)
    {
      string text = "";

      if (category == 2)
      {
        return;
      }

      System.Text.StringBuilder builder = new System.Text.StringBuilder(20000);

      try
      {
        if (category != 2)
        {
          builder.Append("\r\n");
        }

        builder.Append(DateTime.Now.ToShortDateString() + " ");
        builder.Append(DateTime.Now.ToLongTimeString() + " - ");

        if (category == 2)
        {
          builder.Append(DateTime.Now.Millisecond.ToString() + " - ");
        }

        builder.Append(message);

        if (category == 0)
        {
          string stackTrace = Environment.StackTrace;
          // The last match is the deepest logger frame, such as
          // "RemoteWriter.Logger.Logger.LogError", because the public methods' names contain the
          // searched text. Cutting at the next line break makes the trace start at the frame that
          // called the logger.
          int index = stackTrace.LastIndexOf("RemoteWriter.Logger.Logger.Log");

          if (index >= 0)
          {
            index = stackTrace.IndexOf(Environment.NewLine, index);

            if (index >= 0)
            {
              stackTrace = stackTrace.Substring(index);
            }
          }

          builder.Append(stackTrace);
        }
      }
      finally
      {
        text = builder.ToString();
        builder = null;
      }

      string filePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DalveRo");
      filePath = Path.Combine(filePath, Application.ProductName);

      if (!Directory.Exists(filePath))
      {
        try
        {
          Directory.CreateDirectory(filePath);
        }
        catch (Exception)
        {
          return;
        }
      }

      // For an executable "App.exe" the file becomes CommonApplicationData\<fixed
      // folder>\<ProductName>\App.exe.error.
      filePath = Path.Combine(filePath, Path.GetFileName(Application.ExecutablePath));

      switch (category)
      {
        case 0: filePath += ".error"; break;
        case 1: filePath += ".log"; break;
        default: filePath += ".SqlLog"; break;
      }

      try
      {
        StreamWriter writer = File.AppendText(filePath);

        try
        {
          try
          {
            writer.WriteLine(text);
          }
          catch (Exception)
          {
            throw new ApplicationException("Cannot write to error file '" + filePath + "'");
          }
        }
        finally
        {
          writer.Flush();
          writer.Close();
          writer = null;
        }
      }
      catch (Exception) { }

      locSomethingAdded = true;
    }

    public static string BinToHex(byte[] theBin)
    {
      // Each byte becomes a space and two uppercase hex digits, so {0x0A, 0xFF} gives " 0A FF",
      // with a leading space; three characters per byte is the exact length.
      System.Text.StringBuilder builder = new System.Text.StringBuilder(theBin.Length * 3);

      foreach (byte value in theBin)
      {
        builder.Append(" ");
        builder.Append(value.ToString("X2"));
      }

      return builder.ToString();
    }
  }
}
