namespace InventoryPlus.Models
{
    /// <summary>
    /// Good is 0 and the default; reordering members changes stored numbers.
    /// </summary>
    public enum BackupStatus
    {
        Good,
        Warning,
        Critical,
        NotConfigured,
        InProgress,
        // the same states under the names the dashboard uses
        UpToDate = Good, Overdue = Warning, Failed = Critical
    }
}
