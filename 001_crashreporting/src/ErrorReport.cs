using System;
using System.Reflection;
using System.Text;
using crashreporting.jetbrains.annotations;

namespace crashreporting
{
  /// <summary>
  /// One exception with the time it was reported and the project key in force at that time.
  /// </summary>
  [PublicAPI]
  public class ErrorReport
  {
    [PublicAPI]
    public Exception Exception { get; private set; }
    /// <summary>
    /// Local time at which the report was made.
    /// </summary>
    [PublicAPI]
    public DateTime Timestamp { get; private set; }
    [PublicAPI]
    [CanBeNull]
    public string ProjectKey { get; private set; }

    public ErrorReport(Exception exception)
    {
      Exception = exception;
      Timestamp = DateTime.Now;
      ProjectKey = CrashReporter.ProjectKey;
    }

    /// <summary>
    /// The time, the project key, the application's name and version, then the exception with its
    /// stack trace and inner exceptions.
    /// </summary>
    [PublicAPI]
    public string GetFullReportText()
    {
      var assembly = Assembly.GetEntryAssembly();
      var appName = assembly != null ? assembly.GetName().Name : AppDomain.CurrentDomain.FriendlyName;
      var appVersion = assembly != null ? assembly.GetName().Version.ToString() : "unknown";

      var sb = new StringBuilder();
      sb.AppendLine("Time: " + Timestamp.ToString("yyyy-MM-dd HH:mm:ss"));
      sb.AppendLine("Project key: " + (ProjectKey ?? ""));
      sb.AppendLine("Application: " + appName + " " + appVersion);
      sb.AppendLine();
      sb.AppendLine(Exception != null ? Exception.ToString() : "(no exception)");
      return sb.ToString();
    }
  }
}
