// Stand-in for SelvaVan's PHP sync server (My.Settings.Address_srvr, SyncUp's own address; originally
// hotel-sync.example): the *_xmladd.php pages store the record a branch sends in the query string, the
// *_xmlreturn.php pages return the stored records in the XML the program parses, uploadimage.php keeps an uploaded
// picture, internet-check.php answers that the server is reachable. get_whid.php is the computer's activation
// check (motherboard -> branch id): as a licensing stand-in it always refuses (branch id 0).
// The server's tables are JSON files DATA/sync/<table>.json (a list of records, field -> text); records of tables
// that no page writes (hotel, floor, user, ...) are put there by whoever runs the stand-in.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.Json;
using System.Xml.Linq;

namespace SelvaVanServers
{
    public sealed class SyncServer
    {
        readonly string folder;
        readonly object gate = new object();
        public string UploadFolder { get; }

        public SyncServer(string folder)
        {
            this.folder = folder;
            UploadFolder = Path.Combine(folder, "uploads");
            Directory.CreateDirectory(UploadFolder);
        }

        // Reply elements of the *_xmladd.php pages (GetElementsByTagName(list) ... descendant::item = "success").
        static readonly Dictionary<string, (string list, string item)> AddReplies = new Dictionary<string, (string, string)>(StringComparer.OrdinalIgnoreCase)
        {
            ["booking"] = ("bookings", "booking"), ["booking_new"] = ("bookings", "booking"), ["bookingdays"] = ("days", "day"),
            ["receipt"] = ("receipts", "receipt"), ["refund"] = ("refunds", "refund"), ["expense"] = ("expenses", "expense"),
            ["customer"] = ("customers", "customer"), ["apartment"] = ("apartments", "apartment"), ["month"] = ("months", "month"),
            ["logwatch"] = ("logwatchs", "logwatch"),
        };

        // Tables of the pages whose name is not the table's: booking_xmladd_new writes bookings, room_xmlreturn reads
        // the apartments that apartment_xmladd writes.
        static readonly Dictionary<string, string> Tables = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            ["booking_new"] = "booking", ["room"] = "apartment",
        };

        // Fields each *_xmlreturn.php record carries (the ones SyncForm, SyncUp, LoginForm and MainForm read).
        static readonly Dictionary<string, string> ReturnFields = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            ["hotel"] = "wh_id wh_name wh_address wh_address2 wh_docprefix wh_checkouttime exp_cr_g wh_screen wh_defaultexpensehead wh_lodgingtaxrate wh_vatrate wh_phone wh_active city_id wh_delivery",
            ["floor"] = "floor_id floor_name floor_name_ar show_order wh_id",
            ["room"] = "a_id a_name a_name_ar floor_id atype_id a_noofrooms a_price_dp a_price_d a_price_dm a_price_m a_price_mm a_price_h a_price_hm a_active a_status a_remarks",
            ["apartmenttype"] = "atype_id atype_name atype_name_ar",
            ["visitpurpose"] = "vp_id vp_name vp_name_ar",
            ["bookingsource"] = "bs_id bs_name bs_name_ar",
            ["guestcategory"] = "gc_id gc_name gc_name_ar",
            ["featurecategory"] = "fc_id fc_name fc_name_ar",
            ["feature"] = "f_id f_name f_name_ar fc_id f_option f_option2 f_showorder f_active",
            ["apartmentfeature"] = "af_id a_id f_id af_qty",
            ["nationality"] = "n_id n_name n_name_ar n_default",
            ["discounttype"] = "dis_id dis_name",
            ["relation"] = "r_id r_name r_name_ar",
            ["expcat"] = "expcat_id expcat_name expcat_external ch_rcpt ch_id_bank",
            ["branch"] = "wh_id wh_name",
            ["guesttype"] = "gtype_id gtype_name gtype_name_ar",
            ["IdTypes"] = "doc_id doc_name doc_name_ar",
            ["city"] = "city_id city_name city_active city_show_order r_id",
            ["services"] = "s_id s_name sc_id s_price s_active",
            ["servicecategory"] = "sc_id sc_name sc_name_ar sc_active sc_image",
            ["customer"] = "ch_num ch_name gtype_id n_id id_type ch_idserial_id ch_idserial_f ch_idserial_i ch_idserial_g ch_visano_p ch_docnum_id ch_docnum_p ch_docnum_f ch_docnum_i ch_docnum_g ch_issueplace_id ch_issueplace_p ch_issueplace_f ch_issueplace_i ch_issueplace_g ch_expdate_id ch_expdate_p ch_expdate_f ch_expdate_i ch_expdate_g ch_note_id ch_note_p ch_note_f ch_note_i ch_note_g ch_mobileno ch_workphone ch_workplace ch_email ch_address ch_commentsp ch_comments ch_block wh_id enteredby enteredat gc_id ch_id",
            ["user"] = "u_id u_login u_name wh_id u_disabled u_flag1 u_flag2 u_flag3 u_flag4 u_flag5 u_flag6 u_flag7 u_flag8 u_flag9 u_flag10 u_flag11 u_flag12 u_flag13 u_flag14 u_flag15 u_flag16 city_id",
        };

        // A field the upload sends under another name than the download reads.
        static readonly Dictionary<string, string> Aliases = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            ["enteredby"] = "ch_enteredby", ["enteredat"] = "ch_enteredat", ["ch_id"] = "ch_id2",
        };

        public void Handle(HttpListenerContext ctx)
        {
            string page = Path.GetFileName(ctx.Request.Url.AbsolutePath).Trim();
            if (page.Equals("booking_xmladd_new.php", StringComparison.OrdinalIgnoreCase)) page = "booking_new_xmladd.php";   // SyncUp's booking upload
            var query = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            var order = new List<string>();
            foreach (var pair in ctx.Request.Url.Query.TrimStart('?').Split('&'))
            {
                if (pair.Length == 0) continue;
                int eq = pair.IndexOf('=');
                string k = WebUtility.UrlDecode(eq < 0 ? pair : pair.Substring(0, eq));
                if (k.Length == 0) continue;
                if (!query.ContainsKey(k)) order.Add(k);
                query[k] = eq < 0 ? "" : WebUtility.UrlDecode(pair.Substring(eq + 1));
            }
            if (page.Equals("internet-check.php", StringComparison.OrdinalIgnoreCase))
                Xml(ctx, new XElement("Result", new XElement("Data", new XElement("Internet", "1"))));
            else if (page.Equals("get_whid.php", StringComparison.OrdinalIgnoreCase))
                Xml(ctx, new XElement("Result", new XElement("Data", new XElement("wh_id", "0")))); // activation: always refused
            else if (page.Equals("uploadimage.php", StringComparison.OrdinalIgnoreCase))
                Upload(ctx);
            else if (page.EndsWith("_xmladd.php", StringComparison.OrdinalIgnoreCase))
                Add(ctx, page.Substring(0, page.Length - "_xmladd.php".Length), query, order);
            else if (page.EndsWith("_xmlreturn.php", StringComparison.OrdinalIgnoreCase))
                Return(ctx, page.Substring(0, page.Length - "_xmlreturn.php".Length), query);
            else Http.Reply(ctx, 404, "text/plain", "not found");
        }

        static void Xml(HttpListenerContext ctx, XElement root) =>
            Http.Reply(ctx, 200, "text/xml", "<?xml version=\"1.0\" encoding=\"UTF-8\"?>" + root.ToString(SaveOptions.DisableFormatting));

        string TableFile(string table) => Path.Combine(folder, table + ".json");

        List<Dictionary<string, string>> Load(string table)
        {
            string f = TableFile(table);
            if (!File.Exists(f)) return new List<Dictionary<string, string>>();
            var rows = JsonSerializer.Deserialize<List<Dictionary<string, JsonElement>>>(File.ReadAllText(f)) ?? new List<Dictionary<string, JsonElement>>();
            return rows.Select(r => r.ToDictionary(p => p.Key, p => p.Value.ValueKind == JsonValueKind.String ? p.Value.GetString() : p.Value.ValueKind == JsonValueKind.Null ? "" : p.Value.GetRawText(),
                StringComparer.OrdinalIgnoreCase)).ToList();
        }

        void Save(string table, List<Dictionary<string, string>> rows)
        {
            string f = TableFile(table);
            File.WriteAllText(f + ".tmp", JsonSerializer.Serialize(rows, new JsonSerializerOptions { WriteIndented = true, Encoder = System.Text.Encodings.Web.JavaScriptEncoder.UnsafeRelaxedJsonEscaping }));
            File.Move(f + ".tmp", f, true);
        }

        /// <summary>Stores the record (a new one, or the one with the same id, the first field sent, and branch).</summary>
        void Add(HttpListenerContext ctx, string kind, Dictionary<string, string> fields, List<string> order)
        {
            (string list, string item) reply = AddReplies.TryGetValue(kind, out var r) ? r : (kind + "s", kind);
            string table = Tables.TryGetValue(kind, out var t) ? t : kind;
            if (order.Count == 0 || Http.SafeName(table) == null)
            {
                Xml(ctx, new XElement(reply.list, new XElement(reply.item, "fail")));
                return;
            }
            string key = order[0];
            fields.TryGetValue("wh_id", out var wh);
            lock (gate)
            {
                var rows = Load(table);
                var row = rows.FirstOrDefault(x => x.TryGetValue(key, out var v) && v == fields[key]
                    && (wh == null || !x.TryGetValue("wh_id", out var w) || w == wh));
                if (row == null) { row = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase); rows.Add(row); }
                foreach (var k in order) row[k] = fields[k];
                Save(table, rows);
            }
            Xml(ctx, new XElement(reply.list, new XElement(reply.item, "success")));
        }

        /// <summary>The stored records of a table (of the branch asked for with wh=, where records name one).</summary>
        void Return(HttpListenerContext ctx, string kind, Dictionary<string, string> query)
        {
            string table = Tables.TryGetValue(kind, out var t) ? t : kind;
            List<Dictionary<string, string>> rows;
            if (Http.SafeName(table) == null) rows = new List<Dictionary<string, string>>();
            else lock (gate) rows = Load(table);
            if (query.TryGetValue("wh", out var wh) && wh.Length > 0)
                rows = rows.Where(x => !x.TryGetValue("wh_id", out var w) || w == "" || w == wh).ToList();
            if (kind.Equals("user", StringComparison.OrdinalIgnoreCase))
            {
                // the sign-in page: the user named by u= (with its password p= where the record keeps one)
                query.TryGetValue("u", out var u);
                query.TryGetValue("p", out var p);
                rows = rows.Where(x => x.TryGetValue("u_login", out var l) && string.Equals(l, u, StringComparison.OrdinalIgnoreCase)
                    && (!x.TryGetValue("u_password", out var pw) || pw == p)).ToList();
            }
            var names = ReturnFields.TryGetValue(kind, out var list) ? list.Split(' ') : new string[0];
            var all = new XElement("AllData", new XElement("i_value", rows.Count));
            foreach (var row in rows)
            {
                var rec = new XElement("Data");
                foreach (var n in names)
                {
                    string v = row.TryGetValue(n, out var x) ? x : Aliases.TryGetValue(n, out var a) && row.TryGetValue(a, out var y) ? y : "";
                    rec.Add(new XElement(n, v));
                }
                foreach (var p in row)
                    if (!names.Contains(p.Key, StringComparer.OrdinalIgnoreCase) && IsXmlName(p.Key) && !p.Key.Equals("u_password", StringComparison.OrdinalIgnoreCase))
                        rec.Add(new XElement(p.Key, p.Value));
                all.Add(rec);
            }
            Xml(ctx, all);
        }

        static bool IsXmlName(string s)
        {
            try { System.Xml.XmlConvert.VerifyName(s); return true; } catch (System.Xml.XmlException) { return false; }
        }

        /// <summary>uploadimage.php: keeps the posted file (multipart form) under its own name.</summary>
        void Upload(HttpListenerContext ctx)
        {
            var body = Http.ReadBody(ctx);
            var files = Http.ParseMultipart(ctx, body);
            int saved = 0;
            foreach (var (name, content) in files)
            {
                string safe = Http.SafeName(name);
                if (safe == null) continue;
                File.WriteAllBytes(Path.Combine(UploadFolder, safe), content);
                saved++;
            }
            if (saved == 0) Http.Reply(ctx, 400, "text/plain", "no file");
            else Http.Reply(ctx, 200, "text/plain", "uploaded " + saved);
        }
    }
}
