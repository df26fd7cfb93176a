namespace InventoryPlus.Reports
{
    /// <summary>
    /// The type start-up registers with the report registry (ReportRegistry.Register(typeof(InventoryPlusReports))):
    /// it names this assembly as the one whose report classes (XtraReport layouts) the report loader resolves.
    /// </summary>
    public sealed class InventoryPlusReports
    {
        public static System.Reflection.Assembly ReportAssembly => typeof(InventoryPlusReports).Assembly;
    }
}
