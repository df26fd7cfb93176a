// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Brokerage
    {
        public string AccountCode { get; set; }
        public long AccountId { get; set; }
        public long AccountLedgerId { get; set; }
        public bool Active { get; set; }
        public decimal? Amount { get; set; }
        public int BillType { get; set; }
        [Dapper.Key] public long BROKER_ID { get; set; }
        [Dapper.NotMapped] public long Broker_ID { get => BROKER_ID; set => BROKER_ID = value; }
        public long Broker { get; set; }
        public string BrokerFullName { get; set; }
        public string BrokerName { get; set; }
        public string BrokerNumber { get; set; }
        public int? BrokerType { get; set; }
        public string Broker_name { get; set; }
        public string BrokerageCode { get; set; }
        public long BrokerageID { get; set; }
        public string BrokerageModelNo { get; set; }
        public string City { get; set; }
        public string Code { get; set; }
        public string Commission { get; set; }
        public string CommissionType { get; set; }
        public long HeadID { get; set; }
        public string Head_name { get; set; }
        public long ID { get; set; }
        [Dapper.NotMapped] public long Id { get => ID; set => ID = value; }
        public bool IsDefault { get; set; }
        public long LedgerId { get; set; }
        public string Name { get; set; }
        public string NameFirst { get; set; }
        public string NameLast { get; set; }
        public decimal? OpeningBalance { get; set; }
        public string OperationName { get; set; }
        public decimal? Rate { get; set; }
        public string ShortName { get; set; }
        public int Type_ID { get; set; }
        public long branch_id { get; set; }
        public string brokerage_Name { get; set; }
        public long brokerage_id { get; set; }
        public DateTime created_at { get; set; }
        public string created_by { get; set; }
        public bool is_deleted { get; set; }
        public DateTime modified_at { get; set; }
        public string modified_by { get; set; }
    }
}
