/*
 * Collects text fields and file parts for an HTTP POST and, in SetupRequest, writes them to a
 * request body as multipart/form-data. Add methods only record entries keyed by parameter name, so
 * adding the same name twice keeps the last one; file contents are not touched until SetupRequest
 * opens each part through its stored open function. SetupRequest writes all text fields first,
 * then all files, then the closing boundary, and closes the request stream even if a part fails.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Text;
using crashreporting.jetbrains.annotations;
using IO = System.IO;

namespace crashreporting.utils
{
  public class HttpPostRequestParams
  {
    /// <summary>
    /// Describes one file part: how to get its content stream, how to release it afterwards (null
    /// leaves the stream open), and the name and MIME type sent in the part header.
    /// </summary>
    private class FileParam
    {
      public readonly Func<IO.Stream> OpenStreamFunc;
      public readonly Action<IO.Stream> CloseStreamFunc;
      public readonly string RemoteFileName;
      public readonly string ContentMimeType;

      public FileParam(Func<IO.Stream> openStreamFunc, Action<IO.Stream> closeStreamFunc, string remoteFileName, string contentMimeType)
      {
        OpenStreamFunc  = openStreamFunc;
        CloseStreamFunc = closeStreamFunc;
        RemoteFileName  = remoteFileName;
        ContentMimeType = contentMimeType;
      }
    }


    private readonly Dictionary<string, string>   m_values = new Dictionary<string, string>();
    private readonly Dictionary<string, FileParam> m_files  = new Dictionary<string, FileParam>();
    [PublicAPI]
    public void AddString(string paramName, string value)
    {
      m_values[paramName] = value;
    }
    [PublicAPI]
    public void AddFile(string paramName, string localFileName, string contentMimeType = "application/octet-stream")
    {
      // Only the file name without its directory is sent as the remote name; the file itself is
      // opened later, when SetupRequest runs.
      var fileInfo = new IO.FileInfo(localFileName);
      var param = new FileParam(
        openStreamFunc:   () => new IO.FileStream(localFileName, IO.FileMode.Open, IO.FileAccess.Read),
        closeStreamFunc:  stream => stream.Close(),
        remoteFileName:   fileInfo.Name,
        contentMimeType:  contentMimeType
      );
      m_files[paramName] = param;
    }
    [PublicAPI]
    public void AddFile(string paramName, string remoteFileName, byte[] fileContents, string contentMimeType = "application/octet-stream")
    {
      // A fresh MemoryStream over the array is made each time the part is written.
      var param = new FileParam(
        openStreamFunc:   () => new IO.MemoryStream(fileContents),
        closeStreamFunc:  stream => stream.Close(),
        remoteFileName:   remoteFileName,
        contentMimeType:  contentMimeType
      );
      m_files[paramName] = param;
    }
    [PublicAPI]
    public void AddFile(string paramName, string remoteFileName, IO.Stream fileContentStream, string contentMimeType = "application/octet-stream")
    {
      // The caller's stream is handed out as is and, with no close function, stays open after
      // writing; it is read from its current position.
      var param = new FileParam(
        openStreamFunc:   () => fileContentStream,
        closeStreamFunc:  null,
        remoteFileName:   remoteFileName,
        contentMimeType:  contentMimeType
      );
      m_files[paramName] = param;
    }

    public void SetupRequest(HttpWebRequest request)
    {
      // A random GUID in the boundary keeps the delimiter from turning up inside field or file
      // content.
      var boundaryGuid = "-=NextPart_" + Guid.NewGuid();
      // Each part starts with CRLF, two dashes, the boundary and CRLF; the final delimiter adds
      // two trailing dashes.
      var encodedGuidLine = Encoding.ASCII.GetBytes("\r\n--" + boundaryGuid + "\r\n");

      request.ContentType = "multipart/form-data; boundary=" + boundaryGuid;
      request.Method = "POST";
      var requestStream = request.GetRequestStream();
      // The request stream is closed even when a file cannot be opened or a write fails.
      try
      {
        if (m_values.Count > 0)
        {
          foreach (var keyValuePair in m_values)
          {
            requestStream.Write(encodedGuidLine);
            var text = String.Format(
              "Content-Disposition: form-data; name=\"{0}\"\r\n\r\n{1}",
              keyValuePair.Key, keyValuePair.Value);
            var bytes = Encoding.UTF8.GetBytes(text);
            requestStream.Write(bytes);
          }
        }

        if (m_files.Count > 0)
        {
          var buffer = new byte[4096];
          foreach (var keyValuePair in m_files)
          {
            requestStream.Write(encodedGuidLine);
            var text = String.Format(
              "Content-Disposition: form-data; name=\"{0}\"; filename=\"{1}\"\r\nContent-Type: {2}\r\n\r\n",
              keyValuePair.Key, keyValuePair.Value.RemoteFileName, keyValuePair.Value.ContentMimeType);
            requestStream.Write(Encoding.UTF8.GetBytes(text));

            IO.Stream stream = null;
            try
            {
              stream = keyValuePair.Value.OpenStreamFunc();
              int bytesRead;
              while ((bytesRead = stream.Read(buffer)) != 0)
              {
                requestStream.Write(buffer, 0, bytesRead);
              }
            }
            finally
            {
              if (stream != null && keyValuePair.Value.CloseStreamFunc != null)
                keyValuePair.Value.CloseStreamFunc(stream);
            }
          }
        }

        requestStream.Write(Encoding.ASCII.GetBytes("\r\n--" + boundaryGuid + "--\r\n"));
      }
      finally
      {
        requestStream.Close();
      }
    }
  }
}
