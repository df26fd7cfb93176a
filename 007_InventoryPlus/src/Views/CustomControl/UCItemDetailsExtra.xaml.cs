/*
 * Backs an item-details panel whose data context is an item-details view model taken from a
 * factory. When it loads, it hides or shows parts of the form according to two POS settings, fills
 * the party combo with the view model's traders, and enables a check box for users holding a
 * stock-verified right. A picked image is turned into bytes, resized and compressed, then stored
 * on the selected item. Grid cell validation keeps compound-unit rows free of duplicate units and
 * holds their conversion to the unit type's multiplier.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.CustomControl
{
    /// <summary>
    /// Interaction logic for UCItemDetailsExtra.xaml
    /// </summary>
    public partial class UCItemDetailsExtra : UserControl
    {
        public UCItemDetailsExtra()
        {
            InitializeComponent();
            Loaded += UCItemDetailsExtra_Loaded;
            // Vm is created and set as DataContext here, before Loaded can fire, because the
            // Loaded handler calls into it.
            this.Vm = InventoryPlus.ViewModel.ViewModelFactory.GetItemDetailsViewModel();
            this.DataContext = Vm;
            btnSelectImage.EditValueChanged += BtnSelectImage_EditValueChanged;
        }
        public InventoryPlus.ViewModel.ItemDetailsViewModel Vm { get; private set; }
        private void UCItemDetailsExtra_Loaded(object sender, RoutedEventArgs e)
        {
            // A setting of 1 collapses the free-quantity row by giving it zero height; locations
            // are shown only when their setting is exactly 1.
            if (DLL.Various.GetPosCustomField(DatabaseCode) == 1)
                rowfreeQuantityManage.Height = new GridLength(0);

            if (DLL.Various.GetPosShowLocations(DatabaseCode) != 1)
            {
                lblLocations.Visibility = Visibility.Collapsed;
                cmbLocations.Visibility = Visibility.Collapsed;                
            }
            // Traders are loaded first so that the combo box is bound to TranderColl as it stands
            // after that call.
            Vm.GetAllTraders();
            cmbParty.ItemSource = Vm.TranderColl;
            // Either right is enough; otherwise the check box keeps whatever enabled state the
            // markup gives it.
            if (InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.ViewStockVerified) || InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.SetStockVerified))
                chkDisabled.IsEnabled = true;
        }
        private void BtnSelectImage_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            try
            {
                // Clearing the editor clears the stored image too; nothing is stored when no item
                // is selected.
                if (e.NewValue == null)
                {
                    if (Vm.SelectedItem != null)
                        Vm.SelectedItem.Image = null;
                    return;
                }

                byte[] imageBytes = null;
                object value = e.NewValue;
                // Raw bytes are taken as they are, a BitmapSource is compressed by the image
                // utility, and a System.Drawing image is saved to memory as JPEG; any other value
                // leaves imageBytes null, so the item is not changed.
                if (value is byte[] realBytes)
                    imageBytes = realBytes;
                else if (value is System.Windows.Media.Imaging.BitmapSource bmpSrc)
                    imageBytes = InventoryPlus.Library.ImageUtility.BitmapSourceToCompressedByteArray(bmpSrc);
                else if (value is System.Drawing.Image drawingImg)
                {
                    using var ms = new System.IO.MemoryStream();
                    drawingImg.Save(ms, DevExpress.Drawing.DXImageFormat.Jpeg);
                    imageBytes = ms.ToArray();
                }

                if (imageBytes != null && imageBytes.Length > 0)
                {
                    // All three paths end in this one resize-and-compress step, so the item
                    // receives the compressed bytes.
                    byte[] compressed = InventoryPlus.Library.ImageUtility.ResizeAndCompressImage(imageBytes);
                    if (Vm.SelectedItem != null)
                        Vm.SelectedItem.Image = compressed;
                }
            }
            catch (Exception)
            {
                // If processing throws and the editor supplied raw bytes, those bytes are stored
                // uncompressed instead.
                if (e.NewValue is byte[] imageBytes)
                {
                    if (Vm.SelectedItem != null)
                        Vm.SelectedItem.Image = imageBytes;
                }
            }
        }
        //only for compund unit
        private void gvCompoundUnit_ValidateCell(object sender, DevExpress.Xpf.Grid.GridCellValidationEventArgs e)
        {
            // The duplicate check runs first; after it, only the first matching rule of the three
            // below applies, and each applies only to rows that are not the new-item row. Example:
            // with a unit type multiplier of 12 and a typed conversion of 10, the third rule sets
            // Conversion back to 12 and reports "12 is actual multiplier".
            Business.Data.Item_uom uom = e.Row as Business.Data.Item_uom;
            var itemUoms = Vm.ItemUom.Where(s => s.Unit_type_Code == uom.Unit_type_Code).ToList();
            // Check for duplicates
            if (e.Source.GetCellValue(e.Cell.RowHandle, DevExpress.Xpf.Grid.GridControl.IsNewItemRowColumnName).Equals(false) && itemUoms != null)
            {
                // Any other row whose unit code matches counts; the row being edited does not.
                if (null != itemUoms.FirstOrDefault(s => !ReferenceEquals(s, uom) && s.Unit_type_Code == uom.Unit_type_Code) && e.Cell.Row is Business.Data.Item_uom x)
                {
                    // A duplicate row has its conversion zeroed and the edited cell set to false
                    // before it is flagged.
                    x.Conversion = 0;
                    e.Source.SetCellValue(e.Cell.RowHandle, e.Column, false);
                    e.IsValid = false;
                    e.ErrorContent = "UOM already exist.";
                }
            }
            if (e.Source.GetCellValue(e.Cell.RowHandle, DevExpress.Xpf.Grid.GridControl.IsNewItemRowColumnName).Equals(false) && null != uom && uom.Conversion <= 0)
            {
                e.Source.SetCellValue(e.Cell.RowHandle, e.Column, 0);
                e.IsValid = false;
                e.ErrorContent = "Conversion must be greater than zero.";
            }
            else if (e.Source.GetCellValue(e.Cell.RowHandle, DevExpress.Xpf.Grid.GridControl.IsNewItemRowColumnName).Equals(false) && Vm.SelectedItem.Unit_Code == uom.Unit_type_Code)
            {
                // A row whose unit equals the item's own unit is forced to a conversion of 1 and
                // rejected.
                uom.Conversion = 1;
                e.Source.SetCellValue(e.Cell.RowHandle, e.Column, true);
                e.IsValid = false;
                e.ErrorContent = "Item can not be the smallest unit in the compound unit.";
            }
            else if (e.Source.GetCellValue(e.Cell.RowHandle, DevExpress.Xpf.Grid.GridControl.IsNewItemRowColumnName).Equals(false) && null != uom && uom.Unit_type != null)
            {
                if (uom.Conversion != Convert.ToDecimal(uom.Unit_type.Multiplyier))
                {
                    uom.Conversion = Convert.ToDecimal(uom.Unit_type.Multiplyier);
                    e.Source.SetCellValue(e.Cell.RowHandle, e.Column, true);
                    e.IsValid = false;
                    e.ErrorContent = $"{uom.Conversion} is actual multiplier";
                }

                else if (uom.Conversion <= 0)
                {
                    e.Source.SetCellValue(e.Cell.RowHandle, e.Column, 0);
                    e.IsValid = false;
                    e.ErrorContent = "Conversion must be greater than zero.";
                }
            }
        }
    }
}
