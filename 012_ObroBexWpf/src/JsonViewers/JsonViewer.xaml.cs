using Newtonsoft.Json.Linq;
using System.Windows.Controls;

namespace ObroBex.Wpf.JsonViewers
{
    /// <summary>Shows a JSON text (a DP_LOG record's data) as a tree: objects and arrays open into their members.</summary>
    public partial class JsonViewer : UserControl
    {
        public JsonViewer()
        {
            InitializeComponent();
        }

        /// <summary>Parses the text and shows it; unreadable JSON throws the parser's exception to the caller.</summary>
        public void Load(string json)
        {
            JsonTreeView.Items.Clear();
            var kok = JToken.Parse(json ?? "");
            JsonTreeView.Items.Add(Dugum("JSON", kok));
        }

        private static TreeViewItem Dugum(string ad, JToken token)
        {
            var item = new TreeViewItem { IsExpanded = true };
            switch (token)
            {
                case JObject nesne:
                    item.Header = ad + " {" + nesne.Count + "}";
                    foreach (var p in nesne.Properties()) item.Items.Add(Dugum(p.Name, p.Value));
                    break;
                case JArray dizi:
                    item.Header = ad + " [" + dizi.Count + "]";
                    for (int i = 0; i < dizi.Count; i++) item.Items.Add(Dugum("[" + i + "]", dizi[i]));
                    break;
                default:
                    item.Header = ad + " : " + token.ToString(Newtonsoft.Json.Formatting.None);
                    break;
            }
            return item;
        }
    }
}
