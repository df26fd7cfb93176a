// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class BarcodeSticker
    {
        public string BarCode { get; set; }
        public string BarCodeBindingTop { get; set; }
        public Business.Data.Items Item { get; set; }
        public long ItemId { get; set; }
        public string ItemName { get; set; }
        public string NoOfLabel { get; set; }
        public long PrintCount { get; set; }
        public DateTime? PrintDate { get; set; }
        public long PrintLabelSettingsId { get; set; }
        public DateTime? PrintTime { get; set; }
    }
}
