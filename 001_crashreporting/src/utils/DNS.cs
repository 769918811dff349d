using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using crashreporting.jetbrains.annotations;

namespace crashreporting.utils
{
  static class DNS
  {
    /// <summary>
    /// 15 seconds, in milliseconds.
    /// </summary>
    private const int DEFAULT_TIMEOUT = 15 * 1000;

    private class DnsRequest
    {
      private readonly string m_host;
      private IPAddress m_address;
      private Exception m_exception;
      private readonly ManualResetEventSlim m_waitHandle = new ManualResetEventSlim();

      public DnsRequest(string host)
      {
        m_host = host;
      }
      /// <summary>
      /// Waits at most timeout milliseconds. If no address is found, or resolution is still
      /// running, it returns null.
      /// </summary>
      public IPAddress Lookup(int timeout)
      {
        ThreadPool.QueueUserWorkItem(LookupOnThread);
        m_waitHandle.Wait(timeout);
        if (m_exception != null)
          throw new InvalidOperationException("Exception while executing DNS lookup", m_exception);
        return m_address;
      }
      private void LookupOnThread(object notUsed)
      {
        try
        {
          // The first address returned is used, whichever address family it belongs to.
          var hostEntry = Dns.GetHostEntry(m_host);
          var addressList = hostEntry.AddressList;
          if (addressList.Length != 0)
            m_address = addressList[0];
        }
        catch(SocketException)
        {
          // ignore
        }
        catch(Exception ex)
        {
          m_exception = ex;
        }
        // This is reached on success and on failure, so the waiting caller never waits longer than
        // the timeout.
        m_waitHandle.Set();
      }
    }

    // Does IP address lookup using .Net DNS lookup mechanism.
    // Underlying .Net implementation is NOT asynchronous, and IOW, there
    // is no guaranteed until what time .Net lookup will return (it may
    // stuck infinitely). So we do lookup in a background thread, and
    // wait for the result until a specified timeout expires.
    [PublicAPI]
    [CanBeNull]
    public static IPAddress Lookup(string host, int timeout = DEFAULT_TIMEOUT)
    {
      return new DnsRequest(host).Lookup(timeout);
    }
  }
}
