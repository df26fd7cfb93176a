// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:StaticHolder163   sites: 
partial class StaticHolder163 {
    public static bool abim(decimal fraction, decimal zero) => default;   // NumberToWordsConverter.cs:23
    public static bool CompareAmount(decimal arg0, decimal zero) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:388
}
