// Stand-in for the DevExpress localizer pattern (Utils.Localization.XtraLocalizer<T>, XtraEditors.Controls
// Localizer/StringId): a table of UI strings per id, replaceable by assigning another active localizer.
// Written for part 003's FormatRule, which names its rules through it.
using System.Collections.Generic;

namespace DevExpress.Utils.Localization
{
    public abstract class XtraLocalizer<T> where T : struct
    {
        readonly Dictionary<T, string> strings = new Dictionary<T, string>();
        protected XtraLocalizer() { PopulateStringTable(); }
        protected virtual void PopulateStringTable() { }
        protected void AddString(T id, string text) => strings[id] = text;
        public virtual string GetLocalizedString(T id) => strings.TryGetValue(id, out var s) ? s : id.ToString();
        // Added for 012_ObroBexWpf (App), which replaces the WPF message-box and grid texts this way.
        /// <summary>The localizer in use for the ids of T, as a program sets it (null until then).</summary>
        public static XtraLocalizer<T> Active { get; set; }
        public static void SetActiveLocalizerProvider(ActiveLocalizerProvider<T> provider) => Active = provider.GetActiveLocalizer();
    }

    /// <summary>Hands out the active localizer (added for 012_ObroBexWpf).</summary>
    public abstract class ActiveLocalizerProvider<T> where T : struct
    {
        readonly XtraLocalizer<T> localizer;
        protected ActiveLocalizerProvider(XtraLocalizer<T> localizer) { this.localizer = localizer; }
        public virtual XtraLocalizer<T> GetActiveLocalizer() => localizer;
    }

    public class DefaultActiveLocalizerProvider<T> : ActiveLocalizerProvider<T> where T : struct
    {
        public DefaultActiveLocalizerProvider(XtraLocalizer<T> localizer) : base(localizer) { }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum StringId
    {
        ColorScale2Name, ColorScale3Name, DataBarName, IconSetsName, CellValueName, TopName, BottomName,
        DuplicateName, UniqueName, DataUpdateName, AboveName, BelowName, AboveOrEqualName, BelowOrEqualName
    }

    public class Localizer : DevExpress.Utils.Localization.XtraLocalizer<StringId>
    {
        static Localizer active;
        /// <summary>The localizer in use; the English one unless a program assigns its own.</summary>
        public static Localizer Active
        {
            get => active ?? (active = new Localizer());
            set => active = value;
        }

        protected override void PopulateStringTable()
        {
            AddString(StringId.ColorScale2Name, "Two-color scale");
            AddString(StringId.ColorScale3Name, "Three-color scale");
            AddString(StringId.DataBarName, "Data bar");
            AddString(StringId.IconSetsName, "Icon set");
            AddString(StringId.CellValueName, "Cell value");
            AddString(StringId.TopName, "Top");
            AddString(StringId.BottomName, "Bottom");
            AddString(StringId.DuplicateName, "Duplicate values");
            AddString(StringId.UniqueName, "Unique values");
            AddString(StringId.DataUpdateName, "Data update");
            AddString(StringId.AboveName, "Above average");
            AddString(StringId.BelowName, "Below average");
            AddString(StringId.AboveOrEqualName, "Equal to or above average");
            AddString(StringId.BelowOrEqualName, "Equal to or below average");
        }
    }
}
