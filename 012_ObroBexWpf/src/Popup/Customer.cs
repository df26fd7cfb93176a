namespace ObroBex.Wpf.Popup
{
    /// <summary>Header of a customer statement (CariEkstreRaporPopup): the customer card's identity and contact fields.</summary>
    public class Customer
    {
        public int Id { get; set; }
        public string Code { get; set; }
        public string Name { get; set; }
        public string Address { get; set; }
        public string Phone { get; set; }
        public string TaxOffice { get; set; }
        public string TaxNumber { get; set; }
    }

    /// <summary>One statement line of CariEkstreRaporPopup's transaction lists (the lists are declared, no member is read).</summary>
    public class CustomerTransaction
    {
    }
}
