using System;
using System.Collections.Generic;
using System.Text;
using System.Threading.Tasks;
using Business.Data;

// One-call helpers the provider's pieces call in place of the plain expression (a comparison,
// an arithmetic step, a field read or write). Each holds exactly the call its callers name.
namespace InvPlusDBProvider
{
    // general ledger rows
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

    // stock report rows
    internal static class SingletonHolder111 { internal static decimal? bsc(Items_StockReports r) => r.stk_qty; }
    internal static class SingletonHolder115 { internal static long bsk(Items_StockReports r) => r.ItemId; }
    internal static class SingletonHolder127 { internal static decimal? bti(Items_StockReports r) => r.quantity; }
    internal static class SingletonHolder136 { internal static decimal? bua(Items_StockReports r) => r.PurchaseRate; }
    internal static class SingletonHolder147 { internal static string buw(Items_StockReports r) => r.BatchNo; }
    internal static class SingletonHolder181 { internal static void bxm(Items_StockReports r, string name) => r.Name = name; }
    internal static class SingletonHolder188 { internal static void bya(Items_StockReports r, string remark) => r.Description = remark; }
    internal static class SingletonHolder190 { internal static DateTime? bye(Items_StockReports r) => r.ExpiryDate; }
    internal static class SingletonHolder212 { internal static decimal? bzw(Items_StockReports r) => r.OpeningQty; }
    internal static class SingletonHolder213 { internal static decimal? bzy(Items_StockReports r) => r.OpCost; }
    internal static class SingletonHolder214 { internal static decimal? caa(Items_StockReports r) => r.ReceivedQty; }
    internal static class SingletonHolder215 { internal static decimal? cac(Items_StockReports r) => r.ReceivedValue; }
    internal static class SingletonHolder216 { internal static decimal? cae(Items_StockReports r) => r.IssuedQty; }
    internal static class SingletonHolder217 { internal static decimal? cag(Items_StockReports r) => r.IssuedValue; }
    internal static class SingletonHolder218 { internal static decimal? cai(Items_StockReports r) => r.AdjustmentQty; }
    internal static class SingletonHolder225 { internal static decimal? caw(Items_StockReports r) => r.ClosingStockQty; }
    internal static class SingletonHolder226 { internal static decimal? cay(Items_StockReports r) => r.ClosingValue; }
    internal static class SingletonHolder227 { internal static decimal? cba(Items_StockReports r) => r.DamagedQty; }
    internal static class SingletonHolder228 { internal static decimal? cbc(Items_StockReports r) => r.ScrapQty; }
    internal static class SingletonHolder229 { internal static decimal? cbe(Items_StockReports r) => r.ord_qty; }
    internal static class SingletonHolder230 { internal static decimal? cbg(Items_StockReports r) => r.InTransitQty; }
    internal static class SingletonHolder231 { internal static decimal? cbi(Items_StockReports r) => r.ReservedQty; }
    internal static class SingletonHolder233 { internal static decimal? cbm(Items_StockReports r) => r.TransferQty; }
    internal static class SingletonHolder234 { internal static decimal? cbo(Items_StockReports r) => r.CommittedQty; }
    internal static class SingletonHolder244 { internal static decimal? cci(Items_StockReports r) => r.TaxAmount; }
    internal static class SingletonHolder247 { internal static decimal? cco(Items_StockReports r) => r.BackorderQty; }
    internal static class SingletonHolder257 { internal static decimal? cdi(Items_StockReports r) => r.quantity; }
    internal static class SingletonHolder258 { internal static decimal? cdk(Items_StockReports r) => r.FreeQty; }
    internal static class SingletonHolder326 { internal static string ciq(Items_StockReports r) => r.ItemGroupName; }
    internal static class SingletonHolder327 { internal static string cis(Items_StockReports r) => r.CategoryName; }
    internal static class SingletonHolder328 { internal static decimal? ciu(Items_StockReports r) => r.ReturnAmount; }
    internal static class SingletonHolder331 { internal static decimal? cja(Items_StockReports r) => r.MinStock; }
    internal static class SingletonHolder332 { internal static decimal? cjc(Items_StockReports r) => r.MaxStock; }
    internal static class SingletonHolder333 { internal static decimal? cje(Items_StockReports r) => r.ReorderQty; }
    internal static class SingletonHolder334 { internal static decimal? cjg(Items_StockReports r) => r.LeadTime; }
    internal static class SingletonHolder335 { internal static decimal? cji(Items_StockReports r) => r.CostAdjustment; }
    internal static class SingletonHolder336 { internal static decimal? cjk(Items_StockReports r) => r.ProfitAdjustment; }

    // units and system parameters
    internal static class SingletonHolder325 { internal static string cio(Unit_type unit) => unit.UnitName; }
    internal static class SingletonHolder387 { internal static long cni(Unit_type unit) => unit.Unit_Id; }
    internal static class SingletonHolder329 { internal static int ciw(SystemParameter parameter) => parameter.param_id; }
    internal static class SingletonHolder330 { internal static string ciy(SystemParameter parameter) => parameter.DefaultValue; }

    // tax report rows
    internal static class SingletonHolder366 { internal static int cls(clsTaxReport report) => report.RoundUp; }
    internal static class SingletonHolder367 { internal static decimal? clu(clsTaxReport report) => report.Tax; }
    internal static class SingletonHolder357 { internal static void cla(clsTaxReport report, decimal? value) => report.VatAmount = value; }
    internal static class SingletonHolder368 { internal static long? clw(clsTaxReport report) => report.CustomerId; }

    // bill-wise payments
    internal static class SingletonHolder370 { internal static string cma(Invoice_BillWise_payment p) => p.Tran_Type; }
    internal static class SingletonHolder371 { internal static decimal? cmc(Invoice_BillWise_payment p) => p.DrAmt; }
    internal static class SingletonHolder373 { internal static void cmg(Invoice_BillWise_payment p, decimal? value) => p.DrAmt = value; }
    internal static class SingletonHolder374 { internal static decimal? cmi(Invoice_BillWise_payment p) => p.Cramt; }
    internal static class SingletonHolder375 { internal static void cmk(Invoice_BillWise_payment p, decimal? value) => p.Cramt = value; }
    internal static class SingletonHolder376 { internal static int? cmm(Invoice_BillWise_payment p) => p.CreditDays; }
    internal static class SingletonHolder380 { internal static DateTime cmu(Invoice_BillWise_payment p) => p.BillDate; }
    internal static class SingletonHolder381 { internal static void cmw(Invoice_BillWise_payment p, DateTime? due) => p.DueDate = due; }
    internal static class SingletonHolder382 { internal static DateTime? cmy(Invoice_BillWise_payment p) => p.DueDate; }

    // sales lines
    internal static class SingletonHolder383 { internal static bool cna(Sales_Ledger ledger) => ledger.IsPosted; }
    internal static class SingletonHolder384 { internal static string cnc(Sales_Ledger ledger) => ledger.BatchNo; }
    internal static class SingletonHolder385 { internal static long cne(Sales_Ledger ledger) => ledger.Unit_Id; }
    internal static class SingletonHolder386 { internal static decimal? cng(Sales_Ledger ledger) => ledger.Balance_Qty; }
}
