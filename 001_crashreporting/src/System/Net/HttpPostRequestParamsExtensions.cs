using System.Net;
using crashreporting.jetbrains.annotations;
using crashreporting.utils;

// Clients can still import the System.Net namespace and use this API
// ReSharper disable once CheckNamespace

namespace System.Net
{
  // ReSharper disable once UnusedType.Global
  internal static class HttpPostRequestParamsExtensions
  {
    [PublicAPI]
    // ReSharper disable once UnusedMember.Global
    public static void SetupPostRequest(this HttpWebRequest request, HttpPostRequestParams parameters)
    {
      // Forwards to SetupRequest. The request stream is written and closed here, so call this only
      // once per request.
      parameters.SetupRequest(request);
    }
  }
}
