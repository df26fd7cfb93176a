/*
 * Entity Framework row with a single key, LOGICALREF, whose value comes with the data rather than
 * from the database.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DPV_BANKALISTESI
    {
        [Key, Column(Order = 0), DatabaseGenerated(DatabaseGeneratedOption.None)]
        public int LOGICALREF { get; set; }
        public int BANKREF { get; set; }
        public string CODE { get; set; }
        public string DEFINITION_ { get; set; }
    }
}
