/*
 * Extends WebClient so each request it builds gets TimeOut, in milliseconds and 20000 by default,
 * and no proxy.
 */
using System;
using System.Net;

namespace LawUpdateControl
{
  public class MyWebClient1 : WebClient
  {
    /// <summary>
    /// 超时时间,默认20秒
    /// </summary>
    public int TimeOut
    {
      get => _TimeOut;
      set => _TimeOut = value;
    }

    public int _TimeOut = 20000;

    protected override WebRequest GetWebRequest(Uri uri)
    {
      WebRequest webRequest = base.GetWebRequest(uri);
      webRequest.Timeout = TimeOut;
      // A null proxy bypasses the system default proxy.
      webRequest.Proxy = null;
      return webRequest;
    }
  }
}
