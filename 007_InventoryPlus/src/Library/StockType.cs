/*
 * Holds the one-letter code for each kind of stock movement, such as purchases, sales and their
 * returns.
 */
namespace InventoryPlus.Library
{
    public static partial class StockType
    {
        public const string Opening_Balance = "O";
        public const string Purchase = "P";
        public const string Purchase_Return = "R";
        public const string Sales = "S";
        public const string Sales_Return = "C";
        public const string Stock_Journal = "I";
    }
}
