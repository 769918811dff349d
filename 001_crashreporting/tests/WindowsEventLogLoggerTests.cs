/*
 * Writes through WindowsEventLogLogger to a custom log under a source name that eight GUID
 * characters make unique on each run. The log is then read back, filtered by that source, to check
 * messages, entry types and the debug switch.
 */
using System;
using System.Diagnostics;
using System.Linq;
using crashreporting.logging;
using Xunit;

namespace crashreporting.tests
{
  public class WindowsEventLogLoggerTests
  {
    private static EventLogEntry[] EntriesOf(string log, string source)
    {
      return new EventLog(log).Entries.Cast<EventLogEntry>().Where(e => e.Source == source).ToArray();
    }

    [Fact]
    public void LinesReachTheEventLogWithTheirEntryTypes()
    {
      var source = "CrashTests" + Guid.NewGuid().ToString("N").Substring(0, 8);
      var logger = new WindowsEventLogLogger(source, "CrashTestsLog");

      logger.Error("an error");
      logger.Warn("a warning");
      logger.Info("some info");
      logger.Debug("a debug line");

      var entries = EntriesOf("CrashTestsLog", source);
      Assert.Equal(new[] { "an error", "a warning", "some info", "a debug line" }, entries.Select(e => e.Message));
      // Debug lines are expected as Information entries, since EventLogEntryType has no debug
      // value.
      Assert.Equal(new[] { EventLogEntryType.Error, EventLogEntryType.Warning, EventLogEntryType.Information, EventLogEntryType.Information },
                   entries.Select(e => e.EntryType).ToArray());
    }

    [Fact]
    public void DebugLinesAreDroppedWhenDebugIsOff()
    {
      var source = "CrashTests" + Guid.NewGuid().ToString("N").Substring(0, 8);
      var logger = new WindowsEventLogLogger(source, "CrashTestsLog", logDebug: false);

      logger.Debug("hidden");
      logger.Info("shown");

      Assert.Equal(new[] { "shown" }, EntriesOf("CrashTestsLog", source).Select(e => e.Message));
    }

    [Fact]
    public void EmptyAppNameIsRefused()
    {
      // A name of only whitespace counts as empty, so the constructor is expected to throw
      // ArgumentException.
      Assert.Throws<ArgumentException>(() => new WindowsEventLogLogger(" "));
    }
  }
}
