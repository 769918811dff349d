/*
 * Writes each error report as a UTF-8 text file in a storage directory, named after the report's
 * timestamp, and asks for a later retry when sending fails.
 */
using System;
using System.IO;
using System.Text;
using crashreporting.jetbrains.annotations;

namespace crashreporting
{
  [PublicAPI]
  public class DiskReportDestination : AbstractErrorReportDestination
  {
    [PublicAPI]
    public string StorageDir { get; private set; }
    public override bool RetryLaterInCaseOfError { get { return true; } }

    public DiskReportDestination() : this(Directory.GetCurrentDirectory())
    {
    }
    public DiskReportDestination(string dirName)
    {
      StorageDir = dirName;
    }

    public override void CheckPermissions()
    {
      // nothing to do
    }

    public override void SendReport(ErrorReport report)
    {
      // Runs on every send, so a missing or deleted folder is recreated before writing.
      Directory.CreateDirectory(StorageDir);
      var fileName = String.Format("report_{0:yyyy-MM-dd_HH-mm-ss}.txt", report.Timestamp);
      fileName = Path.Combine(StorageDir, fileName);
      int counter = 1;
      // Timestamps have one-second resolution, so reports in the same second would clash; the
      // first clash tries report_<time>_1.txt, then _2, until a name is free.
      while(File.Exists(fileName))
      {
        fileName = String.Format("report_{0:yyyy-MM-dd_HH-mm-ss}_{1}.txt", report.Timestamp, counter);
        fileName = Path.Combine(StorageDir, fileName);
        counter++;
      }
      WriteFile(fileName, report);
    }

    protected virtual void WriteFile(string fileName, ErrorReport report)
    {
      File.WriteAllText(fileName, report.GetFullReportText(), Encoding.UTF8);
    }
  }
}
