// Stand-in for the law editor's remote servers, on 127.0.0.1: the editor API (/LE3/..., and /SCH/... for
// the search server), the law-making server (/edtr/..., /govLm/..., /file/download/..., /sessionAuth/..., /sns/...),
// the poll host (/SE/edtr/...: update list and network probes, /NL/PollRpl.do) and law.go.kr's
// downloads (/DRF/lawService.do). Usage: LawServer.exe PORT [STORE_DIR]; the data set is data/ beside
// the exe, the store (uploads, drafts, reports) defaults to store/ beside it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;

namespace LawServer
{
    class Reply
    {
        public int Status = 200;
        public byte[] Body = new byte[0];
        public string ContentType = "text/plain; charset=utf-8";
        public string FileName;

        public static Reply Text(string s, string type = "text/plain; charset=utf-8") { return new Reply { Body = Encoding.UTF8.GetBytes(s ?? ""), ContentType = type }; }
        public static Reply Bytes(byte[] b, string name) { return new Reply { Body = b, ContentType = "application/octet-stream", FileName = name }; }
        public static Reply NotFound() { return new Reply { Status = 404 }; }
    }

    static class Program
    {
        static int Main(string[] args)
        {
            int port;
            if (args.Length < 1 || !int.TryParse(args[0], out port))
            {
                Console.Error.WriteLine("usage: LawServer.exe PORT [STORE_DIR]");
                return 2;
            }
            string home = AppDomain.CurrentDomain.BaseDirectory;
            var data = new Data(Path.Combine(home, "data"), args.Length > 1 ? args[1] : Path.Combine(home, "store"));
            var routes = new Routes(data);
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Prefixes.Add("http://localhost:" + port + "/");
            listener.Start();
            Console.WriteLine("LawServer on http://127.0.0.1:" + port + "/ (store " + data.StoreDir + ")");
            while (true)
            {
                var ctx = listener.GetContext();
                ThreadPool.QueueUserWorkItem(_ => Serve(routes, ctx));
            }
        }

        static void Serve(Routes routes, HttpListenerContext ctx)
        {
            Reply reply;
            try
            {
                var req = Req.Read(ctx.Request);
                lock (routes) reply = routes.Handle(req);
                Console.WriteLine(ctx.Request.HttpMethod + " " + req.Path + " -> " + reply.Status);
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine(ctx.Request.RawUrl + ": " + ex);
                reply = Reply.Text("ERROR");
                reply.Status = 500;
            }
            var rsp = ctx.Response;
            try
            {
                rsp.StatusCode = reply.Status;
                rsp.ContentType = reply.ContentType;
                // A header holds ASCII only: the name goes percent-encoded (UTF-8), as the client keeps it for its file.
                if (reply.FileName != null) rsp.AddHeader("Content-Disposition", "attachment; filename=\"" + Uri.EscapeDataString(reply.FileName) + "\"");
                rsp.ContentLength64 = reply.Body.Length;
                rsp.OutputStream.Write(reply.Body, 0, reply.Body.Length);
                rsp.Close();
            }
            catch (Exception ex)
            {
                // The client is not left waiting for its timeout: the connection ends.
                Console.Error.WriteLine(ctx.Request.RawUrl + ": " + ex.Message);
                rsp.Abort();
            }
        }
    }
}
