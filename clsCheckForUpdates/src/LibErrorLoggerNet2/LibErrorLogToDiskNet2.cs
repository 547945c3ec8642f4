/*
 * Passes a message to the RemoteWriter logger, as an error when isError is set and as a status
 * line otherwise.
 */
using RWLogger = RemoteWriter.Logger.Logger;

namespace LibErrorLoggerNet2
{
  public static class LibErrorLogToDiskNet2
  {
    public static void Log(string message, bool isError = false)
    {
      if (isError)
      {
        RWLogger.LogError(message);
      }
      else
      {
        RWLogger.LogStatus(message);
      }
    }
  }
}
