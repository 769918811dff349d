/*
 * Logger that echoes every message to the console and also writes it to a Windows event log under
 * a registered source; debug messages are optional and are recorded as Information entries.
 */
using System;
using System.Diagnostics;
using System.Security;
using crashreporting.jetbrains.annotations;

namespace crashreporting.logging
{
  public class WindowsEventLogLogger : ILogger
  {
    [PublicAPI]
    public static bool IsSupported
    {
      get
      {
        try
        {
          // The name is only a probe: the result is ignored, and a SecurityException during the
          // lookup is taken to mean this process cannot use the event log.
          EventLog.SourceExists("some_non_existing_name");
          return true;
        }
        catch (SecurityException)
        {
          return false;
        }
      }
    }

    private readonly EventLog m_eventLog;
    private readonly bool m_logDebug;

    public WindowsEventLogLogger(string appName, string log = "Application", bool logDebug = true)
    {
      if (String.IsNullOrWhiteSpace(appName))
        throw new ArgumentException("No app name specified.", "appName");

      try
      {
        // Registering a new source needs rights the process may lack; that failure is rethrown as
        // NotSupportedException instead of a SecurityException.
        if (!EventLog.SourceExists(appName))
          EventLog.CreateEventSource(appName, log);
      }
      catch (SecurityException)
      {
        throw new NotSupportedException("This program is not running under administrator rights. The Windows event log is not available.");
      }
      m_eventLog = new EventLog(log);
      m_eventLog.Source = appName;
      m_logDebug = logDebug;
    }

    public void Error(string message)
    {
      Console.WriteLine(message);
      m_eventLog.WriteEntry(message, EventLogEntryType.Error);
    }
    public void Warn(string message)
    {
      Console.WriteLine(message);
      m_eventLog.WriteEntry(message, EventLogEntryType.Warning);
    }
    public void Info(string message)
    {
      Console.WriteLine(message);
      m_eventLog.WriteEntry(message, EventLogEntryType.Information);
    }
    public void Debug(string message)
    {
      // With logDebug false, debug messages are dropped entirely, console copy included.
      if (m_logDebug)
      {
        Console.WriteLine(message);
        m_eventLog.WriteEntry(message, EventLogEntryType.Information);
      }
    }
  }
}
