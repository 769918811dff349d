/*
 * Tests HttpPostRequestParams against a real HttpListener on a loopback port. One test reads the
 * multipart body the server receives for string fields and for files taken from a path, a byte
 * array and a stream. The other test checks that the request stream is still closed when a file
 * cannot be opened, so the server sees the body end.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using crashreporting.utils;
using Xunit;

namespace crashreporting.tests
{
  public class HttpPostRequestParamsTests
  {
    /// <summary>
    /// Port 0 lets the system pick a free loopback port. The port is read back and the probe is
    /// stopped so that HttpListener can bind it.
    /// </summary>
    private static int FreePort()
    {
      var probe = new TcpListener(IPAddress.Loopback, 0);
      probe.Start();
      var port = ((IPEndPoint)probe.LocalEndpoint).Port;
      probe.Stop();
      return port;
    }

    [Fact]
    public async Task ServerReceivesEveryFieldAndFileAsMultipartBody()
    {
      var localFile = Path.GetTempFileName();
      File.WriteAllText(localFile, "from disk");
      var parameters = new HttpPostRequestParams();
      parameters.AddString("project", "KEY-1");
      parameters.AddString("version", "1.2");
      parameters.AddFile("log", localFile, "text/plain");
      parameters.AddFile("dump", "dump.bin", Encoding.ASCII.GetBytes("from bytes"));
      parameters.AddFile("extra", "extra.txt", new MemoryStream(Encoding.ASCII.GetBytes("from stream")), "text/x-extra");

      var url = "http://127.0.0.1:" + FreePort() + "/";
      var listener = new HttpListener();
      listener.Prefixes.Add(url);
      listener.Start();
      try
      {
        // GetContext blocks until the request arrives, so the server side runs on a task while
        // this thread sends. The response is closed only after the body has been read, which is
        // what lets GetResponse return.
        var received = Task.Run(() =>
        {
          var context = listener.GetContext();
          using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
          {
            var text = reader.ReadToEnd();
            context.Response.Close();
            return Tuple.Create(context.Request.HttpMethod, context.Request.ContentType, text);
          }
        });

        var request = (HttpWebRequest)WebRequest.Create(url);
        parameters.SetupRequest(request);
        request.GetResponse().Close();

        var (method, contentType, body) = await received;
        // The boundary is everything after the 9 characters of boundary= in Content-Type. Each
        // part starts with -- and the boundary, and the body ends with --boundary-- and CRLF.
        var boundary = contentType.Substring(contentType.IndexOf("boundary=") + 9);
        Assert.Equal("POST", method);
        Assert.StartsWith("multipart/form-data", contentType);
        Assert.Contains("--" + boundary + "\r\nContent-Disposition: form-data; name=\"project\"\r\n\r\nKEY-1", body);
        Assert.Contains("name=\"version\"\r\n\r\n1.2", body);
        Assert.Contains("name=\"log\"; filename=\"" + Path.GetFileName(localFile) + "\"\r\nContent-Type: text/plain\r\n\r\nfrom disk", body);
        // A file added from bytes with no content type is expected to go out as
        // application/octet-stream.
        Assert.Contains("name=\"dump\"; filename=\"dump.bin\"\r\nContent-Type: application/octet-stream\r\n\r\nfrom bytes", body);
        Assert.Contains("name=\"extra\"; filename=\"extra.txt\"\r\nContent-Type: text/x-extra\r\n\r\nfrom stream", body);
        Assert.EndsWith("\r\n--" + boundary + "--\r\n", body);
      }
      finally
      {
        listener.Stop();
        File.Delete(localFile);
      }
    }

    [Fact]
    public void RequestIsClosedWhenAFileCannotBeOpened()
    {
      var parameters = new HttpPostRequestParams();
      parameters.AddString("project", "KEY-1");
      parameters.AddFile("log", Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".missing"));

      var url = "http://127.0.0.1:" + FreePort() + "/";
      var listener = new HttpListener();
      listener.Prefixes.Add(url);
      listener.Start();
      try
      {
        var received = Task.Run(() =>
        {
          var context = listener.GetContext();
          using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
            return reader.ReadToEnd();
        });

        // Sent in chunks, the body reaches its end on the server only once the request stream is closed.
        var request = (HttpWebRequest)WebRequest.Create(url);
        request.SendChunked = true;
        // SetupRequest is expected to throw FileNotFoundException for the missing path, after the
        // project field has already been written.
        Assert.Throws<FileNotFoundException>(() => parameters.SetupRequest(request));

        // The task finishes within 5 s only if the request stream was closed despite the
        // exception.
        Assert.True(received.Wait(5000));
        Assert.Contains("name=\"project\"\r\n\r\nKEY-1", received.Result);
      }
      finally
      {
        listener.Stop();
      }
    }
  }
}
