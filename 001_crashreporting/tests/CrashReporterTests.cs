/*
 * Tests CrashReporter through a destination that records every send attempt and can fail a chosen
 * number of times first. Each test calls Init with its own destinations, which replaces the other
 * test's destinations in the static reporter. Each test also reports a new exception object, so
 * the check against the last reported exception does not drop it.
 */
using System;
using System.Collections.Generic;
using Xunit;

namespace crashreporting.tests
{
  public class CrashReporterTests
  {
    private class RecordingDestination : AbstractErrorReportDestination
    {
      private readonly bool m_retry;
      public int FailuresLeft;
      public readonly List<DateTime> Attempts = new List<DateTime>();
      public readonly List<ErrorReport> Received = new List<ErrorReport>();

      public RecordingDestination(bool retry, int failures)
      {
        m_retry = retry;
        FailuresLeft = failures;
      }

      public override bool RetryLaterInCaseOfError { get { return m_retry; } }
      public override TimeSpan RetryLaterTimeout { get { return TimeSpan.FromMilliseconds(300); } }
      public override void CheckPermissions() { }

      public override void SendReport(ErrorReport report)
      {
        Attempts.Add(DateTime.Now);
        // The post-decrement compares the old value. With failures 1, the first call throws and
        // leaves 0, and the second call records the report.
        if (FailuresLeft-- > 0)
          throw new IOException("not now");
        Received.Add(report);
      }
    }

    /// <summary>
    /// This IOException is a local type, not the System.IO one. Any exception makes the reporter's
    /// TrySend return false.
    /// </summary>
    private class IOException : Exception
    {
      public IOException(string message) : base(message) { }
    }

    [Fact]
    public void ReportedExceptionReachesEveryDestinationWithTheProjectKey()
    {
      var first = new RecordingDestination(false, 0);
      var second = new RecordingDestination(false, 0);
      CrashReporter.Init(first, second);
      CrashReporter.SetProjectKey("KEY-123");

      CrashReporter.ReportException(new ArgumentException("bad argument"));

      foreach (var destination in new[] { first, second })
      {
        var text = Assert.Single(destination.Received).GetFullReportText();
        Assert.Contains("KEY-123", text);
        Assert.Contains("bad argument", text);
      }
    }

    [Fact]
    public void FailedDestinationIsRetriedOnceAfterItsTimeoutOnlyWhenItAsks()
    {
      var retrying = new RecordingDestination(true, 1);
      var notRetrying = new RecordingDestination(false, 1);
      CrashReporter.Init(retrying, notRetrying);

      CrashReporter.ReportException(new Exception("boom"));

      // The retrying destination fails once, waits its 300 ms timeout and succeeds on the second
      // attempt. The other destination fails once and is not tried again.
      Assert.Equal(2, retrying.Attempts.Count);
      Assert.True(retrying.Attempts[1] - retrying.Attempts[0] >= TimeSpan.FromMilliseconds(250));
      Assert.Single(retrying.Received);
      Assert.Single(notRetrying.Attempts);
      Assert.Empty(notRetrying.Received);
    }
  }
}
