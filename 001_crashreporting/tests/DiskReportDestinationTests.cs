/*
 * Checks that DiskReportDestination names each file after the report's timestamp to the second,
 * adds _1 when that name is taken, and writes the full report text.
 */
using System;
using System.IO;
using Xunit;

namespace crashreporting.tests
{
  public class DiskReportDestinationTests
  {
    [Fact]
    public void ReportsOfTheSameSecondGetNumberedFileNames()
    {
      var dir = Path.Combine(Path.GetTempPath(), "disk_" + Guid.NewGuid().ToString("N"));
      var destination = new DiskReportDestination(dir);
      var report = new ErrorReport(new InvalidOperationException("disk full"));

      // The same report sent twice carries one timestamp, so the second file must get a numbered
      // name.
      destination.SendReport(report);
      destination.SendReport(report);

      var stamp = report.Timestamp.ToString("yyyy-MM-dd_HH-mm-ss");
      var first = Path.Combine(dir, "report_" + stamp + ".txt");
      Assert.Equal(report.GetFullReportText(), File.ReadAllText(first));
      Assert.True(File.Exists(Path.Combine(dir, "report_" + stamp + "_1.txt")));
      Assert.Equal(2, Directory.GetFiles(dir).Length);
    }
  }
}
