// Stands in for the Google Drive v3 REST service (drive/v3/files and the resumable upload on
// upload/drive/v3/files) and for Google's sign-in: it accepts only the access token it is given.
// Listens on loopback; keeps the Drive items in an index and their contents in a folder on disk.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.Json;
using System.Text.Json.Nodes;

namespace GoogleDriveStandIn
{
    class Item
    {
        public string id { get; set; }
        public string name { get; set; }
        public string mimeType { get; set; }
        public List<string> parents { get; set; }
        public string path { get; set; }
    }

    class Program
    {
        const string FolderMime = "application/vnd.google-apps.folder";
        static string dataDir, token;
        static List<Item> items;
        static readonly Dictionary<string, (JsonObject meta, string temp, long received)> sessions = new();

        static void Main(string[] args)
        {
            var url = Arg(args, "--urls", "http://127.0.0.1:5080/");
            if (!url.EndsWith("/")) url += "/";
            dataDir = Path.GetFullPath(Arg(args, "--data", "drive-data"));
            token = Arg(args, "--token", "standin-drive-token");
            Directory.CreateDirectory(dataDir);
            var index = Path.Combine(dataDir, "index.json");
            items = File.Exists(index) ? JsonSerializer.Deserialize<List<Item>>(File.ReadAllText(index)) : new List<Item>();

            var listener = new HttpListener();
            listener.Prefixes.Add(url);
            listener.Start();
            Console.WriteLine("Drive stand-in listening on " + url + " data " + dataDir);
            while (true)
            {
                var ctx = listener.GetContext();
                try { Handle(ctx, url); }
                catch (Exception ex) { Reply(ctx, 500, Error(500, ex.Message)); }
            }
        }

        static string Arg(string[] args, string name, string fallback)
        {
            var i = Array.IndexOf(args, name);
            return i >= 0 && i + 1 < args.Length ? args[i + 1] : fallback;
        }

        static void Handle(HttpListenerContext ctx, string baseUrl)
        {
            var req = ctx.Request;
            var path = req.Url.AbsolutePath.TrimEnd('/');
            Console.WriteLine(req.HttpMethod + " " + req.Url.PathAndQuery);
            if (req.Headers["Authorization"] != "Bearer " + token)
            {
                Reply(ctx, 401, Error(401, "Request had invalid authentication credentials."));
                return;
            }
            if (path == "/drive/v3/files" && req.HttpMethod == "GET")
                List(ctx);
            else if (path == "/drive/v3/files" && req.HttpMethod == "POST")
                Reply(ctx, 200, ToJson(Create(ReadJson(req), null)).ToJsonString());
            else if (path == "/upload/drive/v3/files" && req.HttpMethod == "POST" && req.QueryString["uploadType"] == "resumable")
            {
                var id = Guid.NewGuid().ToString("N");
                sessions[id] = (ReadJson(req), Path.Combine(dataDir, "upload-" + id), 0);
                File.WriteAllBytes(sessions[id].temp, Array.Empty<byte>());
                ctx.Response.AddHeader("Location", baseUrl + "upload/drive/v3/files?uploadType=resumable&upload_id=" + id);
                Reply(ctx, 200, "");
            }
            else if (path == "/upload/drive/v3/files" && req.HttpMethod == "PUT" && req.QueryString["upload_id"] is string uploadId && sessions.ContainsKey(uploadId))
                Chunk(ctx, uploadId);
            else
                Reply(ctx, 404, Error(404, "Not found: " + req.HttpMethod + " " + path));
        }

        static void List(HttpListenerContext ctx)
        {
            var q = ctx.Request.QueryString;
            int size = int.TryParse(q["pageSize"], out var s) && s > 0 ? s : 100;
            int start = int.TryParse(q["pageToken"], out var t) ? t : 0;
            var page = items.Skip(start).Take(size).ToList();
            var result = new JsonObject { ["kind"] = "drive#fileList", ["files"] = new JsonArray(page.Select(i => ToJson(i)).ToArray()) };
            if (start + size < items.Count) result["nextPageToken"] = (start + size).ToString();
            Reply(ctx, 200, result.ToJsonString());
        }

        // Content-Range: "bytes FIRST-LAST/TOTAL" (TOTAL may be "*") or "bytes */TOTAL" for a status query.
        static void Chunk(HttpListenerContext ctx, string id)
        {
            var (meta, temp, received) = sessions[id];
            var range = (ctx.Request.Headers["Content-Range"] ?? "bytes */*").Substring(6);
            var total = range.Split('/')[1];
            if (!range.StartsWith("*"))
            {
                long first = long.Parse(range.Split('-')[0]);
                using (var f = new FileStream(temp, FileMode.Open, FileAccess.Write))
                {
                    f.SetLength(first);
                    f.Position = first;
                    Body(ctx.Request).CopyTo(f);
                    received = f.Length;
                }
                sessions[id] = (meta, temp, received);
            }
            if (total != "*" && long.Parse(total) == received)
            {
                sessions.Remove(id);
                Reply(ctx, 200, ToJson(Create(meta, temp)).ToJsonString());
                return;
            }
            if (received > 0) ctx.Response.AddHeader("Range", "bytes=0-" + (received - 1));
            Reply(ctx, 308, "");
        }

        static Item Create(JsonObject meta, string content)
        {
            var item = new Item
            {
                id = Guid.NewGuid().ToString("N"),
                name = (string)meta["name"] ?? "Untitled",
                mimeType = (string)meta["mimeType"] ?? "application/octet-stream",
                parents = meta["parents"]?.AsArray().Select(p => (string)p).ToList() ?? new List<string>(),
            };
            var parent = items.FirstOrDefault(i => item.parents.Contains(i.id) && i.mimeType == FolderMime);
            var dir = parent == null ? dataDir : Path.Combine(dataDir, parent.path);
            var name = item.name.Replace('/', '_');
            var full = Path.Combine(dir, name);
            if (File.Exists(full) || Directory.Exists(full)) full = Path.Combine(dir, item.id + "-" + name);
            item.path = Path.GetRelativePath(dataDir, full);
            if (item.mimeType == FolderMime) Directory.CreateDirectory(full);
            else if (content != null) File.Move(content, full);
            else File.WriteAllBytes(full, Array.Empty<byte>());
            items.Add(item);
            File.WriteAllText(Path.Combine(dataDir, "index.json"), JsonSerializer.Serialize(items));
            return item;
        }

        static JsonObject ReadJson(HttpListenerRequest req)
        {
            var text = new StreamReader(Body(req), Encoding.UTF8).ReadToEnd();
            return string.IsNullOrWhiteSpace(text) ? new JsonObject() : JsonNode.Parse(text).AsObject();
        }

        // The Google client library gzips its request bodies.
        static Stream Body(HttpListenerRequest req) =>
            req.Headers["Content-Encoding"] == "gzip" ? new GZipStream(req.InputStream, CompressionMode.Decompress) : req.InputStream;

        static JsonObject ToJson(Item i) => new JsonObject
        {
            ["kind"] = "drive#file", ["id"] = i.id, ["name"] = i.name, ["mimeType"] = i.mimeType,
            ["parents"] = new JsonArray(i.parents.Select(p => (JsonNode)p).ToArray()),
        };

        static string Error(int code, string message) =>
            new JsonObject { ["error"] = new JsonObject { ["code"] = code, ["message"] = message } }.ToJsonString();

        static void Reply(HttpListenerContext ctx, int status, string body)
        {
            var bytes = Encoding.UTF8.GetBytes(body);
            ctx.Response.StatusCode = status;
            if (bytes.Length > 0) ctx.Response.ContentType = "application/json; charset=UTF-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }
    }
}
