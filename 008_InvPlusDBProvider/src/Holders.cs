// One-call helpers still called in place of a value: they stand for strings the first code kept
// hidden.
namespace InvPlusDBProvider
{
    // an empty head name
    internal static class SingletonHolder408 { internal static string coy() => ""; }
    // entry kinds a ledger row can be booked as
    internal static class SingletonHolder398 { internal static string coe() => "Opening"; }
    internal static class SingletonHolder400 { internal static string coi() => "Closing"; }
    internal static class SingletonHolder401 { internal static string cok() => "Contra"; }
    internal static class SingletonHolder402 { internal static string com() => "Journal"; }
    internal static class SingletonHolder403 { internal static string coo() => "Payment"; }
    internal static class SingletonHolder404 { internal static string coq() => "Receipt"; }
    internal static class SingletonHolder405 { internal static string cos() => "Sales"; }
    internal static class SingletonHolder407 { internal static string cow() => "Transfer"; }
}
