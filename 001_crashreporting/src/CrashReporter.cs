using System;
using System.Collections.Generic;
using System.Threading;
using crashreporting.jetbrains.annotations;

namespace crashreporting
{
  /// <summary>
  /// Sends every reported exception to each destination given to Init. Unhandled exceptions of the
  /// application domain are reported once Init has run.
  /// </summary>
  [PublicAPI]
  public static class CrashReporter
  {
    private static readonly object m_lock = new object();
    private static readonly List<IErrorReportDestination> m_destinations = new List<IErrorReportDestination>();
    private static bool m_hooked;
    private static Exception m_lastReported;

    /// <summary>
    /// Written into every report made after it is set.
    /// </summary>
    [PublicAPI]
    [CanBeNull]
    public static string ProjectKey { get; private set; }

    [PublicAPI]
    public static void SetProjectKey(string projectKey)
    {
      ProjectKey = projectKey;
    }

    /// <summary>
    /// Replaces the destinations and hooks AppDomain.CurrentDomain.UnhandledException once.
    /// </summary>
    [PublicAPI]
    public static void Init(params IErrorReportDestination[] destinations)
    {
      lock (m_lock)
      {
        m_destinations.Clear();
        m_destinations.AddRange(destinations);
        if (!m_hooked)
        {
          AppDomain.CurrentDomain.UnhandledException += OnUnhandledException;
          m_hooked = true;
        }
      }
    }

    private static void OnUnhandledException(object sender, UnhandledExceptionEventArgs e)
    {
      var exception = e.ExceptionObject as Exception;
      if (exception != null)
        ReportException(exception);
    }

    /// <summary>
    /// Sends one report to every destination. The same exception handed in twice in a row (by the
    /// UI framework and then by the application domain) is sent once. Never throws.
    /// </summary>
    [PublicAPI]
    public static void ReportException(Exception exception)
    {
      IErrorReportDestination[] destinations;
      lock (m_lock)
      {
        if (ReferenceEquals(exception, m_lastReported))
          return;
        m_lastReported = exception;
        destinations = m_destinations.ToArray();
      }
      var report = new ErrorReport(exception);
      foreach (var destination in destinations)
      {
        if (TrySend(destination, report) || !destination.RetryLaterInCaseOfError)
          continue;
        Thread.Sleep(destination.RetryLaterTimeout);
        TrySend(destination, report);
      }
    }

    private static bool TrySend(IErrorReportDestination destination, ErrorReport report)
    {
      try
      {
        destination.CheckPermissions();
        destination.SendReport(report);
        return true;
      }
      catch (Exception)
      {
        return false;
      }
    }
  }
}
