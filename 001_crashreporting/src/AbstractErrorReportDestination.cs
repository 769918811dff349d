using System;
using crashreporting.jetbrains.annotations;

namespace crashreporting
{
  /// <summary>
  /// Base of the report destinations: no retry unless a destination asks for it.
  /// </summary>
  [PublicAPI]
  public abstract class AbstractErrorReportDestination : IErrorReportDestination
  {
    public virtual bool RetryLaterInCaseOfError { get { return false; } }
    public virtual TimeSpan RetryLaterTimeout { get { return TimeSpan.FromSeconds(5); } }

    public abstract void CheckPermissions();
    public abstract void SendReport(ErrorReport report);
  }
}
