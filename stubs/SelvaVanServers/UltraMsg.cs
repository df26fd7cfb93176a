// Stand-in for UltraMsg's WhatsApp API (originally https://api.ultramsg.com/; My.Settings.UltraMsgApi):
// POST {instance}/messages/chat (token, to, body) and {instance}/messages/document (token, to, document as base64,
// filename, caption), form-encoded. It delivers nothing: each message is kept in DATA/ultramsg/<instance>/
// (messages.json, and the documents as files) and answered as sent.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Text.Json;

namespace SelvaVanServers
{
    public sealed class UltraMsg
    {
        readonly string folder;
        readonly object gate = new object();

        public UltraMsg(string folder)
        {
            this.folder = folder;
            Directory.CreateDirectory(folder);
        }

        public void Handle(HttpListenerContext ctx, string path)
        {
            var parts = path.Split('/');
            if (ctx.Request.HttpMethod != "POST" || parts.Length != 3 || !parts[1].Equals("messages", StringComparison.OrdinalIgnoreCase)
                || Http.SafeName(parts[0]) == null || !(parts[2] == "chat" || parts[2] == "document"))
            {
                Http.Reply(ctx, 404, "application/json", "{\"error\":\"not found\"}");
                return;
            }
            var f = Http.ParseForm(Encoding.UTF8.GetString(Http.ReadBody(ctx)));
            string Get(string k) => f.TryGetValue(k, out var v) ? v.Trim() : "";
            string error = Get("token").Length == 0 ? "Wrong token. Please provide token as a GET parameter."
                : Get("to").Length == 0 ? "to parameter is required"
                : parts[2] == "chat" && Get("body").Length == 0 ? "body parameter is required"
                : parts[2] == "document" && (Get("document").Length == 0 || Get("filename").Length == 0) ? "document and filename parameters are required"
                : null;
            if (error != null)
            {
                Http.Reply(ctx, 400, "application/json", JsonSerializer.Serialize(new Dictionary<string, string> { ["error"] = error }));
                return;
            }
            string dir = Path.Combine(folder, parts[0]);
            int id;
            lock (gate)
            {
                Directory.CreateDirectory(dir);
                string log = Path.Combine(dir, "messages.json");
                var list = File.Exists(log) ? JsonSerializer.Deserialize<List<Dictionary<string, string>>>(File.ReadAllText(log)) : new List<Dictionary<string, string>>();
                id = list.Count + 1;
                var msg = new Dictionary<string, string> { ["id"] = id.ToString(), ["type"] = parts[2], ["to"] = Get("to"), ["time"] = DateTime.Now.ToString("s") };
                if (parts[2] == "chat") msg["body"] = f["body"];
                else
                {
                    string name = id + "_" + (Http.SafeName(Get("filename")) ?? "document");
                    byte[] content;
                    try { content = Convert.FromBase64String(Get("document")); }
                    catch (FormatException) { content = Encoding.UTF8.GetBytes(Get("document")); } // a link instead of the file
                    File.WriteAllBytes(Path.Combine(dir, name), content);
                    msg["document"] = name;
                    msg["caption"] = Get("caption");
                }
                list.Add(msg);
                File.WriteAllText(log, JsonSerializer.Serialize(list, new JsonSerializerOptions { WriteIndented = true, Encoder = System.Text.Encodings.Web.JavaScriptEncoder.UnsafeRelaxedJsonEscaping }));
            }
            Http.Reply(ctx, 200, "application/json", "{\"sent\":\"true\",\"message\":\"ok\",\"id\":" + id + "}");
        }
    }
}
