// Stand-in for the Inpos GMP-3 fiscal cash register (ÖKC) SDK ("Inpos.InposExt"), a device that is not
// available here. Only the types and members that 012_ObroBexWpf calls, written from those callers.
// No register is attached: every call answers ERR_CONNECTION_TIMED_OUT, which the callers handle as
// "register not reachable", and the sale state reads NoSale with empty totals and receipt.
// Some members carry several names because the callers spell them in Turkish and English; the names of
// one meaning share one value.
using System;

namespace Inpos
{
    /// <summary>Answer of every register call.</summary>
    public enum InposExtError
    {
        ERR_NONE = 0,
        None = ERR_NONE,
        Ok = ERR_NONE,
        Busy = 1,
        ERR_CONNECTION_TIMED_OUT = 2,
        TransactionFailed = 3,
    }

    /// <summary>State of the register itself.</summary>
    public enum InposEcrState
    {
        NotConnected = 0,
        Ready = 1,
    }

    /// <summary>State of the sale (receipt) on the register.</summary>
    public enum InposEcrSaleState
    {
        NoSale = 0,
        Open = 1,
        SatisYapiliyor = Open,
        WaitingForPayment = 2,
        BelgeKapaniyor = 3,
        UnknownError = 4,
    }

    /// <summary>Payment type that closes a sale.</summary>
    public enum PaymentType
    {
        Cash = 0,
        Nakit = Cash,
        cash = Cash,
        Card = 1,
        Kart = Card,
        CreditCard = Card,
        KrediKarti = Card,
        creditCard = Card,
        Check = 2,
        cheque = Check,
        Cari = 3,
        AcikHesap = 4,
        TicketRestaurant = 5,
        Other = 6,
        scale = 7,
    }

    /// <summary>Unit of a sale line.</summary>
    public enum Unit : byte
    {
        Adet = 0,
        piece = Adet,
        Pce = Adet,
    }

    public enum InvoiceType
    {
        None = 0,
        EArsiv = 1,
        EFatura = 2,
    }

    public enum CustomerNoType
    {
        TC = 0,
        TcIdentify = TC,
        Vkn = 1,
        VknIdentify = Vkn,
    }

    /// <summary>One sale line: prices in hundredths, multiplier in thousandths.</summary>
    public struct InposEcrSaleItem
    {
        public string name;
        public ulong unitPrice;
        public uint multiplier;
        public ushort discountRate;
        public ulong discountAmount;
        public byte section;
        public Unit unit;
    }

    /// <summary>Several sale lines sent at once; count says how many of items are used.</summary>
    public struct InposEcrMultipleSaleItems
    {
        public int count;
        public InposEcrSaleItem[] items;

        public InposEcrMultipleSaleItems(int capacity)
        {
            count = 0;
            items = new InposEcrSaleItem[capacity];
        }
    }

    /// <summary>Running totals of the open sale, in hundredths.</summary>
    public struct InposEcrSaleTotals
    {
        public ulong total;
        public ulong paid;
        public ulong remaining;
    }

    /// <summary>Numbers of the last receipt: Z report number and receipt number.</summary>
    public struct InposSaleReceipt
    {
        public uint zNo;
        public uint receiptNo;
    }

    /// <summary>Customer and number of an invoice sale.</summary>
    public struct InposInvoiceData
    {
        public string customerNo;
        public CustomerNoType noType;
        public InvoiceType invoiceType;
        public string invoiceNo;
        public int slipCount;
        public int printDeliveryNote;

        public override string ToString()
        {
            return string.Format("customerNo={0}; noType={1}; invoiceType={2}; invoiceNo={3}; slipCount={4}; printDeliveryNote={5}",
                customerNo, noType, invoiceType, invoiceNo, slipCount, printDeliveryNote);
        }
    }

    /// <summary>The register commands. No register is attached, so each one answers ERR_CONNECTION_TIMED_OUT.</summary>
    public static class InposExt
    {
        private const InposExtError NotConnected = InposExtError.ERR_CONNECTION_TIMED_OUT;

        public static InposExtError Login(uint timeout) { return NotConnected; }

        public static InposExtError StartSale(uint timeout) { return NotConnected; }

        public static InposExtError StartSaleWithInvoice(uint timeout) { return NotConnected; }

        public static InposExtError AddSaleItem(uint timeout, ref InposEcrSaleItem item, ref InposEcrSaleTotals totals) { return NotConnected; }

        public static InposExtError AddMultipleSaleItems(uint timeout, ref InposEcrMultipleSaleItems items, ref InposEcrSaleTotals totals) { return NotConnected; }

        public static InposExtError DeleteSaleItem(uint timeout, uint index, ref InposEcrSaleTotals totals) { return NotConnected; }

        public static InposExtError AddPayment(PaymentType type, ulong amount) { return NotConnected; }

        public static InposExtError EndSale(PaymentType type) { return NotConnected; }

        public static InposExtError EndSaleWithInvoice(ref InposInvoiceData data) { return NotConnected; }

        public static InposExtError CancelSale(uint timeout) { return NotConnected; }

        /// <summary>No sale is open on a register that is not there.</summary>
        public static InposExtError SaleState(uint timeout, out InposEcrSaleState state, ref InposEcrSaleTotals totals, ref InposSaleReceipt receipt)
        {
            state = InposEcrSaleState.NoSale;
            return NotConnected;
        }
    }
}
