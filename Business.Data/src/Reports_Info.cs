// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Reports_Info
    {
        public string Code { get; set; }
        public byte[] Data { get; set; }
        public string Document { get; set; }
        public string GetValue { get; set; }
        public object Id { get; set; }
        public long InventoryReport_Category_ID { get; set; }
        public long InventoryReports_ID { get; set; }
        public bool IsDefault { get; set; }
        public bool IsRpx { get; set; }
        public DateTime? Last_Issued_Date { get; set; }
        public byte[] Layout_Data { get; set; }
        public bool Layout_Data_Is_Null { get; set; }
        public long Modified_By_Identity_id { get; set; }
        public DateTime Modified_On_UTC { get; set; }
        public string Name { get; set; }
        public byte[] OriginalData { get; set; }
        public string Path { get; set; }
        [Dapper.Key] public int ReportID { get; set; }
        [Dapper.NotMapped] public long ReportId { get; set; }
        public string ReportName { get; set; }
        public int ReportType { get; set; }
        public string ReportXMLLayout { get; set; }
        public byte[] report_data { get; set; }
        [Dapper.NotMapped] public string Report_Data { get; set; }
        public long Report_Details_Id { get; set; }
        public long Report_Key { get; set; }
        public string Report_Name { get; set; }
        public int Report_Type { get; set; }
        public long ReportsInfoId { get; set; }
        public byte[] Rpx { get; set; }
        public bool Selected { get; set; }
        public string Title { get; set; }
        public long keyCode { get; set; }
        public byte[] lpx { get; set; }
        public string rpt_description { get; set; }
        public string rpt_id { get; set; }
        public string rpt_name { get; set; }
        public string rpt_type { get; set; }
    }
}
