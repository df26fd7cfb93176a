namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// A basket line as the discount and price popups (SepetUrunIndirimPopup, SepetUrunFiyatDegistirPopup) change it:
    /// a quick-sale line (SepetItem) or a restaurant line (SepetItemRestoran).
    /// </summary>
    public interface ISepetItem
    {
        decimal BirimFiyati { get; set; }
        decimal IskontoOrani { get; set; }
        decimal IskontoTutar { get; set; }
        decimal Tutar { get; }
    }
}
