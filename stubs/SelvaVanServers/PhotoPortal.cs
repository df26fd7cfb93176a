// Stand-in for the photo portal (originally portal.example and hotel-portal.example; My.Settings.PortalAddress and
// HotelPortalAddress): a phone opens upload.html?wh_id=N (the QR code the expense and bank screens show) and
// uploads a bill's photo; the screens list today's photos of their branch in upload_photos/ and fetch the pictures
// they uploaded themselves through the sync server (uploadimage.php) from app/upload/files/ and hotel/upload/files/.
// Photos are kept in DATA/portal/upload_photos as photo_<n>_<wh_id>_<yyyyMMdd>_<HHmmss>.jpg.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;

namespace SelvaVanServers
{
    public sealed class PhotoPortal
    {
        readonly string photos, uploads;
        readonly object gate = new object();

        public PhotoPortal(string folder, string uploads)
        {
            photos = Path.Combine(folder, "upload_photos");
            this.uploads = uploads;
            Directory.CreateDirectory(photos);
        }

        public void Handle(HttpListenerContext ctx, string path)
        {
            if (path.StartsWith("upload_photos/", StringComparison.OrdinalIgnoreCase))
            {
                string name = path.Substring("upload_photos/".Length);
                if (name.Length == 0) List(ctx); else Http.SendFile(ctx, photos, name);
            }
            else if (path.StartsWith("app/upload/files/", StringComparison.OrdinalIgnoreCase))
                Http.SendFile(ctx, uploads, path.Substring("app/upload/files/".Length));
            else if (path.StartsWith("hotel/upload/files/", StringComparison.OrdinalIgnoreCase))
                Http.SendFile(ctx, uploads, path.Substring("hotel/upload/files/".Length));
            else if (path.Equals("upload.html", StringComparison.OrdinalIgnoreCase))
            {
                string wh = ctx.Request.QueryString["wh_id"] ?? "";
                if (ctx.Request.HttpMethod == "POST") Upload(ctx, wh);
                else Http.Reply(ctx, 200, "text/html", "<!DOCTYPE html><html><body><form method=\"post\" enctype=\"multipart/form-data\" action=\"upload.html?wh_id="
                    + WebUtility.HtmlEncode(Uri.EscapeDataString(wh)) + "\"><input type=\"file\" name=\"photo\" accept=\"image/*\"><input type=\"submit\" value=\"Upload\"></form></body></html>");
            }
            else Http.Reply(ctx, 404, "text/plain", "not found");
        }

        /// <summary>The folder listing a web server gives for upload_photos/.</summary>
        void List(HttpListenerContext ctx)
        {
            var sb = new StringBuilder("<!DOCTYPE html><html><body><h1>Index of /upload_photos</h1><ul>");
            foreach (var f in Directory.GetFiles(photos).Select(Path.GetFileName).OrderBy(x => x, StringComparer.Ordinal))
                sb.Append("<li><a href=\"").Append(WebUtility.HtmlEncode(f)).Append("\">").Append(WebUtility.HtmlEncode(f)).Append("</a></li>");
            sb.Append("</ul></body></html>");
            Http.Reply(ctx, 200, "text/html", sb.ToString());
        }

        void Upload(HttpListenerContext ctx, string wh)
        {
            if (!int.TryParse(wh, out int whId)) { Http.Reply(ctx, 400, "text/plain", "wh_id missing"); return; }
            var files = Http.ParseMultipart(ctx, Http.ReadBody(ctx)).Where(f => f.content.Length > 0).ToList();
            if (files.Count == 0) { Http.Reply(ctx, 400, "text/plain", "no photo"); return; }
            lock (gate)
                foreach (var (_, content) in files)
                {
                    int n = Directory.GetFiles(photos).Length + 1;
                    var now = DateTime.Now;
                    File.WriteAllBytes(Path.Combine(photos, $"photo_{n}_{whId}_{now:yyyyMMdd}_{now:HHmmss}.jpg"), content);
                }
            Http.Reply(ctx, 200, "text/html", "<!DOCTYPE html><html><body>Uploaded " + files.Count + "</body></html>");
        }
    }
}
