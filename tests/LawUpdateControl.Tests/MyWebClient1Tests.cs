/*
 * Runs MyWebClient1 against a local HttpListener that answers one request with a set body after a
 * set delay, checking both a normal download and a timeout.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using LawUpdateControl;
using Xunit;

namespace LawUpdateControl.Tests
{
  public class MyWebClient1Tests
  {
    // Serves one request on 127.0.0.1, answering after the given delay.
    private static HttpListener Serve(string body, int delayMs, out string url)
    {
      // Binding a TcpListener to port 0 makes the system pick a free port, which is then released
      // for HttpListener to take.
      var probe = new TcpListener(IPAddress.Loopback, 0);
      probe.Start();
      int port = ((IPEndPoint)probe.LocalEndpoint).Port;
      probe.Stop();
      url = $"http://127.0.0.1:{port}/list.xml";
      var listener = new HttpListener();
      listener.Prefixes.Add($"http://127.0.0.1:{port}/");
      listener.Start();
      // The background thread answers the single request, and it swallows exceptions, such as the
      // listener closing before any request arrives, so that they do not bring down the test
      // process.
      new Thread(() =>
      {
        try
        {
          var ctx = listener.GetContext();
          Thread.Sleep(delayMs);
          byte[] data = Encoding.UTF8.GetBytes(body);
          ctx.Response.ContentLength64 = data.Length;
          ctx.Response.OutputStream.Write(data, 0, data.Length);
          ctx.Response.Close();
        }
        catch (Exception) { }
      }) { IsBackground = true }.Start();
      return listener;
    }

    [Fact]
    public void DownloadsTheBody()
    {
      using (Serve("<list/>", 0, out string url))
      using (var client = new MyWebClient1())
        Assert.Equal("<list/>", client.DownloadString(url));
    }

    [Fact]
    public void AnswerLaterThanTimeOutFails()
    {
      using (Serve("<list/>", 3000, out string url))
      using (var client = new MyWebClient1 { TimeOut = 300 })
      {
        var ex = Assert.Throws<WebException>(() => client.DownloadString(url));
        // The status must be Timeout and not some other failure.
        Assert.Equal(WebExceptionStatus.Timeout, ex.Status);
      }
    }
  }
}
