using System;
using System.Collections.Generic;
using RWLogger = RemoteWriter.Logger.Logger;

namespace clsCheckForUpdates.Utility
{
  public class StringUtil
  {
    #region [VARIABLES]

    // A small class to build random.

    static private Random randomTool;

    #endregion [VARIABLES]

    #region [CONSTRUCTORS]

    static StringUtil()
    {
      randomTool = new Random();
    }

    #endregion [CONSTRUCTORS]

    /// <summary>
    /// If source is null return empty string
    /// </summary>
    /// <param name="source"></param>
    /// <returns></returns>
    static public string notNull(string source)
    {
      if (source == null)
      {
        return "";
      }

      return source;
    }

    /// <summary>
    /// Return a string with minimum character 'A'.
    /// </summary>
    /// <param name="size">String size.</param>
    /// <returns>The new output string.</returns>
    static public string min(int size)
    {
      return new string('A', size);
    }

    /// <summary>
    /// Return a string with maximum character 'Z'.
    /// </summary>
    /// <param name="size">String size.</param>
    /// <returns>The new output string.</returns>
    static public string max(int size)
    {
      return new string('Z', size);
    }

    /// <summary>
    /// Return a string with some random character.
    /// </summary>
    /// <param name="size">String size.</param>
    /// <returns>The new output string.</returns>
    static public string random(int size)
    {
      System.Text.StringBuilder sb = new System.Text.StringBuilder();

      for (int i = 0; i < size; i++)
      {
        int kind = randomTool.Next(0, 3);
        char ch;

        switch (kind)
        {
          case 0:
            ch = (char)randomTool.Next(48, 58); // 0-9
            break;

          case 1:
            ch = (char)randomTool.Next(65, 91); // A-Z
            break;

          default:
            ch = (char)randomTool.Next(97, 123); // a-z
            break;
        }

        sb.Append(ch);
      }

      return sb.ToString();
    }

    static public string[] splitOnFirstEqual(string source)
    {
      List<string> outList = new List<string>();

      if (source == null)
      {
        RWLogger.LogError("source is null");
        return outList.ToArray();
      }

      int index = source.IndexOf('=');

      if (index < 0)
      {
        outList.Add(source);
        return outList.ToArray();
      }

      outList.Add(source.Substring(0, index));
      string value = source.Substring(index + 1);
      value = value.Trim();

      if (value.Contains(" "))
      {
        index = value.IndexOf(" ");

        if (index > 0)
        {
          value = value.Substring(0, index);
        }
      }

      if (value.Contains("\t"))
      {
        index = value.IndexOf("\t");

        if (index > 0)
        {
          value = value.Substring(0, index);
        }
      }

      outList.Add(value);

      return outList.ToArray();
    }
  }
}
