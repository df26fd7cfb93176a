namespace InventoryPlus.Views.Others
{
    /// <summary>The named elements of GSTExtract.xaml that GSTExtract.ExemptListsAndConnect.xaml.cs connects (its Connect assigns them).</summary>
    public partial class GSTExtract
    {
        internal DevExpress.Xpf.Editors.DateEdit txtFromDate;
        internal DevExpress.Xpf.Editors.DateEdit txtToDate;
        internal System.Windows.Controls.TextBox txtLocation;
        internal System.Windows.Controls.Button btnBrowseFolder;
        internal System.Windows.Controls.RadioButton rdoCSV;
        internal System.Windows.Controls.RadioButton rdoExcel;
        internal System.Windows.Controls.CheckBox chkb2b;
        internal System.Windows.Controls.CheckBox chkb2cl;
        internal System.Windows.Controls.CheckBox chkb2cs;
        internal System.Windows.Controls.CheckBox chkhsn;
        internal System.Windows.Controls.CheckBox chkhsnB2B;
        internal System.Windows.Controls.CheckBox chkhsnB2C;
        internal System.Windows.Controls.CheckBox chkCDNR;
        internal System.Windows.Controls.CheckBox chkCDNUR;
        internal System.Windows.Controls.CheckBox chkExemp;
        internal System.Windows.Controls.TextBox txtState;
    }
}
