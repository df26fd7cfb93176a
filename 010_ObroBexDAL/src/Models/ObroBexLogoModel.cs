using ObroBex.DAL.Models.LogoView;
using ObroBex.DAL.Models.LogoModel;
using System.Data.Entity;
using System.Data.Entity.Infrastructure;

namespace ObroBex.DAL.Models
{
    /// <summary>
    /// ERP context. Most table names are built from the company and period numbers, for example
    /// company 1 and period 1 give LG_001_01_STFICHE.
    /// </summary>
    public class ObroBexLogoModel : DbContext, IDbModelCacheKeyProvider
    {
        /// <summary>
        /// Keys the cached model by company and period, so each pair gets its own table names.
        /// </summary>
        public string CacheKey
        {
            get { return firmaNo.ToString("D3") + "_" + donemNo.ToString("D2"); }
        }
        public ObroBexLogoModel(string fNo, string dNo)
            : base("name=ObroBexLogoModel")
        {
            // short.Parse throws on non-numeric input or on values outside the short range.
            firmaNo = short.Parse(fNo);
            donemNo = short.Parse(dNo);
        }

        /// <summary>
        /// OBROBEX_ sets keep their default table names and are not renamed per company.
        /// </summary>
        public virtual DbSet<OBROBEX_CARILER> OBROBEX_CARILER { get; set; }
        public virtual DbSet<OBROBEX_STOKLAR> OBROBEX_STOKLAR { get; set; }
        public virtual DbSet<LOGO_STFICHE> LOGO_STFICHE { get; set; }
        public virtual DbSet<LOGO_STLINE> LOGO_STLINE { get; set; }
        public virtual DbSet<LOGO_BNFLINE> LOGO_BNFLINE { get; set; }
        public virtual DbSet<LOGO_CLFLINE> LOGO_CLFLINE { get; set; }
        public virtual DbSet<LOGO_CLFICHE> LOGO_CLFICHE { get; set; }
        public virtual DbSet<LOGO_PAYTRANS> LOGO_PAYTRANS { get; set; }
        public virtual DbSet<LOGO_KSLINES> LOGO_KSLINES { get; set; }
        public virtual DbSet<LOGO_CLCARD> LOGO_CLCARD { get; set; }
        public virtual DbSet<LOGO_INVOICE> LOGO_INVOICE { get; set; }
        public virtual DbSet<LOGO_EARCHIVEDET> LOGO_EARCHIVEDET { get; set; }
        public virtual DbSet<LOGO_EINVOICEDET> LOGO_EINVOICEDET { get; set; }

        /// <summary>
        /// Entity Framework builds and caches the model once per cache key, so the names chosen
        /// hold for every later instance with the same company and period.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            modelBuilder.Entity<OBROBEX_CARILER>()
                .Property(e => e.CODE)
                .IsUnicode(false);

            modelBuilder.Entity<OBROBEX_STOKLAR>()
                .Property(e => e.Code)
                .IsUnicode(false);

            // The "D3" and "D2" formats zero-pad, so 5 becomes "005" and 2 becomes "02".
            modelBuilder.Entity<LOGO_STFICHE>().ToTable("LG_" + firmaNo.ToString("D3") + "_" + donemNo.ToString("D2") + "_STFICHE");
            modelBuilder.Entity<LOGO_STLINE>().ToTable("LG_" + firmaNo.ToString("D3") + "_" + donemNo.ToString("D2") + "_STLINE");
            modelBuilder.Entity<LOGO_BNFLINE>().ToTable("LG_" + firmaNo.ToString("D3") + "_" + donemNo.ToString("D2") + "_BNFLINE");
            modelBuilder.Entity<LOGO_CLFLINE>().ToTable("LG_" + firmaNo.ToString("D3") + "_" + donemNo.ToString("D2") + "_CLFLINE");
            modelBuilder.Entity<LOGO_CLFICHE>().ToTable("LG_" + firmaNo.ToString("D3") + "_" + donemNo.ToString("D2") + "_CLFICHE");
            modelBuilder.Entity<LOGO_PAYTRANS>().ToTable("LG_" + firmaNo.ToString("D3") + "_" + donemNo.ToString("D2") + "_PAYTRANS");
            modelBuilder.Entity<LOGO_KSLINES>().ToTable("LG_" + firmaNo.ToString("D3") + "_" + donemNo.ToString("D2") + "_KSLINES");
            // Customer cards are per company only, so this name has no period part, for example
            // LG_001_CLCARD.
            modelBuilder.Entity<LOGO_CLCARD>().ToTable("LG_" + firmaNo.ToString("D3") + "_CLCARD");
            modelBuilder.Entity<LOGO_INVOICE>().ToTable("LG_" + firmaNo.ToString("D3") + "_" + donemNo.ToString("D2") + "_INVOICE");
            modelBuilder.Entity<LOGO_EARCHIVEDET>().ToTable("LG_" + firmaNo.ToString("D3") + "_" + donemNo.ToString("D2") + "_EARCHIVEDET");
            modelBuilder.Entity<LOGO_EINVOICEDET>().ToTable("LG_" + firmaNo.ToString("D3") + "_" + donemNo.ToString("D2") + "_EINVOICEDET");
        }

        /// <summary>
        /// Static, so the values are shared by every instance of this context, and the last one set
        /// wins.
        /// </summary>
        private static short firmaNo = 1;
        private static short donemNo = 1;

        /// <summary>
        /// Applies company and period from settings. Since the model is cached, this affects table
        /// names only if it runs before this context is first used.
        /// </summary>
        public void AyarlariUygula(DP_AYARLAR ayar)
        {
            firmaNo = short.Parse(ayar.ERP_FIRMA_NO.ToString());
            donemNo = short.Parse(ayar.ERP_FIRMA_DONEM_NO.ToString());
        }
    }
}
