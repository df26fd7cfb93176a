// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Service_Schedule
    {
        public long Assigned_TechId { get; set; }
        public string BillType { get; set; }
        public DateTime? Booked_Date { get; set; }
        public Business.Data.Brokerage Broker { get; set; }
        public string Colour { get; set; }
        public string Comments { get; set; }
        public DateTime CreatedOn { get; set; }
        public Business.Data.Heads Customer { get; set; }
        public string CustomerType { get; set; }
        public long Customer_Id { get; set; }
        public long Emp_Id { get; set; }
        public string EmployeeChargeType { get; set; }
        public DateTime? EstimatedReturnDate { get; set; }
        public long Estimation_RNo { get; set; }
        public long FromServiceBillDocumentNo { get; set; }
        public string FromServiceBillDocumentType { get; set; }
        public decimal FromServiceBillTransEntryId { get; set; }
        public string FromServiceBillType { get; set; }
        [Dapper.NotMapped] public Business.Data.Heads Heads { get; set; }
        public string InvoiceStatus { get; set; }
        public bool Is_Completed { get; set; }
        public bool Is_Inactive { get; set; }
        [Dapper.NotMapped] public bool IsCompleted { get => Is_Completed; set => Is_Completed = value; }
        public string ItemGroupName { get; set; }
        public long ItemGuid { get; set; }
        public string ItemName { get; set; }
        public long Item_Id { get; set; }
        [Dapper.NotMapped] public long Item_id { get => Item_Id; set => Item_Id = value; }
        public DateTime? Job_Date { get; set; }
        public long Job_No { get; set; }
        public double LeadDays { get; set; }
        public string ManProcess { get; set; }
        public bool Mfg_Scheduled { get; set; }
        public DateTime? NextServiceDate { get; set; }
        public DateTime? NextServiceDateTime { get; set; }
        public string PreScanDetails2 { get; set; }
        public DateTime PrescanDetail1 { get; set; }
        public string Priority { get; set; }
        public string ProductName { get; set; }
        public long Product_RNo { get; set; }
        public long RefItemID { get; set; }
        public string Remarks { get; set; }
        public long Sales_ledger_id { get; set; }
        public DateTime? ScheduleDate { get; set; }
        public string Service_Completed_id { get; set; }
        public DateTime? Service_CreationDate { get; set; }
        [Dapper.NotMapped] public int Service_status { get => Service_Status; set => Service_Status = value; }
        public DateTime? ServiceDueDt { get; set; }
        public string ServiceName { get; set; }
        public int Service_Duration { get; set; }
        public string Service_Interval { get; set; }
        public string Service_Name { get; set; }
        public DateTime? Service_Scheduled_Date { get; set; }
        public int Service_Status { get; set; }
        public long Service_Type { get; set; }
        public long SourceTransactionId { get; set; }
        public DateTime? Start_Date { get; set; }
        public int Status { get; set; }
        public string StoneShape { get; set; }
        public string Stone_Color { get; set; }
        public long TechnicianRegisterId { get; set; }
        public string ToServiceDocNo { get; set; }
        public DateTime? TransDateTime { get; set; }
        public DateTime? TransDateTimeEntry { get; set; }
        public string WorkFlowStage { get; set; }
        public bool WorkOrderCompleted { get; set; }
        public long WorkOrder_RNo { get; set; }
        public string entryuser { get; set; }
        public long inv_LocRNo { get; set; }
        public long material_id { get; set; }
        public string service_type_enum { get; set; }
    }
}
