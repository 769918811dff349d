/*
 * Logging contract with one method per severity, each taking a plain message.
 */
namespace crashreporting.logging
{
  public interface ILogger
  {
    void Error(string message);
    void Warn(string message);
    void Info(string message);
    void Debug(string message);
  }
}
