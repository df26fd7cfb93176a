// Stand-in for the EntityFramework.Utilities package (EFBatchOperation), which the package registry does not serve.
// Only the member ObroBex calls: EFBatchOperation.For(context, set).InsertAll(items).
// The package writes the rows with SqlBulkCopy; this stand-in writes them through the DbContext in one SaveChanges,
// without leaving them tracked afterwards.
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;

namespace EntityFramework.Utilities
{
    public static class EFBatchOperation
    {
        public static EFBatchOperation<TContext, T> For<TContext, T>(TContext context, IDbSet<T> set)
            where TContext : DbContext
            where T : class
        {
            return new EFBatchOperation<TContext, T>(context);
        }
    }

    public class EFBatchOperation<TContext, T>
        where TContext : DbContext
        where T : class
    {
        private readonly TContext context;

        internal EFBatchOperation(TContext context)
        {
            this.context = context;
        }

        /// <summary>Inserts every item in one round of SaveChanges; an empty list writes nothing.</summary>
        public void InsertAll<TEntity>(IEnumerable<TEntity> items) where TEntity : class, T
        {
            List<TEntity> list = items.ToList();
            if (list.Count == 0)
                return;
            bool detect = context.Configuration.AutoDetectChangesEnabled;
            context.Configuration.AutoDetectChangesEnabled = false;
            try
            {
                DbSet<T> set = context.Set<T>();
                set.AddRange(list);
                context.SaveChanges();
                foreach (TEntity item in list)
                    context.Entry(item).State = EntityState.Detached;
            }
            finally
            {
                context.Configuration.AutoDetectChangesEnabled = detect;
            }
        }
    }
}
