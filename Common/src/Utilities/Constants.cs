using System;
using System.Collections.Generic;
using System.Globalization;

namespace Common.Utilities
{
    /// <summary>The settings of the firm whose books are open (the program fills them on opening a company).</summary>
    public class Firm
    {
        public List<long> Branches { get; set; } = new List<long>();
        public DateTime FirstDate { get; set; }
        public long DefaultMLAccount { get; set; }
        public long DefaultHead { get; set; }
        public string[] MultiCurrency { get; set; } = new string[0];
    }

    public static partial class Constants
    {
        public static Firm CurrentFirm { get; set; } = new Firm();

        /// <summary>Holder of the global preference values (007 CallSiteHolder imports it with using static).</summary>
        public static class GlobalPreferenceValue
        {
        }

        public static Firm GetFirm() => CurrentFirm;

        public static List<long> GetBranches(Firm firm) => firm.Branches;

        /// <summary>First date of the firm's books.</summary>
        public static DateTime GetFirstDate(Firm firm) => firm.FirstDate;

        /// <summary>Account whose ledger is kept the other way round (the default ML account).</summary>
        public static long GetDefaultMLAccount(Firm firm) => firm.DefaultMLAccount;

        public static long GetDefaultHead(Firm firm) => firm.DefaultHead;

        /// <summary>Account numbers (as text) kept in more than one currency.</summary>
        public static string[] GetMultiCurrency(Firm firm) => firm.MultiCurrency;

        /// <summary>A date as the database compares it, quoted: '2024-04-01'.</summary>
        public static string ToDBDate(DateTime date) => "'" + date.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) + "'";
    }
}
