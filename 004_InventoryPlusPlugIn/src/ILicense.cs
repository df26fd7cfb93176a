namespace InventoryPlusPlugIn
{
    /// <summary>One licensed item: what it is, how many were bought and at what rate.</summary>
    public interface ILicense
    {
        string Description { get; set; }
        int PurchasedItems { get; set; }
        double ItemRate { get; set; }
    }
}
