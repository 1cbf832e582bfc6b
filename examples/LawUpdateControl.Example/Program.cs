/*
 * Fetches one URL into memory with MyWebClient1, with an optional timeout, and prints the
 * RemoteFile fields taken from the URL, the byte count and the Last-Modified header.
 */
using System;
using LawUpdateControl;

// Downloads the URL given on the command line with MyWebClient1 and prints a RemoteFile filled from the response.
class Program
{
  static int Main(string[] args)
  {
    // Exit code 2 marks a missing URL; a timeout that is not a number makes int.Parse throw
    // instead.
    if (args.Length < 1) { Console.Error.WriteLine("usage: LawUpdateControl.Example.exe URL [timeout-ms]"); return 2; }
    using (var client = new MyWebClient1())
    {
      if (args.Length > 1) client.TimeOut = int.Parse(args[1]);
      byte[] data = client.DownloadData(args[0]);
      var uri = new Uri(args[0]);
      // LastModified falls back to the current time when the header is absent or won't parse,
      // since ?. yields null and TryParse then fails.
      var file = new RemoteFile
      {
        Uri = uri.AbsoluteUri,
        DownPath = uri.AbsolutePath,
        LocalPath = System.IO.Path.GetFileName(uri.AbsolutePath),
        ContentLength = data.LongLength,
        LastModified = DateTime.TryParse(client.ResponseHeaders?[System.Net.HttpResponseHeader.LastModified], out var m) ? m : DateTime.Now,
      };
      Console.WriteLine($"Uri={file.Uri}\nDownPath={file.DownPath}\nLocalPath={file.LocalPath}\nContentLength={file.ContentLength}\nLastModified={file.LastModified:u}");
    }
    return 0;
  }
}
