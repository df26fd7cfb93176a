/*
 * Supplies values to HTML item templates of an image list box, answering the image field with the
 * row's item image and passing every other field name to the base list box context.
 */
using DevExpress.Utils;
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors.ViewInfo {
    class ImageListBoxHtmlContext : ListBoxHtmlContext {
        const string _imageMember = "imagemember";
        DevExpress.XtraEditors.BaseImageListBoxControl ImageListBox {
            get;
        }
        public ImageListBoxHtmlContext(DevExpress.XtraEditors.BaseListBoxControl control) : base(control) {
            ImageListBox = control as DevExpress.XtraEditors.BaseImageListBoxControl;
        }
        protected override object GetHtmlValue(int rowIndex, string fieldName) {
            // The field name is lowercased before comparing, so "ImageMember" and "IMAGEMEMBER"
            // both match.
            if(string.Equals(fieldName.ToLower(), _imageMember)) {
                return ImageListBox.GetItemImage(rowIndex);
            }
            return base.GetHtmlValue(rowIndex, fieldName);
        }
    }
}
