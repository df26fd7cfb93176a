using System.ComponentModel.DataAnnotations;
using System.Data.Entity;
using System.Data.Entity.Infrastructure;
using System.Data.Entity.SqlServer;
using System.Linq;
using Xunit;

namespace SqlServer.Tests
{
    public sealed class EfConfiguration : DbConfiguration
    {
        public EfConfiguration()
        {
            SetProviderServices(SqlProviderServices.ProviderInvariantName, SqlProviderServices.Instance);
            SetDefaultConnectionFactory(new SqlConnectionFactory());
        }
    }

    public class Product
    {
        [Key] public int Id { get; set; }
        [StringLength(100)] public string Name { get; set; }
        public decimal Price { get; set; }
        public bool Active { get; set; }
        public System.DateTime Added { get; set; }
    }

    [DbConfigurationType(typeof(EfConfiguration))]
    public class ShopContext : DbContext
    {
        static ShopContext() { Database.SetInitializer(new CreateDatabaseIfNotExists<ShopContext>()); }
        public ShopContext(string cs) : base(cs) { }
        public DbSet<Product> Products { get; set; }
    }

    [Collection("sqlserver")]
    public class EfTests
    {
        readonly ServerFixture server;
        public EfTests(ServerFixture server) { this.server = server; }

        [Fact]
        public void EntityFramework6CreatesInsertsAndQueries()
        {
            string cs = server.ConnectionString("EfShop");
            using (var db = new ShopContext(cs))
            {
                db.Products.Add(new Product { Name = "Tea", Price = 12.50m, Active = true, Added = new System.DateTime(2024, 3, 1) });
                db.Products.Add(new Product { Name = "Coffee", Price = 20m, Active = false, Added = new System.DateTime(2024, 3, 2) });
                db.SaveChanges();
            }
            using (var db = new ShopContext(cs))
            {
                var active = db.Products.Where(p => p.Active && p.Price > 10).OrderBy(p => p.Name).ToList();
                Assert.Single(active);
                Assert.Equal(12.50m, active[0].Price);
                var page = db.Products.OrderBy(p => p.Id).Skip(1).Take(1).Single();
                Assert.Equal("Coffee", page.Name);
                page.Price = 21m;
                db.SaveChanges();
                Assert.Equal(33.5m, db.Products.Sum(p => p.Price));
            }
        }
    }
}
