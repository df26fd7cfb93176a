using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Helpers;
using DevExpress.XtraEditors.ViewInfo;
using Xunit;

namespace DevExpressParts.Tests
{
    public class XtraEditorsPartsTests
    {
        [Fact]
        public void WrapItemBindsTheItemAndNullGivesNoSource()
        {
            var item = new List<string> { "a", "b" };

            BindingSource source = DataSourceHelper.WrapItem(item);

            Assert.Same(item, source.DataSource);
            Assert.Equal(2, source.Count);
            Assert.Null(DataSourceHelper.WrapItem(null));
        }

        [Fact]
        public void IsValidAcceptsListsAndTypesButNotPlainObjects()
        {
            Assert.True(DataSourceHelper.IsValid(new DataTable()));
            Assert.True(DataSourceHelper.IsValid(typeof(string)));
            Assert.True(DataSourceHelper.IsValid(null));
            Assert.False(DataSourceHelper.IsValid(new object()));
        }

        class Guest
        {
            public string Name { get; set; }
            public Image Photo { get; set; }
        }

        class Probe : ImageListBoxHtmlContext
        {
            public Probe(BaseListBoxControl control) : base(control) { }
            public object Value(int row, string field) => GetHtmlValue(row, field);
        }

        [Fact]
        public void HtmlValueOfTheImageMemberIsTheItemImageAndOtherFieldsComeFromTheItem()
        {
            var photo = new Bitmap(2, 2);
            var list = new BaseImageListBoxControl
            {
                DataSource = new List<Guest> { new Guest { Name = "Ali" }, new Guest { Name = "Sara", Photo = photo } },
                ImageMember = "Photo"
            };
            var context = new Probe(list);

            Assert.Same(photo, context.Value(1, "ImageMember"));
            Assert.Equal("Sara", context.Value(1, "Name"));
        }
    }
}
