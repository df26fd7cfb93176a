using InventoryPlusPlugIn;

namespace InventoryPlus
{
    public class LicenseItem : ILicense
    {
        #region Properties
        public string Description { get; set; }
        public int PurchasedItems { get; set; }
        /// <summary>
        /// ItemRate starts at zero unless a caller sets it.
        /// </summary>
        public double ItemRate { get; set; } = 0;
        #endregion
    }
}
