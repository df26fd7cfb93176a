// Stand-in for the DevExpress list box base classes (XtraEditors BaseListBoxControl, BaseImageListBoxControl)
// and the HTML-template value context of list box items (XtraEditors.ViewInfo.ListBoxHtmlContext). Written
// from the callers in part 006_DevExpressXtraEditors. A list box lists its Items, or the
// rows of its DataSource; an image list box also gives each item's image.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;

namespace DevExpress.XtraEditors
{
    public class ImageListBoxItem
    {
        public ImageListBoxItem() { }
        public ImageListBoxItem(object value) : this(value, -1) { }
        public ImageListBoxItem(object value, int imageIndex) { Value = value; ImageIndex = imageIndex; }
        public object Value { get; set; }
        public int ImageIndex { get; set; } = -1;
        public string Description { get; set; }
        public override string ToString() => Description ?? Convert.ToString(Value);
    }

    public abstract class BaseListBoxControl : System.Windows.Forms.Control
    {
        object dataSource;
        public List<object> Items { get; } = new List<object>();
        public object DataSource { get => dataSource; set { dataSource = value; } }
        public string DisplayMember { get; set; }
        public string ValueMember { get; set; }

        IList Source
        {
            get
            {
                switch (dataSource)
                {
                    case null: return Items;
                    case DataTable t: return t.DefaultView;
                    case IListSource ls: return ls.GetList();
                    case IList l: return l;
                    case IEnumerable e: return e.Cast<object>().ToList();
                    default: return new[] { dataSource };
                }
            }
        }

        /// <summary>The item (or data source row) at that index; null outside the list.</summary>
        public object GetItem(int index)
        {
            var s = Source;
            return index >= 0 && index < s.Count ? s[index] : null;
        }

        /// <summary>A field of the item at that index: a column of a data row, or a property of an object.</summary>
        public object GetItemField(int index, string fieldName)
        {
            var item = GetItem(index);
            if (item == null || string.IsNullOrEmpty(fieldName)) return null;
            if (item is DataRowView drv) return drv.Row.Table.Columns.Contains(fieldName) ? drv[fieldName] : null;
            var pd = TypeDescriptor.GetProperties(item).Find(fieldName, true);
            return pd?.GetValue(item);
        }
    }

    public class BaseImageListBoxControl : BaseListBoxControl
    {
        /// <summary>Images the items' ImageIndex picks from (an ImageList, or a list of images).</summary>
        public object ImageList { get; set; }
        public string ImageMember { get; set; }
        public string ImageIndexMember { get; set; }

        /// <summary>The image of the item at that index: its ImageMember value, or the ImageList image its index picks.</summary>
        public Image GetItemImage(int index)
        {
            if (!string.IsNullOrEmpty(ImageMember))
            {
                var v = GetItemField(index, ImageMember);
                if (v is Image img) return img;
                if (v is byte[] bytes && bytes.Length > 0) return Image.FromStream(new MemoryStream(bytes));
                return null;
            }
            int imageIndex = -1;
            if (!string.IsNullOrEmpty(ImageIndexMember)) imageIndex = Convert.ToInt32(GetItemField(index, ImageIndexMember) ?? -1);
            else if (GetItem(index) is ImageListBoxItem item) imageIndex = item.ImageIndex;
            if (imageIndex < 0) return null;
            IList images = ImageList is System.Windows.Forms.ImageList il ? (IList)il.Images : ImageList as IList;
            return images != null && imageIndex < images.Count ? images[imageIndex] as Image : null;
        }
    }
}

namespace DevExpress.XtraEditors.ViewInfo
{
    /// <summary>Gives the values an item's HTML template shows: the fields of the list box item.</summary>
    public class ListBoxHtmlContext
    {
        public ListBoxHtmlContext(BaseListBoxControl control) { Control = control; }
        protected BaseListBoxControl Control { get; }
        protected virtual object GetHtmlValue(int rowIndex, string fieldName) => Control?.GetItemField(rowIndex, fieldName);
    }
}
