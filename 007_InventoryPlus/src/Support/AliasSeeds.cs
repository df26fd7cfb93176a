// Types the code names through `using X = ...;` aliases (the members the code reads are in Support/Missing).
namespace InventoryPlus.Resources.Language
{
    /// <summary>`using LanguageResources = InventoryPlus.Resources.Language.Resources;` (texts: see ResourceText).</summary>
    public static partial class Resources { }
}

namespace InventoryPlus.Converters
{
    /// <summary>`using Util = InventoryPlus.Converters.Util;`</summary>
    public static partial class Util { }
}

namespace InvPlusDBProvider
{
    /// <summary>`using InvDBProvider = InvPlusDBProvider.InvDBProvider;`</summary>
    public static partial class InvDBProvider { }
}

namespace InventoryPlus.Resources
{
    /// <summary>`Resources.Resources.X` / `using Resources = InventoryPlus.Resources.Resources;` (texts: see ResourceText).</summary>
    public static partial class Resources { }
}
