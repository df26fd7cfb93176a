// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class SalesTaxSummary
    {
        public decimal? ADDLTAXValue { get; set; }
        public decimal? AdditionalCessAmount { get; set; }
        public decimal? CESSTaxableValue { get; set; }
        public decimal? CESSValue { get; set; }
        public decimal? CGSTTaxableValue { get; set; }
        public decimal? CGSTValue { get; set; }
        public decimal? CessAmount { get; set; }
        public decimal? CessTaxableAmount { get; set; }
        public decimal? IGSTAmount { get; set; }
        public decimal? IGSTTaxableAmount { get; set; }
        public decimal? IGSTTaxableValue { get; set; }
        public decimal? IGSTValue { get; set; }
        public decimal? NetAmount { get; set; }
        public decimal? Quantity { get; set; }
        public decimal? SGSTTaxableValue { get; set; }
        public decimal? SGSTValue { get; set; }
        public string SalesTaxSummaryRate { get; set; }
        public decimal? ServiceTaxAmount { get; set; }
        public decimal? ServiceTaxTaxableAmount { get; set; }
        public string TAXPer { get; set; }
        public decimal? TaxableValue { get; set; }
        public decimal? TaxableValueAmount { get; set; }
        public decimal? TotalAmountSummary { get; set; }
        public decimal? TxblAdditionalCessAmountSummary { get; set; }
        public decimal? TxblCessAmountSummary { get; set; }
        public decimal? TxblIGSTAmountSummary { get; set; }
        public decimal? TxblServiceTaxAmountSummary { get; set; }
        public decimal? TxblVatAmountSummary { get; set; }
        public decimal? VATAmount { get; set; }
        public decimal? VATTaxableAmount { get; set; }
    }
}
