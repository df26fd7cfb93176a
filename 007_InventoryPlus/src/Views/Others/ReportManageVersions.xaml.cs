/*
 * Code-behind for a themed report version window; the Loaded handler attached in the constructor
 * has an empty body.
 */
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Core;

namespace InventoryPlus.Views.Others;

public partial class ReportManageVersions : ThemedWindow
{
    public ReportManageVersions()
    {
        InitializeComponent();
        this.Loaded +=ReportManageVersions_Loaded;
    }

    private void ReportManageVersions_Loaded(object sender, RoutedEventArgs e)
    {

    }
}
