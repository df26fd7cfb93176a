// Stand-ins for the servers SelvaVan (014) talks to, on 127.0.0.1: one HTTP port with a path per server, and the
// daytime port. SelvaVan reaches them through its settings (Address_srvr, PortalAddress, HotelPortalAddress,
// UltraMsgApi, TimeServer, ...; see README.md).
//   /hotel/...*.php                 SelvaVan's PHP sync server (SyncServer.cs)
//   /portal/...                     the photo portal (PhotoPortal.cs)
//   /ultramsg/{instance}/messages/  UltraMsg's WhatsApp API (UltraMsg.cs)
//   /media/...                      the image host of service-category pictures (files in DATA/media)
//   daytime port (13)               time.nist.gov's daytime service (Daytime.cs)
// Usage: SelvaVanServers [--port 8090] [--daytime-port 13] [--data DIR]
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;

namespace SelvaVanServers
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            int port = 8090, daytimePort = 13;
            string data = "data";
            for (int i = 0; i < args.Length; i++)
            {
                string next = i + 1 < args.Length ? args[i + 1] : null;
                switch (args[i])
                {
                    case "--port": port = int.Parse(next); i++; break;
                    case "--daytime-port": daytimePort = int.Parse(next); i++; break;
                    case "--data": data = next; i++; break;
                    case "-h": case "--help":
                        Console.WriteLine("SelvaVanServers [--port 8090] [--daytime-port 13] [--data DIR]");
                        return 0;
                    default:
                        Console.Error.WriteLine("unknown argument: " + args[i]);
                        return 2;
                }
            }
            data = Path.GetFullPath(data);
            Directory.CreateDirectory(data);
            var sync = new SyncServer(Path.Combine(data, "sync"));
            var portal = new PhotoPortal(Path.Combine(data, "portal"), sync.UploadFolder);
            var ultramsg = new UltraMsg(Path.Combine(data, "ultramsg"));
            string media = Path.Combine(data, "media");

            if (daytimePort > 0) Daytime.Start(daytimePort);

            var listener = new HttpListener();
            listener.Prefixes.Add($"http://127.0.0.1:{port}/");
            listener.Start();
            Console.WriteLine($"SelvaVan server stand-ins listening on http://127.0.0.1:{port}/ (hotel/, portal/, ultramsg/, media/), data in {data}");
            while (true)
            {
                var ctx = listener.GetContext();
                ThreadPool.QueueUserWorkItem(_ =>
                {
                    try
                    {
                        string path = ctx.Request.Url.AbsolutePath;
                        Console.WriteLine(ctx.Request.HttpMethod + " " + path);
                        if (path.StartsWith("/hotel/", StringComparison.OrdinalIgnoreCase)) sync.Handle(ctx);
                        else if (path.StartsWith("/portal/", StringComparison.OrdinalIgnoreCase)) portal.Handle(ctx, path.Substring("/portal/".Length));
                        else if (path.StartsWith("/ultramsg/", StringComparison.OrdinalIgnoreCase)) ultramsg.Handle(ctx, path.Substring("/ultramsg/".Length));
                        else if (path.StartsWith("/media/", StringComparison.OrdinalIgnoreCase)) Http.SendFile(ctx, media, path.Substring("/media/".Length));
                        else Http.Reply(ctx, 404, "text/plain", "not found");
                    }
                    catch (Exception e)
                    {
                        Console.Error.WriteLine("error: " + e);
                        try { Http.Reply(ctx, 500, "text/plain", e.Message); } catch (Exception) { }
                    }
                });
            }
        }
    }

    /// <summary>Small helpers for the HTTP stand-ins.</summary>
    public static class Http
    {
        public static void Reply(HttpListenerContext ctx, int status, string contentType, string body) =>
            Reply(ctx, status, contentType + "; charset=utf-8", Encoding.UTF8.GetBytes(body ?? ""));

        public static void Reply(HttpListenerContext ctx, int status, string contentType, byte[] body)
        {
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = contentType;
            ctx.Response.ContentLength64 = body.Length;
            ctx.Response.OutputStream.Write(body, 0, body.Length);
            ctx.Response.Close();
        }

        /// <summary>The file name part of a name a client sent (it may hold a Windows path).</summary>
        public static string SafeName(string name)
        {
            if (string.IsNullOrEmpty(name)) return null;
            name = name.Substring(Math.Max(name.LastIndexOf('/'), name.LastIndexOf('\\')) + 1).Trim();
            if (name.Length == 0 || name == "." || name == ".." || name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0) return null;
            return name;
        }

        public static void SendFile(HttpListenerContext ctx, string folder, string name)
        {
            name = SafeName(Uri.UnescapeDataString(name));
            string file = name == null ? null : Path.Combine(folder, name);
            if (file == null || !File.Exists(file)) { Reply(ctx, 404, "text/plain", "not found"); return; }
            string ext = Path.GetExtension(file).ToLowerInvariant();
            string type = ext == ".jpg" || ext == ".jpeg" ? "image/jpeg" : ext == ".png" ? "image/png" : ext == ".pdf" ? "application/pdf" : "application/octet-stream";
            Reply(ctx, 200, type, File.ReadAllBytes(file));
        }

        public static byte[] ReadBody(HttpListenerContext ctx)
        {
            using var ms = new MemoryStream();
            ctx.Request.InputStream.CopyTo(ms);
            return ms.ToArray();
        }

        /// <summary>Fields of an application/x-www-form-urlencoded body (UTF-8).</summary>
        public static System.Collections.Generic.Dictionary<string, string> ParseForm(string body)
        {
            var d = new System.Collections.Generic.Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (var pair in (body ?? "").Split('&'))
            {
                if (pair.Length == 0) continue;
                int eq = pair.IndexOf('=');
                string k = WebUtility.UrlDecode(eq < 0 ? pair : pair.Substring(0, eq));
                string v = eq < 0 ? "" : WebUtility.UrlDecode(pair.Substring(eq + 1));
                d[k] = v;
            }
            return d;
        }

        /// <summary>The files of a multipart/form-data body: (file name, content).</summary>
        public static System.Collections.Generic.List<(string name, byte[] content)> ParseMultipart(HttpListenerContext ctx, byte[] body)
        {
            var files = new System.Collections.Generic.List<(string, byte[])>();
            string ct = ctx.Request.ContentType ?? "";
            int b = ct.IndexOf("boundary=", StringComparison.OrdinalIgnoreCase);
            if (b < 0) return files;
            var boundary = Encoding.ASCII.GetBytes("--" + ct.Substring(b + 9).Trim('"', ' '));
            int pos = IndexOf(body, boundary, 0);
            while (pos >= 0)
            {
                int headStart = pos + boundary.Length + 2; // CRLF after the boundary
                if (headStart > body.Length) break;
                int headEnd = IndexOf(body, Encoding.ASCII.GetBytes("\r\n\r\n"), headStart);
                if (headEnd < 0) break;
                int next = IndexOf(body, boundary, headEnd + 4);
                if (next < 0) break;
                string head = Encoding.UTF8.GetString(body, headStart, headEnd - headStart);
                int fn = head.IndexOf("filename=\"", StringComparison.OrdinalIgnoreCase);
                if (fn >= 0)
                {
                    int s = fn + 10, e = head.IndexOf('"', s);
                    var content = new byte[next - 2 - (headEnd + 4)];
                    Array.Copy(body, headEnd + 4, content, 0, content.Length);
                    files.Add((head.Substring(s, e - s), content));
                }
                pos = next;
            }
            return files;
        }

        static int IndexOf(byte[] hay, byte[] needle, int from)
        {
            for (int i = from; i <= hay.Length - needle.Length; i++)
            {
                int k = 0;
                while (k < needle.Length && hay[i + k] == needle[k]) k++;
                if (k == needle.Length) return i;
            }
            return -1;
        }
    }
}
