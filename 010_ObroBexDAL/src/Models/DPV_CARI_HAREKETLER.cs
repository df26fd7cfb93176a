/*
 * Entity Framework row keyed by TYPE plus LOGICALREF. Two NotMapped properties turn stored codes
 * into labels through enum types and MyEnum.StringValue. The labels are computed on every read and
 * never stored.
 */
using ObroBex.DAL.Enums;
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DPV_CARI_HAREKETLER
    {
        [NotMapped]
        public string SIGNEXP
        {
            get
            {

                // A null SIGN also passes this test, and Convert.ToInt32 turns null into 0. A
                // non-numeric SIGN throws FormatException. Example: SIGN "1" becomes Sign value 1.
                if (SIGN != string.Empty)
                {
                    Sign e = (Sign)Enum.ToObject(typeof(Sign), Convert.ToInt32(SIGN));
                    return MyEnum.StringValue(e);
                }
                else
                    return "";
            }
        }

        [NotMapped]
        public string TRCODEEXP
        {
            get
            {
                // TYPE "0" reads TRCODE as a FisTuru; any other TYPE, including null, reads it as
                // an OdemeTipi. A null TRCODE converts to 0, and Enum.ToObject also accepts
                // numbers the enum does not define.
                if (TYPE == "0")
                {
                    FisTuru e = (FisTuru)Enum.ToObject(typeof(FisTuru), Convert.ToInt32(TRCODE));
                    return MyEnum.StringValue(e);
                }
                else
                {
                    OdemeTipi e = (OdemeTipi)Enum.ToObject(typeof(OdemeTipi), Convert.ToInt32(TRCODE));
                    return MyEnum.StringValue(e);
                }
            }
        }


        [Key, Column(Order = 0), StringLength(1)]
        public string TYPE { get; set; }

        [Key, Column(Order = 1), DatabaseGenerated(DatabaseGeneratedOption.None)]
        public int LOGICALREF { get; set; }
        public Int16? TRCODE { get; set; }

        [StringLength(16)]
        public string FICHENO { get; set; }

        public DateTime? DATE_ { get; set; }
        public int? CLIENTREF { get; set; }
        public double? NETTOTAL { get; set; }

        [StringLength(150)]
        public string GENEXP1 { get; set; }
        public int? SALESMANREF { get; set; }

        [StringLength(1)]
        public string SIGN { get; set; }

        [StringLength(50)]
        public string ADI_SOYADI { get; set; }
    }
}
