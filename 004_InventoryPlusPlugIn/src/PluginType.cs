namespace InventoryPlusPlugIn
{
    /// <summary>
    /// What a plug-in offers; a plug-in lists its kinds in <see cref="IVisualPlugin.PluginTypes"/> and the program picks plug-ins by them.
    /// </summary>
    public enum PluginType
    {
        Any,
        Main,
        Report,
        TallyIntegration,
        ISMSSendPlugin,
        EmailService,
        RewardPoints,
        SalesInvoiceClose,
        SalesInvoiceCancel,
        BillEstimation,
        ListPlugin,
        Processor
    }
}
