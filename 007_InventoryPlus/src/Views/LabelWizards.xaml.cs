/*
 * Label dimensions and margins are read from this window's numeric inputs and combined into one
 * string for the report's extra info. On generate, the string starts from a value built by
 * StaticHolder452.aces and StaticHolder453.aceu, and each measurement is appended through
 * CommandBuilder.znw after FormatValue scales and formats it. The result is handed to
 * Vm.SelectedReportsMoreInfo, then Vm.SaveReportMoreInfo(1) runs and the window closes.
 */
using System.Diagnostics.CodeAnalysis;
using System.Text;
using System.Windows;
using DevExpress.Xpf.DocumentViewer;
using InventoryPlus.ViewModel;
using InventoryPlus.Helpers;
using DevExpress.Xpf.Printing;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for LabelWizards.xaml
    /// </summary>
    public partial class LabelWizards : DevExpress.Xpf.Core.ThemedWindow
    {
        #region ctor

        public LabelWizards()
        {
            InitializeComponent();
            this.Loaded += LabelWizards_Loaded;
            // Vm is created after InitializeComponent, so bindings resolve against it only once
            // the next line sets DataContext.
            Vm = ViewModelFactory.GetReportConfigViewModel();
            this.DataContext = Vm;
        }
        #endregion

        #region props
        public ReportConfigViewModel Vm { get; private set; }
        public bool IsBOMSelected = false;
        #endregion

        #region events
        private void LabelWizards_Loaded(object sender, RoutedEventArgs e)
        {
            // Loaded sets DataContext to the same Vm instance again.
            DataContext = Vm;
        }
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
        private void btnGenerate_Click(object sender, RoutedEventArgs e)
        {
            string moreinfo = "";
            UiHelper.BeginBusyCheck();
            // Each znw call below takes the string built so far, so the order of these calls sets
            // the order of the values in the result.
            moreinfo = StaticHolder453.aceu(StaticHolder452.aces(AppDirectoryProvider.zkg(), ResourceTable.GetString(53924)));
            moreinfo = CommandBuilder.znw(moreinfo, ResourceTable.GetString(53919), FormatValue(txtLabelWidth.Value));
            moreinfo = CommandBuilder.znw(moreinfo, ResourceTable.GetString(53836), FormatValue(txtLabelHeight.Value));
            moreinfo = CommandBuilder.znw(moreinfo, ResourceTable.GetString(53836), FormatValue(txtLabelHeight.Value));
            moreinfo = CommandBuilder.znw(moreinfo, ResourceTable.GetString(53920), FormatValue(txtVerticalPitch.Value));
            moreinfo = CommandBuilder.znw(moreinfo, ResourceTable.GetString(53914), FormatValue((txtHorizontalPitch.Value * txtLabelWidth.Value)));
            moreinfo = CommandBuilder.znw(moreinfo, ResourceTable.GetString(53852), FormatValue(txtTopMargin.Value));
            moreinfo = CommandBuilder.znw(moreinfo, ResourceTable.GetString(53848), FormatValue(txtLeftMargin.Value));
            moreinfo = CommandBuilder.znw(moreinfo, ResourceTable.GetString(53844), FormatValue(txtRightMargin.Value));
            moreinfo = CommandBuilder.znw(moreinfo, ResourceTable.GetString(53840), FormatValue(txtBottomMargin.Value));
            // The finished string is passed through acew and acey before the save on the next
            // line.
            StaticHolder455.acey(Vm.SelectedReportsMoreInfo, StaticHolder454.acew(moreinfo));
            Vm.SaveReportMoreInfo(1);
            this.Close();

        }
        #endregion

        #region hlprs
        private string FormatValue(decimal val)
        {
            // The input is multiplied by the decoded constant before formatting.
            decimal num = ConstantProvider.DecodeInt(14) * val;
            return num.ToString(ResourceTable.GetString(53987));

        }
        #endregion
    }
}
