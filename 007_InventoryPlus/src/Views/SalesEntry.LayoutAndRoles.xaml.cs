/*
 * Sets up the SalesEntry page: it shows the close button when the page is a popup, resets the sale
 * state, and changes labels based on system parameter 1 and the quantity decimal setting.
 * SetEditingEnabled locks or unlocks the tax, discount and price columns and the layout buttons
 * from a single flag. The grid layout (layout id 4) and the screen layout (layout id 12) are saved
 * to ViewModel2 and persisted through Library.Utility.SaveLayout. RestoreSavedLayouts applies
 * those stored bytes, and then the stored control customization JSON, back onto the page.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using System.Windows;
using System.Windows.Controls;
using System.Threading.Tasks;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Ribbon;

using Newtonsoft.Json;
using NLog;

using DevExpress.Xpf.Editors.Settings;
using DevExpress.Data.Filtering;
using DevExpress.Spreadsheet;
using DevExpress.Xpo;
using Business.Data;
using DevExpress.Xpf.Printing;
using DevExpress.Xpf.Grid.Native;
using DevExpress.Utils;
using System.Data;
using DevExpress.XtraReports.UI;
using DevExpress.Xpf.Charts;
using DevExpress.Mvvm.Native;
using DevExpress.Office.History;
using DevExpress.Xpf.Core.ServerMode;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Mvvm;
using DevExpress.XtraPrinting.Drawing;
using System.Windows.Controls.Primitives;
using CFM = Business.Data.Custom_field_master;
using DevExpress.Xpf.ConditionalFormatting;
using DevExpress.XtraPrinting.BarCode;
using static InventoryPlus.GeneralSettings.PropertySettings;
using DevExpress.Xpf.Grid.LightweightEditors;
using InventoryPlus.ViewModel;
using System.Windows.Markup;

namespace InventoryPlus.Views
{
    public partial class SalesEntry : Page, IDisposable, IComponentConnector, IStyleConnector
    {
        /// <summary>
        /// ResetSalesState is awaited before the labels and visibility are adjusted, so
        /// ApplyRoleBasedVisibility always runs on the state left after the reset.
        /// </summary>
        public async Task InitializeUIElementsAsync()
        {
            // When the page is not a popup, the close button keeps the visibility set in XAML.
            if (IsPopupWindow) btnClose.Visibility = Visibility.Visible;
            await ResetSalesState();
            ApplyRoleBasedVisibility();
        }

        /// <summary>
        /// The choice depends on system parameter 1 and the QuantityDecimalPlaces setting, not on a
        /// user. The parameter is read and converted again for each check.
        /// </summary>
        void ApplyRoleBasedVisibility()
        {

            // Values 2 and 3 both show the table order import group but choose different label
            // resources. Any other value changes neither control.
            if (Convert.ToInt16(Library.Utility.Instance.GetSystemParameterValue(1)) == 2)
            {
                LGImportTableOrder.Visibility = Visibility.Visible;
                layoutTableNo.Label = Application.Current.Resources["TABLEORDERWITHNUMBERLable"].ToString();

            }
            if (Convert.ToInt16(Library.Utility.Instance.GetSystemParameterValue(1)) == 3)
            {
                LGImportTableOrder.Visibility = Visibility.Visible;
                layoutTableNo.Label = Application.Current.Resources["TABLEORDERLable"].ToString();
            }
            // Only 1 or 3 quantity decimal places change the note button text. Values such as 0 or
            // 2 keep the content from XAML.
            if (GeneralSettings.PropertySettings.Instance.QuantityDecimalPlaces == 3 || GeneralSettings.PropertySettings.Instance.QuantityDecimalPlaces == 1)
            {
                btnNote.Content = Application.Current.Resources["NoteButtonLable"].ToString();
            }


        }

        /// <summary>
        /// A false IsEnable makes the listed columns read-only, and true makes them editable. The
        /// two tax columns always follow the flag. Of the discount columns, only the one chosen by
        /// EnableEditingDiscountFor is changed. For example, Discount2 unlocks ColDiscountAmount2
        /// and btnApplyNetDiscountAmount but leaves ColSalesDiscountAmount in whatever state an
        /// earlier call set.
        /// </summary>
        void SetEditingEnabled(bool IsEnable)
        {
            GridControlExtension.SetReadOnlyColumn(this.grdSales, "ColTax", IsEnable == false);
            GridControlExtension.SetReadOnlyColumn(this.grdSales, "ColSalesTaxTypeName", IsEnable == false);
            switch (GeneralSettings.PropertySettings.Instance.EnableEditingDiscountFor)
            {
                case ItemDiscountType.Discount1:

                    GridControlExtension.SetReadOnlyColumn(this.grdSales, "ColSalesDiscountAmount", IsEnable == false);

                    btnApplyNetDiscountPer.IsEnabled = IsEnable;
                    break;
                case ItemDiscountType.DiscountRatio:

                    GridControlExtension.SetReadOnlyColumn(this.grdSales, "ColSalesDiscountRatio", IsEnable == false);
                    break;
                case ItemDiscountType.Discount2:

                    GridControlExtension.SetReadOnlyColumn(this.grdSales, "ColDiscountAmount2", IsEnable == false);

                    btnApplyNetDiscountAmount.IsEnabled = IsEnable;
                    break;
                // Any other discount setting changes no discount column and no net discount
                // button.
                default:
                    break;
            }
            // The button caption follows the current flag, so it switches with each call.
            if (IsEnable)
            {
                this.btnResetPermission.Content = Application.Current.Resources["ResetPermissionButton"].ToString();
            }
            else
            {
                this.btnResetPermission.Content = Application.Current.Resources["ResetPermissionLabelReset"].ToString();
            }

            // The unit price column is touched only while the role flag is set, and is then
            // locked or made editable with IsEnable like the columns above.
            if (EnableSellingPriceValidationRole)
            {
                 GridControlExtension.SetReadOnlyColumn(this.grdSales, "ColUnitPrice", IsEnable == false);

            }
            // The layout edit and save buttons follow the same flag, so layouts can only be
            // changed while editing is enabled.
            this.btnEditScreenLayout.IsEnabled = IsEnable;
            this.btnSaveScreenLayout.IsEnabled = IsEnable;
        }

        /// <summary>
        /// Custom field numbers 1, 4, 7, 8 and 9 map in that order to the Dim1 to Dim5 caption
        /// labels. A number with no entry leaves its label unchanged. The labels are found by name
        /// in the grid's visual tree, so that tree must already contain them when this runs.
        /// </summary>
        void ApplyCustomFieldRules()
        {
            // An empty collection gives null here, the same as no match, so its label is not
            // shown.
            var dim1 = ViewModel2.CustomfieldSalesDetailsColl.Count > 0 ? ViewModel2.CustomfieldSalesDetailsColl
                             .FirstOrDefault(x => x.custom_field_no == 1) : null;
            if (dim1 != null)
            {
                this.grdSales.FindVisualDescendantByName("LblColDim1Caption").Visibility = Visibility.Visible;
                this.grdSales.FindVisualDescendantByName("LblColDim1Caption").BindingValue(TextBlock.TextProperty, dim1.dimesion_name);
            }
            var dim2 = ViewModel2.CustomfieldSalesDetailsColl.Count > 0 ? ViewModel2.CustomfieldSalesDetailsColl
                             .FirstOrDefault(x => x.custom_field_no == 4) : null;
            if (dim2 != null)
            {
                this.grdSales.FindVisualDescendantByName("LblColDim2Caption").Visibility = Visibility.Visible;
                this.grdSales.FindVisualDescendantByName("LblColDim2Caption").BindingValue(TextBlock.TextProperty, dim2.dimesion_name);
            }
            var dim3 = ViewModel2.CustomfieldSalesDetailsColl.Count > 0 ? ViewModel2.CustomfieldSalesDetailsColl
                             .FirstOrDefault(x => x.custom_field_no == 7) : null;
            if (dim3 != null)
            {
                this.grdSales.FindVisualDescendantByName("LblColDim3Caption").Visibility = Visibility.Visible;
                this.grdSales.FindVisualDescendantByName("LblColDim3Caption").BindingValue(TextBlock.TextProperty, dim3.dimesion_name);
            }
            var dim4 = ViewModel2.CustomfieldSalesDetailsColl.Count > 0 ? ViewModel2.CustomfieldSalesDetailsColl
                             .FirstOrDefault(x => x.custom_field_no == 8) : null;
            if (dim4 != null)
            {
                this.grdSales.FindVisualDescendantByName("LblColDim4Caption").Visibility = Visibility.Visible;
                this.grdSales.FindVisualDescendantByName("LblColDim4Caption").BindingValue(TextBlock.TextProperty, dim4.dimesion_name);
            }
            var dim5 = ViewModel2.CustomfieldSalesDetailsColl.Count > 0 ? ViewModel2.CustomfieldSalesDetailsColl
                             .FirstOrDefault(x => x.custom_field_no == 9) : null;
            if (dim5 != null)
            {
                this.grdSales.FindVisualDescendantByName("LblColDim5Caption").Visibility = Visibility.Visible;
                this.grdSales.FindVisualDescendantByName("LblColDim5Caption").BindingValue(TextBlock.TextProperty, dim5.dimesion_name);
            }
        }

        /// <summary>
        /// Despite its name, this handler saves the grid's current layout and does not load
        /// anything. It stores the layout under id 4, which is the record that SaveLayoutsAndExit
        /// clears and RestoreSavedLayouts reads.
        /// </summary>
        void LoadGridLayoutFromFile(object sender, RoutedEventArgs e)
        {
             this.gvSales.DestroyCustomization();
             Stream stream = new MemoryStream();
             this.grdSales.SaveLayoutToStream(stream);
             // SaveLayoutToStream leaves the position at the end, so the stream must be rewound
             // before the read below can return anything.
             stream.Seek(0, SeekOrigin.Begin);
             if (stream != null)
             {
                 if (this.ViewModel2.GridLayout == null)
                 {
                     this.ViewModel2.GridLayout = new Layout_Info();
                     this.ViewModel2.GridLayout.layout_Id = 4;
                 }
                 // The text read back is stored as UTF-8 bytes. RestoreSavedLayouts passes these
                 // bytes straight to RestoreLayoutFromStream.
                 this.ViewModel2.GridLayout.layout_content = Encoding.UTF8.GetBytes(stream.ReadToEnd());
                 Library.Utility.Instance.SaveLayout(this.ViewModel2.GridLayout);
             }
        }

        /// <summary>
        /// The screen layout is written as XML under id 12, then every stored layout is applied
        /// again right away.
        /// </summary>
        void SaveScreenLayoutToFile()
        {
            this.gvSales.DestroyCustomization();
            MemoryStream stream = new MemoryStream();
            XmlWriter writer = XmlWriter.Create(stream);
            this.lcSales.WriteToXML(writer);
            // Closing the writer flushes its buffered XML into the stream. Calling ToArray before
            // this could miss the end of the document.
            writer.Close();
            if (this.ViewModel2.ScreenLayout == null)
            {
                this.ViewModel2.ScreenLayout = new Layout_Info();
                this.ViewModel2.ScreenLayout.layout_Id = 12;
            }
            // ToArray copies the whole buffer no matter where the position is, so no rewind is
            // needed here, unlike the grid layout.
            this.ViewModel2.ScreenLayout.layout_content = stream.ToArray();
            Library.Utility.Instance.SaveLayout(this.ViewModel2.ScreenLayout);
            RestoreSavedLayouts();
        }

        /// <summary>
        /// Both layout records are saved with null content, so RestoreSavedLayouts skips them
        /// later. The control customization is replaced with an empty JSON object. After that,
        /// AppStartup.DisposeAll runs and, unless this is a popup, the page navigates to Home.
        /// </summary>
        void SaveLayoutsAndExit()
        {
            this.pendingLayoutPosition = -1;
            if (this.ViewModel2.GridLayout == null)
            {
                this.ViewModel2.GridLayout = new Layout_Info();
                this.ViewModel2.GridLayout.layout_Id = 4;
            }
            this.ViewModel2.GridLayout.layout_content = null;
            Library.Utility.Instance.SaveLayout(this.ViewModel2.GridLayout);

            if (this.ViewModel2.ScreenLayout == null)
            {
                this.ViewModel2.ScreenLayout = new Layout_Info();
                this.ViewModel2.ScreenLayout.layout_Id = 12;
            }
            this.ViewModel2.ScreenLayout.layout_content = null;
            Library.Utility.Instance.SaveLayout(this.ViewModel2.ScreenLayout);

            // "{}" is an empty JSON object, so no stored setting such as a default search menu
            // remains.
            this.ViewModel2.ControlCustomization.UserControls = "{}";
            this.ViewModel2.SaveControlCustomization();
            AppStartup.DisposeAll();

            // A popup page stays where it is, and only a hosted page navigates away.
            if (!IsPopupWindow)
            {
                System.Windows.Navigation.NavigationService.GetNavigationService(this).Navigate(new Home());
            }

         }
        /// <summary>
        /// Restores in this order: screen layout, grid layout, then control customization. The
        /// screen and grid steps each have their own catch, so bad content in one does not stop the
        /// next. Any other exception, such as invalid JSON, skips the remaining steps and is logged
        /// at Debug level.
        /// </summary>
        private void RestoreSavedLayouts()
        {
            try
            {
               
                if (this.ViewModel2.ScreenLayout != null)
                {
                    if (this.ViewModel2.ScreenLayout.layout_content != null)
                    {
                        try
                        {
                            XmlDocument xmlDocument = new XmlDocument();
                            // The stored bytes are turned into a string and parsed fully into a
                            // DOM. An XmlNodeReader over that DOM then feeds RestoreLayout.
                            xmlDocument.LoadXml(Library.Utility.Instance.GetString(this.ViewModel2.ScreenLayout.layout_content));
                            XmlReader backupScreenLayout = new XmlNodeReader(xmlDocument);
                            this.lcSales.RestoreLayout(backupScreenLayout);

                            // After the restore, each check looks for named elements in the
                            // layout's visual tree. When none is found, the matching data source
                            // is bound again. For example, with no element named
                            // DXSelectAllComboBoxEdit, the product list is reloaded.
                            if (this.lcSales.FindVisualDescendants<FrameworkElement>().Count(s => s.Name == "DXSelectAllComboBoxEdit") == 0)
                            {
                                // .Result blocks the calling thread until all products are loaded.
                                this.dspLinqItemImageSource.ListSource = this.ViewModel2.LoadAllProductsForQuickLink().Result;
                                this.dspLinqItemImageSource.Refresh();
                            }

                            if (this.lcSales.FindVisualDescendants<FrameworkElement>().Count(s => s.Name == "DXMultiColumnComboBoxEdit") == 0)
                            {
                                this.dspLinqBundleItemsSource.ListSource = this.ViewModel2.ItemBundleCollection;
                                this.dspLinqBundleItemsSource.Refresh();
                            }
                            if (this.lcSales.FindVisualDescendants<FrameworkElement>().Count(s => s.Name == "DXSearchComboBox") == 0)
                            {
                                this.cmbCustomers.ItemsSource = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl;
                            }
                        }
                        catch
                        {
                        }
                    }
                }

                if (this.ViewModel2.GridLayout != null)
                {
                    if (this.ViewModel2.GridLayout.layout_content != null)
                    {
                        try
                        {
                            // Invalid grid content is ignored, and the grid keeps its current
                            // layout.
                            this.grdSales.RestoreLayoutFromStream(new MemoryStream(this.ViewModel2.GridLayout.layout_content));
                        }
                        catch (Exception ex)
                        {
                        }
                    }
                }
                if (this.ViewModel2.SalesScreenControls != null)
                {
                    // The record's bytes are read as UTF-8 JSON. Null content makes GetString
                    // throw, and the outer catch logs that.
                    string userControl = Encoding.UTF8.GetString(this.ViewModel2.SalesScreenControls.layout_content);
                    this.ViewModel2.ControlCustomization = JsonConvert.DeserializeObject(userControl);

                    // The search type button changes only when a default menu was stored.
                    // ApplySearchType receives the string form of that value.
                    if (this.ViewModel2.ControlCustomization.btnDefaultMenu != null)
                    {
                        
                        this.btnChangeSearchType.CommandParameter = this.ViewModel2.ControlCustomization.btnDefaultMenu;
                        ApplySearchType(this.btnChangeSearchType.CommandParameter.ToString());
                    }
                   
                }
            }
            catch (Exception e)
            {
                logger.Debug(e);
            }
        }


    }
}
