// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Tax_Informations
    {
        public string AccountLedgerCode { get; set; }
        public long BranchID { get; set; }
        public string CESS_Name { get; set; }
        [Dapper.NotMapped] public string Cess_name { get => CESS_Name; set => CESS_Name = value; }
        public decimal? CESS_Per { get; set; }
        public string CGST_Name { get; set; }
        public decimal? CGST_Per { get; set; }
        public decimal? Cess_percent { get; set; }
        public DateTime? CreateDate { get; set; }
        public string FormulaType { get; set; }
        public string IGST_Name { get; set; }
        [Dapper.NotMapped] public string IGST_name { get => IGST_Name; set => IGST_Name = value; }
        public decimal? IGST_Per { get; set; }
        public decimal? IGST_percent { get; set; }
        public long Id { get; set; }
        public bool Is_Additional_Cess { get; set; }
        [Dapper.NotMapped] public bool Is_Cess { get => IsCess; set => IsCess = value; }
        public bool Is_Tcs { get; set; }
        public bool IsActive { get; set; }
        public bool IsCGST { get; set; }
        public bool IsCess { get; set; }
        public bool IsSGST { get; set; }
        public bool IsShowInPurchase { get; set; }
        public string ModifiedBy { get; set; }
        public string SGST_Name { get; set; }
        public decimal? SGST_Per { get; set; }
        public string ST_name { get; set; }
        public decimal? ST_percent { get; set; }
        public string Tax_Type { get; set; }
        public decimal? TaxCategory { get; set; }
        public long TaxId { get; set; }
        [Dapper.NotMapped] public long TaxID { get => TaxId; set => TaxId = value; }
        public long TaxInfoId { get; set; }
        public string Tax_Name { get; set; }
        public bool TaxRuleOne { get; set; }
        public bool TaxRuleThree { get; set; }
        public bool TaxRuleTwo { get; set; }
        public string Vat_name { get; set; }
        public decimal? Vat_percent { get; set; }
        public bool cess_compound { get; set; }
        public decimal? cess_per_qty { get; set; }
        public decimal? cess_percentage { get; set; }
        public decimal? cess_tax { get; set; }
        public decimal? cgst { get; set; }
        public decimal? cgst_percentage { get; set; }
        public decimal? igst { get; set; }
        public bool igst_compound { get; set; }
        public decimal? igst_percentage { get; set; }
        public bool is_central_tax_applicable { get; set; }
        public bool is_cess_applicable { get; set; }
        public bool is_cgst { get; set; }
        public bool is_igst { get; set; }
        public bool is_sgst { get; set; }
        public bool is_state_tax_applicable { get; set; }
        public decimal? sgst { get; set; }
        public bool sgst_compound { get; set; }
        public decimal? sgst_percentage { get; set; }
        public long t_id { get; set; }
        public decimal? t_rate { get; set; }
        public decimal? tax_amount { get; set; }
        public string tax_code { get; set; }
        public long tax_id { get; set; }
        public decimal? tier1_tax { get; set; }
        public decimal? tier2_tax { get; set; }
        public decimal? tier3_tax { get; set; }
    }
}
