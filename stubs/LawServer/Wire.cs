// Stand-in for the law editor's remote servers: the wire format, read the way 018's HttpWebHelper and
// UtilHttpWeb write it and written the way they read it.
//   editor API: ?request= + UrlEncode(JSON), each value base64 of UTF-8 (UtilString.encodeBase), or a
//   form POST body request=...; answers are UrlEncode(JSON): {"body":[rows]} with every cell base64
//   (HttpWebRequest decodes each cell) or {"body":{"RESULT_STATUS":..,"LIST1_COUNT":..,"SEARCH_RESULT":[..]}}.
//   law-making server: a plain k=v&k=v query; answers XML, SUCCESS/FAIL or the same body rows.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Web;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace LawServer
{
    /// <summary>One incoming request: its path, its plain query and its decoded request JSON.</summary>
    class Req
    {
        public string Path;
        public Dictionary<string, string> Query = new Dictionary<string, string>();
        public JObject Json = new JObject();
        public byte[] Body = new byte[0];
        public string ContentType = "";

        public static Req Read(HttpListenerRequest r)
        {
            var req = new Req { ContentType = r.ContentType ?? "" };
            string raw = r.RawUrl;
            int q = raw.IndexOf('?');
            req.Path = HttpUtility.UrlDecode(q < 0 ? raw : raw.Substring(0, q));
            if (q >= 0) ParseQuery(raw.Substring(q + 1), req.Query);
            if (r.HasEntityBody)
            {
                using (var ms = new MemoryStream()) { r.InputStream.CopyTo(ms); req.Body = ms.ToArray(); }
                if (req.ContentType.StartsWith("application/x-www-form-urlencoded"))
                    ParseQuery(Encoding.UTF8.GetString(req.Body), req.Query);
            }
            string request;
            if (req.Query.TryGetValue("request", out request)) req.Json = ParseJson(request);
            return req;
        }

        static void ParseQuery(string s, Dictionary<string, string> into)
        {
            foreach (var part in s.Split('&'))
            {
                if (part.Length == 0) continue;
                int eq = part.IndexOf('=');
                string k = eq < 0 ? part : part.Substring(0, eq);
                into[k] = eq < 0 ? "" : HttpUtility.UrlDecode(part.Substring(eq + 1));
            }
        }

        // The client's retry sends the JSON URL-encoded once more, with plain values.
        static JObject ParseJson(string s)
        {
            for (int i = 0; i < 2; i++)
            {
                try { return JObject.Parse(s); } catch (JsonException) { s = HttpUtility.UrlDecode(s); }
            }
            return new JObject();
        }

        /// <summary>A request value: from the JSON (base64-decoded) or else from the plain query.</summary>
        public string this[string key]
        {
            get
            {
                JToken t = Json[key];
                if (t != null && t.Type != JTokenType.Array && t.Type != JTokenType.Object) return Wire.FromBase(t.ToString());
                string v;
                return Query.TryGetValue(key, out v) ? v : "";
            }
        }

        /// <summary>A JSON array of objects (REV_WORD's {REV_TYPE, REV_BEFORE_TEXT, REV_AFTER_TEXT}), their values decoded.</summary>
        public List<Dictionary<string, string>> Items(string key)
        {
            var a = Json[key] as JArray;
            return a == null ? new List<Dictionary<string, string>>() : a.OfType<JObject>()
                .Select(o => o.Properties().ToDictionary(p => p.Name, p => Wire.FromBase(p.Value.ToString()))).ToList();
        }

        /// <summary>A JSON array of base64 strings, decoded.</summary>
        public List<string> List(string key)
        {
            var a = Json[key] as JArray;
            return a == null ? new List<string>() : a.Select(x => Wire.FromBase(x.ToString())).ToList();
        }
    }

    static class Wire
    {
        public static string ToBase(string s) { return Convert.ToBase64String(Encoding.UTF8.GetBytes(s ?? "")); }

        /// <summary>Base64 of UTF-8 back to text; a value that is not base64 (a plain value) stays as it is.</summary>
        public static string FromBase(string s)
        {
            if (string.IsNullOrEmpty(s) || s.Length % 4 != 0) return s ?? "";
            try { return new UTF8Encoding(false, true).GetString(Convert.FromBase64String(s)); }
            catch (FormatException) { return s; }
            catch (ArgumentException) { return s; }
        }

        static Dictionary<string, string> Encoded(Dictionary<string, string> row)
        {
            return row.ToDictionary(kv => kv.Key, kv => ToBase(kv.Value));
        }

        /// <summary>Rows for HttpWebRequest (a DataTable named body, every cell base64).</summary>
        public static string Table(IEnumerable<Dictionary<string, string>> rows)
        {
            var body = new JObject { ["body"] = JArray.FromObject(rows.Select(Encoded)) };
            return HttpUtility.UrlEncode(body.ToString(Formatting.None));
        }

        /// <summary>A one-cell table, for callers that read cell(0).</summary>
        public static string Cell(string column, string value)
        {
            return Table(new[] { new Dictionary<string, string> { [column] = value } });
        }

        /// <summary>A search answer for HttpWebRequestJObject; items are base64, status and count plain.</summary>
        public static string Found(IList<Dictionary<string, string>> items, string status = "S", Dictionary<string, string> extra = null, Dictionary<string, string> plain = null)
        {
            var inner = new JObject
            {
                ["RESULT_STATUS"] = status,
                ["LIST1_COUNT"] = items.Count,
                ["SEARCH_RESULT"] = JArray.FromObject(items.Select(Encoded))
            };
            if (extra != null) foreach (var kv in extra) inner[kv.Key] = ToBase(kv.Value);
            if (plain != null) foreach (var kv in plain) inner[kv.Key] = kv.Value;
            return HttpUtility.UrlEncode(new JObject { ["body"] = inner }.ToString(Formatting.None));
        }

        /// <summary>The multipart upload of UtilHttpWeb/WebClient.UploadFile: the part named file.</summary>
        public static bool FilePart(Req req, out string fileName, out byte[] content)
        {
            fileName = null; content = null;
            int b = req.ContentType.IndexOf("boundary=");
            if (b < 0) return false;
            byte[] boundary = Encoding.ASCII.GetBytes("--" + req.ContentType.Substring(b + 9).Trim('"'));
            byte[] data = req.Body;
            int start = IndexOf(data, boundary, 0);
            while (start >= 0)
            {
                int headEnd = IndexOf(data, Encoding.ASCII.GetBytes("\r\n\r\n"), start);
                if (headEnd < 0) return false;
                string head = Encoding.UTF8.GetString(data, start, headEnd - start);
                int next = IndexOf(data, boundary, headEnd);
                if (next < 0) return false;
                if (head.Contains("name=\"file\""))
                {
                    int f = head.IndexOf("filename=\"");
                    fileName = f < 0 ? "file" : head.Substring(f + 10, head.IndexOf('"', f + 10) - f - 10);
                    int from = headEnd + 4, len = next - 2 - from;
                    content = new byte[len];
                    Array.Copy(data, from, content, 0, len);
                    return true;
                }
                start = next;
            }
            return false;
        }

        static int IndexOf(byte[] data, byte[] what, int from)
        {
            for (int i = from; i <= data.Length - what.Length; i++)
            {
                int j = 0;
                while (j < what.Length && data[i + j] == what[j]) j++;
                if (j == what.Length) return i;
            }
            return -1;
        }
    }
}
