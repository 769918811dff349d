/*
 * Contracts for storing, generating, sending and prompting about error reports, plus the policy
 * that decides whether a report is sent always, never, or after asking the user.
 */
using System;
using System.Collections.Generic;
using crashreporting.jetbrains.annotations;

namespace crashreporting
{
  public interface IReportFile
  {
    ErrorReport Report { get; }
    string Name { get; }
  }

  public interface IReportStore
  {
    bool HasReports { get; }
    IEnumerable<IReportFile> EnumerateReports();
    void StoreReport(ErrorReport report);
    void SaveModifiedReport(IReportFile reportFile);
    void DeleteReport(IReportFile report);
    void ClearStore();
  }

  public interface IReportGenerator
  {
    string GenerateReport(Exception e);
  }

  public interface IErrorReportDestination
  {
    bool RetryLaterInCaseOfError { get; }
    TimeSpan RetryLaterTimeout { get; }

    void CheckPermissions();
    void SendReport(ErrorReport report);
  }

  public enum ReportingPolicy
  {
    AlwaysSend,
    NeverSend,
    Ask,
  }

  /// <summary>
  /// Carries the user's answer from a prompt: true means the report should be sent.
  /// </summary>
  public delegate void PromptResultDelegate(bool send);

  public interface IReportingPolicyPrompt
  {
    [PublicAPI]
    bool CanShowPrompt(bool isUncaughtException);
    [PublicAPI]
    void ShowPrompt(ErrorReport report, string errorDesc, bool onRestart, PromptResultDelegate onResult);
  }
}
