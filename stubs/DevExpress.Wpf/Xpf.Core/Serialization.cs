// Stand-in for DevExpress.Xpf.Core.Serialization.DXSerializer and DevExpress.Xpf.Core.DXImageHelper (DevExpress WPF),
// written from the calls in 007_InventoryPlus and 012_ObroBexWpf: a grid's layout is saved to / restored from a file.
using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using DevExpress.Xpf.Grid;

namespace DevExpress.Xpf.Core.Serialization
{
    public static class DXSerializer
    {
        /// <summary>Writes the layout of a grid to the file.</summary>
        public static void Serialize(DependencyObject dObject, string path, string appName, object options = null)
        {
            if (dObject is DataControlBase grid) grid.SaveLayoutToXml(path);
            else throw new NotSupportedException("Only grid layouts are saved by this stand-in.");
        }

        /// <summary>Applies a layout written by Serialize to the grid.</summary>
        public static void Deserialize(DependencyObject dObject, string path, string appName, object options = null)
        {
            if (dObject is DataControlBase grid) grid.RestoreLayoutFromXml(path);
            else throw new NotSupportedException("Only grid layouts are restored by this stand-in.");
        }
    }
}

namespace DevExpress.Xpf.Core
{
    public static class DXImageHelper
    {
        /// <summary>The image at the given URI (pack or file); null for a name of the built-in image library, which is not here.</summary>
        public static ImageSource GetImageSource(string uriOrName)
        {
            Uri uri;
            if (string.IsNullOrEmpty(uriOrName) || !Uri.TryCreate(uriOrName, UriKind.Absolute, out uri)) return null;
            return new BitmapImage(uri);
        }
    }
}
