/*
 * Carries one row of sales figures with its date parts, salesman reference, payment and
 * transaction codes and numeric totals. Three read-only properties turn the stored codes into
 * captions through MyEnum.StringValue on every read, and Group and Mark fall back to "Diğer" when
 * unset.
 */
namespace ObroBex.DAL.Dto
{
    using ObroBex.DAL.Enums;
    using System;

    public class GunlereGoreSatisCirosuDto
    {

        private string group;
        private string mark;

        public int YEAR_ { get; set; }
        public int MONTH_ { get; set; }
        public int DAY_ { get; set; }
        public int SALESMANREF { get; set; }
        public short PAYMENTTYPE { get; set; }
        public string PAYMENTTYPEACIKLAMA
        {
            get
            {
                // A code with no OdemeTipi member, such as 5, yields null; 70 yields "POS"
                // whichever of its names ToString picks, since all of them carry that text.
                return MyEnum.StringValue((OdemeTipi)this.PAYMENTTYPE);
            }
        }
        public System.DateTime DATE_ { get; set; }
        public double NETTOTAL { get; set; }
        public double MALIYET { get; set; }
        public double TOPLAM { get; set; }
        public int CESIT { get; set; }
        public short T_TRCODE { get; set; }
        public string T_TRCODEACIKLAMA
        {
            get
            {
                // Also mapped through OdemeTipi, so for example 20 gives "GELEN HAVALE/EFT".
                return MyEnum.StringValue((OdemeTipi)T_TRCODE);
            }
        }
        public short F_TRCODE { get; set; }
        public string F_TRCODEACIKLAMA
        {
            get
            {
                // Mapped through FisTuru instead: 7 gives "SATIŞ FATURASI", while 3 has no member
                // and gives null.
                return MyEnum.StringValue((FisTuru)this.F_TRCODE);
            }
        }
        public string ADI_SOYADI { get; set; }
        public string Group
        {
            get
            {
                // Null or empty reads back as "Diğer", so grouping by this value never meets an
                // empty key; the backing field still keeps what was set.
                if (String.IsNullOrEmpty(group))
                {
                    return "Diğer";
                }
                return this.group;
            }
            set { this.group = value; }
        }
        public string Mark
        {
            get
            {
                if (String.IsNullOrEmpty(mark))
                {
                    return "Diğer";
                }
                return this.mark;
            }
            set { this.mark = value; }
        }
        public string Name { get; set; }
    }
}
