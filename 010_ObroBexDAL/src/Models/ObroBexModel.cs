/*
 * Defines the Entity Framework 6 context through which this data-access layer reaches its
 * database. Each DbSet property exposes one set of entities, and the context fills these
 * properties itself when it is constructed. OnModelCreating runs when the model is first built and
 * marks selected string properties of twelve entity types as non-Unicode. Those properties map to
 * varchar-style columns, and their query parameters are sent the same way. The built model is
 * cached per context type, so edits to that method take effect only after the application
 * restarts. An instance tracks every entity it loads until it is disposed.
 */
using System.Data.Entity;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    /// <summary>
    /// Deriving from DbContext provides change tracking, and SaveChanges writes all pending
    /// inserts, updates and deletes in one transaction.
    /// </summary>
    public class ObroBexModel : DbContext
    {
        /// <summary>
        /// Takes its connection string from the config entry named ObroBexModel; if that entry is
        /// missing, the first query throws instead of falling back to a default database.
        /// </summary>
        public ObroBexModel()
            : base("name=ObroBexModel")
        {
        }

        /// <summary>
        /// The DbContext constructor assigns each DbSet property that has a public setter, so these
        /// are populated when the constructor returns. Being virtual lets test doubles replace
        /// them.
        /// </summary>
        public virtual DbSet<DP_AJANDA> DP_AJANDA { get; set; }
        public virtual DbSet<DP_AYARLAR> DP_AYARLAR { get; set; }
        public virtual DbSet<DP_CARILER> DP_CARILER { get; set; }
        public virtual DbSet<DP_FIS> DP_FIS { get; set; }
        public virtual DbSet<DP_FIS_HAREKETLERI> DP_FIS_HAREKETLERI { get; set; }
        public virtual DbSet<DP_KATEGORI> DP_KATEGORI { get; set; }
        public virtual DbSet<DP_KULLANICI> DP_KULLANICI { get; set; }
        public virtual DbSet<DP_LOG> DP_LOG { get; set; }
        public virtual DbSet<DP_RAF_ETIKET_LISTESI> DP_RAF_ETIKET_LISTESI { get; set; }
        public virtual DbSet<DP_RAPOR> DP_RAPOR { get; set; }
        public virtual DbSet<DP_RAPORLAR> DP_RAPORLAR { get; set; }
        public virtual DbSet<DP_SATICILAR> DP_SATICILAR { get; set; }
        public virtual DbSet<DP_STOKLAR> DP_STOKLAR { get; set; }
        public virtual DbSet<DP_STOK_EK_BARKOD> DP_STOK_EK_BARKOD { get; set; }
        public virtual DbSet<DP_TAHSILATLAR> DP_TAHSILATLAR { get; set; }
        public virtual DbSet<DP_TASARIM> DP_TASARIM { get; set; }

        // Logo View
        public virtual DbSet<DPV_AJANDA> DPV_AJANDA { get; set; }
        public virtual DbSet<DPV_CARI_HAREKETLER> DPV_CARI_HAREKETLER { get; set; }
        public virtual DbSet<DPV_CARILER> DPV_CARILER { get; set; }
        public virtual DbSet<DPV_FIS_HAREKETLERI> DPV_FIS_HAREKETLERI { get; set; }
        public virtual DbSet<DPV_FISLER> DPV_FISLER { get; set; }

        public virtual DbSet<DP_FIS_SABLON> DP_FIS_SABLON { get; set; }


        public virtual DbSet<DPV_STOKLAR> DPV_STOKLAR { get; set; }
        public virtual DbSet<DPV_MARKALAR> DPV_MARKALAR { get; set; }
        public virtual DbSet<DPV_BIRIMLER> DPV_BIRIMLER { get; set; }
        public virtual DbSet<DPV_MENSEI> DPV_MENSEI { get; set; }

        public virtual DbSet<DPV_BANKALISTESI> DPV_BANKALISTESI { get; set; }
        public virtual DbSet<DPV_Grouplar> DPV_Grouplar { get; set; }
        public virtual DbSet<DPV_TAHSILATLAR> DPV_TAHSILATLAR { get; set; }

        public virtual DbSet<DP_CALLERID> DP_CALLERID { get; set; }
        public virtual DbSet<DP_BOLGE> DP_BOLGE { get; set; }



        public virtual DbSet<DP_ACIKLAMA> DP_ACIKLAMA { get; set; } // Açıklama






        public virtual DbSet<DP_SIPARIS> DP_SIPARIS { get; set; }
        public virtual DbSet<DP_SIPARIS_HAREKETLERI> DP_SIPARIS_HAREKETLERI { get; set; }
        public virtual DbSet<DP_VARLIK> DP_VARLIK { get; set; }
        public virtual DbSet<DP_YAZDIRMA> DP_YAZDIRMA { get; set; }

        public virtual DbSet<DP_RESTORAN_URUNLERI> DP_RESTORAN_URUNLERI { get; set; }

        /// <summary>
        /// This runs once per context type when the model is built, not once per instance, and its
        /// calls override conventions and data annotations on the same property. Each call turns
        /// off Unicode for one string property, so removing a call silently changes the column type
        /// EF expects and the parameter type it sends, with no compile error.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            // With CODE non-Unicode, a query that filters CODE against a string sends that string
            // as a varchar parameter. SQL Server can then compare it with a varchar column without
            // converting the column to nvarchar, which keeps an index on CODE usable.
            modelBuilder.Entity<DP_CARILER>()
                .Property(e => e.CODE)
                .IsUnicode(false);

            // A non-Unicode column cannot hold characters outside its code page, so text written
            // to these DP_FIS fields that contains such characters may come back altered.
            modelBuilder.Entity<DP_FIS>()
                .Property(e => e.FICHENO)
                .IsUnicode(false);

            modelBuilder.Entity<DP_FIS>()
                .Property(e => e.DOCODE)
                .IsUnicode(false);

            modelBuilder.Entity<DP_FIS>()
                .Property(e => e.SPECODE)
                .IsUnicode(false);

            modelBuilder.Entity<DP_FIS>()
                .Property(e => e.CYPHCODE)
                .IsUnicode(false);

            modelBuilder.Entity<DP_FIS>()
                .Property(e => e.GENEXP1)
                .IsUnicode(false);

            modelBuilder.Entity<DP_FIS>()
                .Property(e => e.GENEXP2)
                .IsUnicode(false);

            modelBuilder.Entity<DP_FIS>()
                .Property(e => e.GENEXP3)
                .IsUnicode(false);

            modelBuilder.Entity<DP_FIS>()
                .Property(e => e.GENEXP4)
                .IsUnicode(false);

            modelBuilder.Entity<DP_FIS>()
                .Property(e => e.GENEXP5)
                .IsUnicode(false);

            // GUID is a string property, since IsUnicode applies only to strings, so comparisons
            // on it are text comparisons subject to the column's collation.
            modelBuilder.Entity<DP_FIS>()
                .Property(e => e.GUID)
                .IsUnicode(false);

            modelBuilder.Entity<DP_FIS_HAREKETLERI>()
                .Property(e => e.SPECODE)
                .IsUnicode(false);

            modelBuilder.Entity<DP_FIS_HAREKETLERI>()
                .Property(e => e.LINEEXP)
                .IsUnicode(false);


            modelBuilder.Entity<DP_FIS_HAREKETLERI>()
                .Property(e => e.GUID)
                .IsUnicode(false);

            // DP_TAHSILATLAR gets the same treatment as DP_FIS for its shared text fields, but
            // only GENEXP1 and GENEXP2 are listed among the GENEXP fields, so any other GENEXP
            // property it has stays Unicode.
            modelBuilder.Entity<DP_TAHSILATLAR>()
                .Property(e => e.FICHENO)
                .IsUnicode(false);

            modelBuilder.Entity<DP_TAHSILATLAR>()
                .Property(e => e.DOCODE)
                .IsUnicode(false);

            modelBuilder.Entity<DP_TAHSILATLAR>()
                .Property(e => e.SPECODE)
                .IsUnicode(false);

            modelBuilder.Entity<DP_TAHSILATLAR>()
                .Property(e => e.CYPHCODE)
                .IsUnicode(false);

            modelBuilder.Entity<DP_TAHSILATLAR>()
                .Property(e => e.GENEXP1)
                .IsUnicode(false);

            modelBuilder.Entity<DP_TAHSILATLAR>()
                .Property(e => e.GENEXP2)
                .IsUnicode(false);

            modelBuilder.Entity<DP_TAHSILATLAR>()
                .Property(e => e.GUID)
                .IsUnicode(false);

            // From here the DPV_ entity types are configured, and each setting must match the
            // actual column type, because a mismatch changes the parameter types sent in their
            // queries.
            modelBuilder.Entity<DPV_AJANDA>()
                .Property(e => e.Kodu)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_CARI_HAREKETLER>()
                .Property(e => e.TYPE)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_CARI_HAREKETLER>()
                .Property(e => e.FICHENO)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_CARI_HAREKETLER>()
                .Property(e => e.GENEXP1)
                .IsUnicode(false);

            // SIGN is a string property, so filtering on it compares text values, not numbers.
            modelBuilder.Entity<DPV_CARI_HAREKETLER>()
                .Property(e => e.SIGN)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_CARILER>()
                .Property(e => e.CODE)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_FIS_HAREKETLERI>()
                .Property(e => e.CODE)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_FISLER>()
                .Property(e => e.FICHENO)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_FISLER>()
                .Property(e => e.TRCODEEXP)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_FISLER>()
                .Property(e => e.CODE)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_FISLER>()
                .Property(e => e.PAYMENT)
                .IsUnicode(false);


            modelBuilder.Entity<DPV_TAHSILATLAR>()
                .Property(e => e.FICHENO)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_TAHSILATLAR>()
                .Property(e => e.TRCODEEXP)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_TAHSILATLAR>()
                .Property(e => e.CODE)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_TAHSILATLAR>()
                .Property(e => e.DOCODE)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_TAHSILATLAR>()
                .Property(e => e.SPECODE)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_TAHSILATLAR>()
                .Property(e => e.GENEXP1)
                .IsUnicode(false);

            // Unitname and Mark are the only properties configured for DPV_BIRIMLER and
            // DPV_MARKALAR, so any other string properties of theirs keep the Unicode default.
            modelBuilder.Entity<DPV_BIRIMLER>()
                .Property(e => e.Unitname)
                .IsUnicode(false);

            modelBuilder.Entity<DPV_MARKALAR>()
                .Property(e => e.Mark)
                .IsUnicode(false);
        }
    }
}
