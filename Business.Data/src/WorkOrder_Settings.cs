// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class WorkOrder_Settings
    {
        [Dapper.Key] public long BranchID { get; set; }
        public string Default_Payment_type { get; set; }
        public long Invoice_template { get; set; }
        public long NoSeriesNo { get; set; }
        public bool NotifyOnCompletionOnly { get; set; }
        public bool Preview_Before_Print { get; set; }
        public bool PrintOnSave { get; set; }
        public bool Print_Invoice { get; set; }
        public string PrinterName { get; set; }
        public string Printer_name { get; set; }
        public bool SendEmail { get; set; }
        public bool SendSMS { get; set; }
        public bool ShowPrintPreview { get; set; }
        public long Wo_IN_next_code { get; set; }
        public long Wo_OU_next_code { get; set; }
        public bool Work_diagnostic_visibility { get; set; }
        public bool Work_early_warning_state { get; set; }
    }
}
