// The item's and the parties' descriptive details the sales invoice print reads (SalesViewModel.PrintSalesBill):
// written from those readers; the company schema keeps no columns for them.
namespace Business.Data
{
    public partial class Item_class { public string Class_name { get; set; } }

    public partial class Item_model { public string Model_name { get; set; } }

    public partial class Item_style { public string Style_name { get; set; } }

    /// <summary>The item's state of origin.</summary>
    public partial class Item_state
    {
        public string State_name { get; set; }
        public string Superior_state { get; set; }
        public string State_code { get; set; }
        public string Item_short_code { get; set; }
    }

    public partial class Address
    {
        public string Street1 { get; set; }
        public string Street2 { get; set; }
        public Locations Location_id { get; set; } = new Locations();
    }

    /// <summary>A location with its postal address (a party's, or the location goods are supplied from).</summary>
    public partial class AddressLocation
    {
        public Address Address { get; set; } = new Address();
    }

    public partial class Item_Category
    {
        [Dapper.NotMapped] public string Category_name { get => Name; set => Name = value; }

        /// <summary>An item's category where a text is wanted (the purchase print looks it up and shows it): its name.</summary>
        public static implicit operator string(Item_Category category) => category?.Name;
    }
}
