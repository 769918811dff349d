using System;
using crashreporting;
using crashreporting.logging;

namespace example
{
  /// <summary>
  /// Usage: example.exe &lt;report folder&gt;. Sets up crash reporting to that folder, logs one line,
  /// then lets an exception go unhandled: its report_&lt;time&gt;.txt appears in the folder.
  /// </summary>
  internal static class Program
  {
    private static void Main(string[] args)
    {
      var folder = args.Length > 0 ? args[0] : "CrashReports";
      CrashReporter.Init(new DiskReportDestination(folder));
      CrashReporter.SetProjectKey("EXAMPLE-KEY");

      new WindowsEventLogLogger("CrashReportingExample").Info("Example started; reports go to " + folder);

      throw new InvalidOperationException("An unhandled exception for the crash reporter");
    }
  }
}
