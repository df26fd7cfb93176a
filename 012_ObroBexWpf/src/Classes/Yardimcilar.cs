using DevExpress.Xpf.Grid;
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace ObroBex.Wpf
{
    /// <summary>A text/value pair for combo boxes (CariKartTanimlamaPopup lists RiskAsimiKontrol as k&lt;string, int&gt;).</summary>
    public class k<T1, T2>
    {
        public k(T1 key, T2 value)
        {
            Key = key;
            Value = value;
        }

        public T1 Key { get; set; }
        public T2 Value { get; set; }

        public override string ToString() => Convert.ToString(Key);
    }

    /// <summary>Seven values of one basket line, kept for the deletion log (RestorantSatisAlisEkrani.UrunCikart).</summary>
    public class q<T1, T2, T3, T4, T5, T6, T7>
    {
        public q(T1 item1, T2 item2, T3 item3, T4 item4, T5 item5, T6 item6, T7 item7)
        {
            Item1 = item1; Item2 = item2; Item3 = item3; Item4 = item4; Item5 = item5; Item6 = item6; Item7 = item7;
        }

        public T1 Item1 { get; set; }
        public T2 Item2 { get; set; }
        public T3 Item3 { get; set; }
        public T4 Item4 { get; set; }
        public T5 Item5 { get; set; }
        public T6 Item6 { get; set; }
        public T7 Item7 { get; set; }
    }

    public static class WpfUzantilari
    {
        /// <summary>The date with its time of day (the long form; ToSadeceTarih is the short one).</summary>
        public static DateTime ToUzunTarih(this DateTime value) => value;

        /// <summary>Removes the selected row from the grid's list and shows the list again.</summary>
        public static void SeciliRowSil(this GridControl grid)
        {
            var secili = grid.SelectedItem;
            if (secili == null) return;
            if (grid.ItemsSource is IList liste && !liste.IsReadOnly && !liste.IsFixedSize)
            {
                liste.Remove(secili);
            }
            grid.RefreshData();
        }
    }
}

namespace ObroBex.Wpf.Classes
{
    /// <summary>Fiche type codes (DP_FIS.TRCODE) that the screens test by name; 2 is a return (iade) receipt.</summary>
    public enum TRCodeType
    {
        IdenInput = 2,
    }

    /// <summary>
    /// Sends raw text (printer commands) straight to a Windows printer through the spooler: kitchen order tickets and
    /// label templates. Returns false when the printer cannot be opened or the write fails.
    /// </summary>
    public static class RawPrinterHelper
    {
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        private class DOCINFOW
        {
            [MarshalAs(UnmanagedType.LPWStr)] public string pDocName;
            [MarshalAs(UnmanagedType.LPWStr)] public string pOutputFile;
            [MarshalAs(UnmanagedType.LPWStr)] public string pDataType;
        }

        [DllImport("winspool.drv", EntryPoint = "OpenPrinterW", SetLastError = true, CharSet = CharSet.Unicode)]
        private static extern bool OpenPrinter(string printerName, out IntPtr hPrinter, IntPtr pDefault);

        [DllImport("winspool.drv", SetLastError = true)]
        private static extern bool ClosePrinter(IntPtr hPrinter);

        [DllImport("winspool.drv", EntryPoint = "StartDocPrinterW", SetLastError = true, CharSet = CharSet.Unicode)]
        private static extern bool StartDocPrinter(IntPtr hPrinter, int level, [In] DOCINFOW di);

        [DllImport("winspool.drv", SetLastError = true)]
        private static extern bool EndDocPrinter(IntPtr hPrinter);

        [DllImport("winspool.drv", SetLastError = true)]
        private static extern bool StartPagePrinter(IntPtr hPrinter);

        [DllImport("winspool.drv", SetLastError = true)]
        private static extern bool EndPagePrinter(IntPtr hPrinter);

        [DllImport("winspool.drv", SetLastError = true)]
        private static extern bool WritePrinter(IntPtr hPrinter, IntPtr pBytes, int count, out int written);

        public static bool SendStringToPrinter(string printerName, string text)
        {
            byte[] bytes = Genel.DefaultEncoding.GetBytes(text ?? "");
            IntPtr buffer = Marshal.AllocCoTaskMem(bytes.Length);
            try
            {
                Marshal.Copy(bytes, 0, buffer, bytes.Length);
                return SendBytesToPrinter(printerName, buffer, bytes.Length);
            }
            catch (Exception)
            {
                return false;
            }
            finally
            {
                Marshal.FreeCoTaskMem(buffer);
            }
        }

        private static bool SendBytesToPrinter(string printerName, IntPtr bytes, int count)
        {
            if (!OpenPrinter(printerName, out IntPtr printer, IntPtr.Zero)) return false;
            bool ok = false;
            try
            {
                var di = new DOCINFOW { pDocName = "ObroBex", pDataType = "RAW" };
                if (StartDocPrinter(printer, 1, di))
                {
                    if (StartPagePrinter(printer))
                    {
                        ok = WritePrinter(printer, bytes, count, out int written) && written == count;
                        EndPagePrinter(printer);
                    }
                    EndDocPrinter(printer);
                }
            }
            finally
            {
                ClosePrinter(printer);
            }
            return ok;
        }
    }
}

namespace ObroBex.Wpf.Classes.Enum
{
    /// <summary>Status of a restaurant order (DP_SIPARIS.STATUS): 0 is the table's open order.</summary>
    public enum SiparisDurumu
    {
        Acik = 0,
    }
}

namespace ObroBex.Wpf.UserControls
{
    /// <summary>The five sales price tariffs (DPV_STOKLAR.Price0 ... Price4) that SatisFiyatTarife selects.</summary>
    public enum PriceTable
    {
        Fiyat0 = 0,
        Fiyat1 = 1,
        Fiyat2 = 2,
        Fiyat3 = 3,
        Fiyat4 = 4,
    }
}
