// Stand-in for DevExpress.Drawing.DXGraphicsUnit / DXImageFormat, written from 007_InventoryPlus (ReportMoreDlg,
// UCItemDetailsExtra): measurement units of report margins and image formats for saving pictures. (Shared DevExpress
// namespace: the WinForms stand-in holds the other DevExpress.Drawing types.)
namespace DevExpress.Drawing
{
    public enum DXGraphicsUnit { World, Display, Pixel, Point, Inch, Document, Millimeter }

    public sealed class DXImageFormat
    {
        readonly System.Drawing.Imaging.ImageFormat format;

        DXImageFormat(System.Drawing.Imaging.ImageFormat format) { this.format = format; }

        public static DXImageFormat Jpeg { get; } = new DXImageFormat(System.Drawing.Imaging.ImageFormat.Jpeg);

        public static implicit operator System.Drawing.Imaging.ImageFormat(DXImageFormat format) => format.format;
    }
}
