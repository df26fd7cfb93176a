// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class SystemParameter
    {
        public string ModifiedBy { get; set; }
        public DateTime? ModifiedDate { get; set; }
        public int id { get; set; }
        public string parm_catg { get; set; }
        public int param_id { get; set; }
        public string param_value { get; set; }
        public string parm_name { get; set; }
        [Dapper.NotMapped] public string parm_value { get => param_value; set => param_value = value; }
        [Dapper.NotMapped] public string DefaultValue { get => param_value; set => param_value = value; }
        [Dapper.NotMapped] public DateTime? DateModified { get => ModifiedDate; set => ModifiedDate = value; }
    }
}
