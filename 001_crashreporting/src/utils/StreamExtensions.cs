using IO = System.IO;

namespace crashreporting.utils
{
  /// <summary>
  /// The whole-buffer Write and Read that .NET Framework streams lack.
  /// </summary>
  internal static class StreamExtensions
  {
    public static void Write(this IO.Stream stream, byte[] buffer)
    {
      stream.Write(buffer, 0, buffer.Length);
    }

    /// <summary>
    /// Reads at most buffer.Length bytes and returns how many were read; 0 at the end of the stream.
    /// </summary>
    public static int Read(this IO.Stream stream, byte[] buffer)
    {
      return stream.Read(buffer, 0, buffer.Length);
    }
  }
}
