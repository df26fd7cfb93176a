// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Price_Informations
    {
        public bool Archived { get; set; }
        public DateTime? Creation_Date { get; set; }
        public long Creator_Id { get; set; }
        public string Currency { get; set; }
        public long Id { get; set; }
        public string Name { get; set; }
        public long PriceId { get; set; }
        public long PriceInformationId { get; set; }
        public string PriceName { get; set; }
        public long Price_Informations_Id { get; set; }
        public long Price_info_id { get; set; }
        public bool is_default { get; set; }
        public long item_rate_id { get; set; }
        public long price_id { get; set; }
    }
}
