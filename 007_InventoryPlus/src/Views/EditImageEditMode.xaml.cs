/*
 * Hosts an image editor in a themed dialog that starts with the image passed to the constructor.
 * The caller reads the edited result back through ImageSource. A separator and OK and Cancel
 * buttons are added to the editor's menu. Their commands set DialogResult and close the window, so
 * a caller that opened it with ShowDialog gets true or false.
 */
using DevExpress.Mvvm;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Markup;
using System.Windows.Media;

namespace InventoryPlus.Views
{
    public partial class EditImageEditModeWindow : ThemedWindow
    {
        public EditImageEditModeWindow(ImageSource imageSource)
        {
            this.InitializeComponent();
            this.ImageEdit.ImageSource = imageSource;
        }
        public ImageSource ImageSource
        {
            get
            {
                return this.ImageEdit.ImageSource;
            }
        }
        /// <summary>
        /// Runs when the editor builds its edit menu; anything appended here appears after the
        /// editor's own tools.
        /// </summary>
        private void OnCustomEditMenuItems(object sender, CustomEditMenuItemsEventArgs e)
        {
            e.MenuItems.Add(new ImageEditSeparatorToolInfo());

            ICollection<ImageEditToolInfoBase> items = e.MenuItems;
            ImageEditToolButtonInfo infoButton = new ImageEditToolButtonInfo();
            infoButton.ButtonContent = "Ok";
            infoButton.Text = ResourceHelper.Translate(EditorStringId.OK);
            // Setting DialogResult needs the window to have been opened with ShowDialog; true
            // makes ShowDialog return true to the caller.
            infoButton.Command = new DelegateCommand(() => { this.DialogResult = true; this.Close(); });
            items.Add(infoButton);

            items = e.MenuItems;
            infoButton = new ImageEditToolButtonInfo();
            infoButton.ButtonContent = "Cancel";
            infoButton.Text = ResourceHelper.Translate(EditorStringId.Cancel);
            infoButton.Command = new DelegateCommand(new System.Action(this.HandleCancel));
            items.Add(infoButton);
        }

        /// <summary>
        /// The Cancel path sets DialogResult to false, so ShowDialog returns false.
        /// </summary>
        void HandleCancel()
        {
            this.DialogResult = false;
            this.Close();
        }

    }
}
