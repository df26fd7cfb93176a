/*
 * Edits sales quick link records through a view model that comes from a factory and is set as the
 * window's DataContext. On load, and after New, Delete or Save, the window focuses the name box
 * and replaces the selection with a fresh record holding a default picture read from disk. Delete
 * and Save first check the ManageDatabase right and ask for confirmation, then call Vm.Save with
 * Del or Upd. Pictures chosen in the image editor are turned into a byte array, resized and
 * compressed, and stored on the selected record.
 */
namespace InventoryPlus.Views
{
    using Business.Data;
    using DevExpress.Xpf.Editors;
    using InventoryPlus.Library;
    using ModelBase;
    using System;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.IO;
    using System.Text;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Media.Imaging;

    /// <summary>
    /// Interaction logic for SalesQuickLink.xaml.
    /// </summary>
    public partial class SalesQuickLink : DevExpress.Xpf.Core.ThemedWindow
    {
        /// <summary>
        /// Set once in the constructor; every handler reads and replaces its
        /// SelectedSalesQuicklink, and the XAML bindings see it through DataContext.
        /// </summary>
        public InventoryPlus.ViewModel.SalesQuickLinkModel Vm { get; private set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="SalesQuickLink" /> class.
        /// </summary>
        public SalesQuickLink()
        {
            InitializeComponent();
            // Picture edits go to ImgItem_EditValueChanged, which writes into
            // Vm.SelectedSalesQuicklink.
            this.imgItem.EditValueChanged += this.ImgItem_EditValueChanged;
            this.Vm = ViewModel.ViewModelFactory.GetSalesQuickLinkModel();
            this.DataContext = this.Vm;
            // Loading content and creating the first blank record wait until the Loaded event.
            this.Loaded += this.OnLoaded;
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // Content loads first, and ForceIntoView then replaces whatever is selected with a
            // blank record.
            this.Vm.LoadContent();

            this.ForceIntoView();
        }

        private void BtnNew_Click(object sender, RoutedEventArgs e)
        {
            this.ForceIntoView();
        }

        private void ForceIntoView()
        {
            // The path is the application base directory joined with a name from ResourceTable key
            // 61990. If the file is missing, ReadAllBytes throws before the selection changes.
            byte[] defaultPicture = File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ResourceTable.GetString(61990)));

            this.cmbName.Focus();

            // The new record has only PictureFile set, so any earlier selection is dropped from
            // the editor.
            sales_quicklink quicklink = new sales_quicklink();
            quicklink.PictureFile = defaultPicture;
            this.Vm.SelectedSalesQuicklink = quicklink;
        }

        private void BtnDelete_Click(object sender, RoutedEventArgs e)
        {
            // Returns silently when nothing is selected or the selection has a null Name.
            if (this.Vm.SelectedSalesQuicklink == null)
            {
                return;
            }

            if (this.Vm.SelectedSalesQuicklink.Name == null)
            {
                return;
            }

            // The permission check comes before the confirmation, so a user without the right is
            // never asked to confirm.
            if (!AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.ManageDatabase))
            {
                MessageBox.Show("Sorry you do not have permission to do this.!", "InventoryPlus", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            // The dialog's default result is No, so closing it or pressing Enter does not delete.
            if (MessageBox.Show("Click yes if sure you want to delete the selected record - '" + this.cmbName.Text, "Quick Link - Message", MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No)
            {
                return;
            }

            // After the delete, ForceIntoView resets the form to a blank record.
            this.Vm.Save(DBAction.Del);
            MessageBox.Show("The selected record has been deleted.", "Quick Link - Message");
            this.ForceIntoView();
        }

        private void BtnSave_Click(object sender, RoutedEventArgs e)
        {
            bool canManageDatabase = AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.ManageDatabase);

            if (canManageDatabase == false)
            {
                System.Windows.MessageBox.Show("Sorry you do not have permission to do this.!", "InventoryPlus", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            // Only existing records are updated here. A selection whose QuicklinkId is 0 is
            // refused with a warning.
            if (this.Vm.SelectedSalesQuicklink.QuicklinkId == 0)
            {
                System.Windows.MessageBox.Show("Sorry you cannot save, because there is no record selected!", "InventoryPlus", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            if (MessageBox.Show("Click yes if sure you want to save the changes to selected record - '" + this.cmbName.Text, "InventoryPlus", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
            {
                return;
            }

            // After the update, the form is reset to a blank record.
            this.Vm.Save(DBAction.Upd);
            this.ForceIntoView();
        }

        private void BtnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void TxtText_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Guards against TextChanged firing while imageText is still null.
            if (this.imageText == null)
            {
                return;
            }

            this.imageText.Text = this.txtText.Text;
        }

        /// <summary>
        /// Accepts the editor's new value as a byte array, a BitmapSource or a
        /// System.Drawing.Image. It converts the value to bytes, then resizes and compresses the
        /// bytes before storing them on the selection.
        /// </summary>
        private void ImgItem_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            byte[] resizedImage = null;
            byte[] imageBytes = null;
            try
            {
                // Clearing the editor clears the record's picture and skips the busy check.
                if (e.NewValue == null)
                {
                    if (this.Vm.SelectedSalesQuicklink != null)
                    {
                        this.Vm.SelectedSalesQuicklink.PictureFile = null;
                    }

                    return;
                }

                UiHelper.BeginBusyCheck();

                imageBytes = null;
                imageBytes = e.NewValue as byte[];
                if (imageBytes != null)
                {
                    // A byte array is passed on unchanged to the shared resize step below.
                    resizedImage = imageBytes;
                }
                else
                {
                    var bitmapImage = e.NewValue as BitmapSource;
                    if (bitmapImage != null)
                    {
                        // A BitmapSource is compressed here with 109, 109 and then also goes
                        // through the shared resize step.
                        resizedImage = ImageUtility.BitmapSourceToCompressedByteArray(bitmapImage, 109, 109);
                    }
                    else
                    {
                        var bitmap = e.NewValue as System.Drawing.Image;
                        if (bitmap != null)
                        {
                            // A GDI image is encoded as JPEG into a memory stream to get its
                            // bytes.
                            using (MemoryStream ms = new MemoryStream())
                            {
                                bitmap.Save(ms, ImageFormat.Jpeg);
                                resizedImage = ms.ToArray();
                            }
                        }
                    }
                }

                // Only non-empty results are resized and stored. A value of any other type leaves
                // PictureFile unchanged.
                if (resizedImage != null && resizedImage.Length > 0)
                {
                    resizedImage = ImageUtility.ResizeAndCompressImage(resizedImage, 109, 109);
                    if (this.Vm.SelectedSalesQuicklink != null)
                    {
                        this.Vm.SelectedSalesQuicklink.PictureFile = resizedImage;
                    }
                }
            }
            catch (Exception)
            {
                // If any step throws, a raw byte array is stored without resizing. For the other
                // value types the picture stays as it was.
                var asArray = e.NewValue as byte[];
                if (asArray != null)
                {
                    if (this.Vm.SelectedSalesQuicklink != null)
                    {
                        this.Vm.SelectedSalesQuicklink.PictureFile = asArray;
                    }
                }
            }

            Log.Info();
        }
    }
}
