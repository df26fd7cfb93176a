// Stand-in for DevExpress.XtraPrinting.BarCode: bar code symbologies a report's XRBarCode is given. The plain
// renderer prints a bar code as its text; the symbology only records its settings.
namespace DevExpress.XtraPrinting.BarCode
{
    public abstract class BarCodeGeneratorBase { }
    public enum QRCodeCompactionMode { AlphaNumeric, Numeric, Byte }
    public enum QRCodeErrorCorrectionLevel { L, M, Q, H }
    public enum QRCodeVersion { AutoVersion = 0, Version1, Version2, Version3, Version4, Version5, Version6, Version7, Version8, Version9, Version10 }
    public class QRCodeGenerator : BarCodeGeneratorBase
    {
        public QRCodeCompactionMode CompactionMode { get; set; }
        public QRCodeErrorCorrectionLevel ErrorCorrectionLevel { get; set; }
        public QRCodeVersion Version { get; set; }
    }
}
