using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using InventoryPlus.ViewModel;
using LocalResources;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for GSTExtract.xaml
    /// </summary>
    public partial class GSTExtract : ThemedWindow, System.Windows.Markup.IComponentConnector
    {
        private void ExportExemptSection()
        {
            var result = ViewModel2.GSTExtract(txtFromDate.GetDate(), txtToDate.GetDate(), "");
            if (result != null)
            {
                var headers = new[]
                {
                    "Sl.No", "InvoiceValue", "Taxable", "Rate"
                };
                WriteByFormat("GSTExtract", headers, (IEnumerable<object>)result,
                    (dynamic item) => new object[]
                    {
                        (item.Sl_No ?? ""),
                        (item.Invoice_Value ?? 0),
                        (item.Taxable_Value ?? 0),
                        (item.Rate ?? 0)
                    }, null);
            }
        }

        private string getState(string name)
        {
            if (name == "")
                name = txtState.Text;
            return StateList.Where(s => s == name).DefaultIfEmpty(name).FirstOrDefault();
        }

        private string getUnit(string name)
        {
            return QCList.Where(s => s.ToLower() == name.ToLower()).DefaultIfEmpty(name).FirstOrDefault();
        }

        private List<string> CreateStateList()
        {
            var StateList = new List<string>();
            StateList.Add("Andaman & Nicobar");
            StateList.Add("Arunachal Pradesh");
            StateList.Add("Andhra Pradesh");
            StateList.Add("Assam");
            StateList.Add("Bihar");
            StateList.Add("Chandigarh");
            StateList.Add("Chhattisgarh");
            StateList.Add("Dadra and Nagar Haveli");
            StateList.Add("Daman and Diu");
            StateList.Add("Delhi");
            StateList.Add("Goa");
            StateList.Add("Gujarat");
            StateList.Add("Haryana");
            StateList.Add("Himachal Pradesh");
            StateList.Add("Jammu and Kashmir");
            StateList.Add("Jharkhand");
            StateList.Add("Karnataka");
            StateList.Add("Kerala");
            StateList.Add("Ladakh");
            StateList.Add("Lakshadweep");
            StateList.Add("Madhya Pradesh");
            StateList.Add("Maharashtra");
            StateList.Add("Manipur");
            StateList.Add("Meghalaya");
            StateList.Add("Mizoram");
            StateList.Add("Nagaland");
            StateList.Add("Orissa");
            StateList.Add("Puducherry");
            StateList.Add("Punjab");
            StateList.Add("Rajasthan");
            StateList.Add("Sikkim");
            StateList.Add("Tamil Nadu");
            StateList.Add("Tripura");
            StateList.Add("Uttar Pradesh");
            StateList.Add("Uttarakhand");
            StateList.Add("West Bengal");
            StateList.Add("Telingana");
            return StateList;
        }


        private List<string> CreateUnitList()
        {
            var QCList = new List<string>();
            QCList.Add("NOS");
            QCList.Add("BAG");
            QCList.Add("BOT");
            QCList.Add("BDL");
            QCList.Add("BUN");
            QCList.Add("CAN");
            QCList.Add("CBM");
            QCList.Add("CMS");
            QCList.Add("CTN");
            QCList.Add("DOZ");
            QCList.Add("DRM");
            QCList.Add("FTM");
            QCList.Add("GMS");
            QCList.Add("GRS");
            QCList.Add("GYD");
            QCList.Add("KGS");
            QCList.Add("KLR");
            QCList.Add("KME");
            QCList.Add("LTR");
            QCList.Add("MTR");
            QCList.Add("MLT");
            QCList.Add("MTS");
            QCList.Add("NUM");
            QCList.Add("OTH");
            QCList.Add("PAC");
            QCList.Add("PCS");
            QCList.Add("PRS");
            QCList.Add("QTL");
            QCList.Add("ROL");
            QCList.Add("SET");
            QCList.Add("SQF");
            QCList.Add("SQM");
            QCList.Add("SQY");
            QCList.Add("TBS");
            QCList.Add("TGM");
            QCList.Add("THD");
            QCList.Add("TON");
            QCList.Add("TUB");
            QCList.Add("UGS");
            QCList.Add("UNT");
            QCList.Add("YDS");
            QCList.Add("NOS");
            QCList.Add("BAG");
            QCList.Add("BOT");

            return QCList;
        }

        /// <summary>
        /// InitializeComponent
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Style", "CA1811:AvoidUncalledPrivateCode")]
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent() {
            if (isContentLoaded) {
                return;
            }
            isContentLoaded = true;
            System.Uri resourceLocater = new System.Uri("/InventoryPlus;component/views/others/gstextract.xaml", System.UriKind.Relative);
            System.Windows.Application.LoadComponent(this, resourceLocater);
        }
        
        [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes")]
        [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1800:DoNotCastUnnecessarily")]
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
        void System.Windows.Markup.IComponentConnector.Connect(int connectionId, object target) {
            switch (connectionId)
            {
            case 1:
            this.txtFromDate = ((DevExpress.Xpf.Editors.DateEdit)(target));
            return;
            case 2:
            this.txtToDate = ((DevExpress.Xpf.Editors.DateEdit)(target));
            return;
            case 3:
            this.txtLocation = ((System.Windows.Controls.TextBox)(target));
            return;
            case 4:
            this.btnBrowseFolder = ((System.Windows.Controls.Button)(target));
            this.btnBrowseFolder.Click += new System.Windows.RoutedEventHandler(this.OnBrowseFolderClick);
            return;
            case 5:
            this.rdoCSV = ((System.Windows.Controls.RadioButton)(target));
            return;
            case 6:
            this.rdoExcel = ((System.Windows.Controls.RadioButton)(target));
            return;
            case 7:
            this.chkb2b = ((System.Windows.Controls.CheckBox)(target));
            return;
            case 8:
            this.chkb2cl = ((System.Windows.Controls.CheckBox)(target));
            return;
            case 9:
            this.chkb2cs = ((System.Windows.Controls.CheckBox)(target));
            return;
            case 10:
            this.chkhsn = ((System.Windows.Controls.CheckBox)(target));
            return;
            case 11:
            this.chkhsnB2B = ((System.Windows.Controls.CheckBox)(target));
            return;
            case 12:
            this.chkhsnB2C = ((System.Windows.Controls.CheckBox)(target));
            return;
            case 13:
            this.chkCDNR = ((System.Windows.Controls.CheckBox)(target));
            return;
            case 14:
            this.chkCDNUR = ((System.Windows.Controls.CheckBox)(target));
            return;
            case 15:
            this.chkExemp = ((System.Windows.Controls.CheckBox)(target));
            return;
            case 16:
            this.txtState = ((System.Windows.Controls.TextBox)(target));
            return;
            case 17:
            ((System.Windows.Controls.Button)(target)).Click += new System.Windows.RoutedEventHandler(this.OnExtractClick);
            return;
            case 18:
            ((System.Windows.Controls.Button)(target)).Click += new System.Windows.RoutedEventHandler(this.OnCloseClick);
            return;
            }
            this.isContentLoaded = true;
        }
    }
}
