// The resource classes the code names under LocalResources (LocalResources.Messages.X, LR.Total, ...). Their .resx tables are
// not in the repository: every text is looked up through ResourceText, which gives the key. The members the code reads are
// in Support/Missing/*.Missing.cs.
namespace LocalResources
{
    public static partial class LocalizeResources { }
    public static partial class TranslateMessages { }
}

namespace Common.Utilities
{
    /// <summary>The class the alias `using LocalResources = Common.Utilities.LocalResources;` names.</summary>
    public static partial class LocalResources { }
}

namespace InventoryPlus
{
    /// <summary>`LocalResources.X` as code inside the InventoryPlus namespaces reads it.</summary>
    public static partial class LocalResources
    {
        public static System.Resources.ResourceManager ResourceManager => ResourceText.Manager;
        public static System.Resources.ResourceManager ModelResourceManager => ResourceText.Manager;
        public static readonly InstanceTexts Instance = new InstanceTexts();

        public sealed partial class InstanceTexts { }
        public static partial class Captions { }
        public static partial class Constant { }
        public static partial class InventoryPlusStringResources { }
        public static partial class LabelResources { }
        public static partial class LCL { }
        public static partial class Message { }
        public static partial class MessageResources { }
        public static partial class Messages { }
        public static partial class Resource { }
        public static partial class Resources { }
        public static partial class Strings { }
        public static partial class CommonHelper { }
    }
}
