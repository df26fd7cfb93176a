// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Unit_type
    {
        public long BranchID { get; set; }
        public decimal? ConversionFactor { get; set; }
        public float Conversion_factor { get; set; }
        public long? CreatedBy { get; set; }
        public DateTime? CreatedDate { get; set; }
        /// <summary>The unit's delete mark as the units window's Delete sets it (DelMark): IsDeleted, which the unit cache and the units' load go by.</summary>
        [Dapper.NotMapped] public bool DelMark { get => IsDeleted; set => IsDeleted = value; }
        public string Description { get; set; }
        public float Factor { get; set; }
        public long Id { get; set; }
        [Dapper.NotMapped] public long ID { get => Id; set => Id = value; }
        [Dapper.NotMapped] public long id { get => Id; set => Id = value; }
        public bool IsDeleted { get; set; }
        public decimal? Multiplyier { get; set; }
        public string Name { get; set; }
        public string Qty1 { get; set; }
        public string Qty2 { get; set; }
        public string Symble { get; set; }
        public string TypeName { get; set; }
        [Dapper.NotMapped] public string Unit_name { get => unit_name; set => unit_name = value; }
        public long UTypeId { get; set; }
        public long UnitID { get; set; }
        public string UnitName { get; set; }
        public string UnitPlural { get; set; }
        public string UnitSingle { get; set; }
        public string UnitType { get; set; }
        /// <summary>The unit's key as the unit screen's save, the unit cache and the stock book look units up by it.</summary>
        [Dapper.NotMapped] public long UnitTypeID { get => unit_type_ID; set => unit_type_ID = value; }
        [Dapper.NotMapped] public long UnitTypeId { get => UnitTypeID; set => UnitTypeID = value; }
        public string UnitType_English { get; set; }
        public long UnitType_Id { get; set; }
        public float Unit_Con { get; set; }
        public long Unit_Id { get; set; }
        [Dapper.NotMapped] public long unit_id { get => Unit_Id; set => Unit_Id = value; }
        [Dapper.NotMapped] public long Unit_id { get => Unit_Id; set => Unit_Id = value; }
        public string unit_name { get; set; }
        [Dapper.NotMapped] public string Unit_Name { get => unit_name; set => unit_name = value; }
        public int unit_type { get; set; }
        [Dapper.NotMapped] public int Unit_Type { get => unit_type; set => unit_type = value; }
        [Dapper.Key] public long unit_type_ID { get; set; }
        [Dapper.NotMapped] public long unit_type_id { get => unit_type_ID; set => unit_type_ID = value; }
        [Dapper.NotMapped] public long Unit_type_id { get => unit_type_ID; set => unit_type_ID = value; }
        public string Unit_type_name { get; set; }
        public long? UpdatedBy { get; set; }
        public DateTime? UpdatedDate { get; set; }
        public bool Visible { get; set; }
        public long m_RowId { get; set; }
        public long name_id { get; set; }
        public long type { get; set; }
        public string unit_abbr { get; set; }
        public string unit_code { get; set; }
        public int unit_qty { get; set; }
        public string unit_type_desc { get; set; }
    }
}
