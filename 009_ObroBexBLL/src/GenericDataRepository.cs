/*
 * Gives generic read, add, update and delete access to one entity type through an ObroBexModel
 * context. Each public method builds a fresh context with GetContext, runs one query or one save,
 * and disposes the context before returning, so returned entities are detached. Calling
 * AsNoTracking sets an instance flag that makes only the next read run without change tracking,
 * and that read clears the flag. GetMaxId goes past the entity model and runs raw SQL.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Data;
using BaseClass;
using ObroBex.DAL.Models;
using System.Data.Entity;

namespace ObroBex.BLL
{
    public class GenericDataRepository<T> : IGenericDataRepository<T> where T : class
    {

      

        /// <summary>
        /// Turns off proxy creation and lazy loading, so returned entities are plain objects whose
        /// navigation properties stay unloaded once the context is disposed. The connection string
        /// is built from the static MConfigClass values and replaces the one the context was
        /// created with; the method is virtual so a subclass can supply another context.
        /// </summary>
        public virtual ObroBexModel GetContext()
        {
             ObroBexModel context = new ObroBexModel();
            context.Configuration.ProxyCreationEnabled = false;
            context.Configuration.LazyLoadingEnabled = false;
            String connectionString = "data source=" + MConfigClass.SqlServer + ";initial catalog=" + MConfigClass.Database + ";persist security info=True;user id=" + MConfigClass.Username + ";password=" + MConfigClass.Password + ";MultipleActiveResultSets=True;App=EntityFramework&quot;";
            context.Database.Connection.ConnectionString = connectionString;
            return context;
        }
        /// <summary>
        /// Returns this same instance so a read can be chained, as in repo.AsNoTracking().GetAll();
        /// the flag is per instance and is consumed by whichever read runs next.
        /// </summary>
        public GenericDataRepository<T> AsNoTracking()
        {
            _tracking = true;
            return this;
        }
        public IList<T> GetAll()
        {
            using (ObroBexModel context = GetContext())
            {
                // The flag is cleared before the query runs, so it affects exactly one read even
                // if that read throws.
                if (_tracking)
                {
                    _tracking = false;
                    return context.Set<T>().AsNoTracking<T>().ToList<T>();
                }
                return context.Set<T>().ToList<T>();
            }
        }
        /// <summary>
        /// True means the next read uses AsNoTracking; GetAll, LastOrDefault and FirstOrDefault
        /// check and clear it, while Any ignores it.
        /// </summary>
        private bool _tracking = false;
       
        public IList<T> GetAll(Expression<Func<T, bool>> predicate)
        {
            using (ObroBexModel context = GetContext())
            {
                if (_tracking)
                {
                    _tracking = false;
                    return context.Set<T>().AsNoTracking<T>().Where(predicate).ToList<T>();
                }
                return context.Set<T>().Where(predicate).ToList<T>();
            }
        }
        /// <summary>
        /// AsEnumerable switches to in-memory LINQ, so every row is loaded before the last one is
        /// taken; with no ordering, "last" is the last row in whatever order the database returns.
        /// </summary>
        public T LastOrDefault()
        {
            using (ObroBexModel context = GetContext())
            {
                if (_tracking)
                {
                    _tracking = false;
                    return context.Set<T>().AsNoTracking<T>().AsEnumerable().LastOrDefault<T>();
                }
                return context.Set<T>().AsEnumerable().LastOrDefault<T>();
            }
        }
        /// <summary>
        /// The predicate is translated to SQL, so only matching rows are loaded; picking the last
        /// of them happens in memory.
        /// </summary>
        public T LastOrDefault(Expression<Func<T, bool>> predicate)
        {
            using (ObroBexModel context = GetContext())
            {
                if (_tracking)
                {
                    _tracking = false;
                    return context.Set<T>().AsNoTracking<T>().Where(predicate).AsEnumerable().LastOrDefault<T>();
                }
                return context.Set<T>().Where(predicate).AsEnumerable().LastOrDefault<T>();
            }
        }
        /// <summary>
        /// Any exception, whether from building the context, connecting or translating the
        /// predicate, is caught and gives null, so null does not by itself mean that no row
        /// matched.
        /// </summary>
        public T FirstOrDefault(Expression<Func<T, bool>> predicate)
        {
            try
            {
                using (ObroBexModel context = GetContext())
                {
                    if (_tracking)
                    {
                        _tracking = false;
                        return context.Set<T>().AsNoTracking<T>().FirstOrDefault(predicate);
                    }
                    return context.Set<T>().FirstOrDefault(predicate);
                }
            }
            catch (Exception ex)
            {
                return default;
            }
        }
        /// <summary>
        /// Always queries without tracking and leaves the flag untouched. A query failure returns
        /// false, so false covers both no match and an error; exceptions from creating the context
        /// happen before the try and propagate.
        /// </summary>
        public bool Any(Expression<Func<T, bool>> predicate)
        {
            using (ObroBexModel context = GetContext())
            {
                try
                {
                    return context.Set<T>().AsNoTracking<T>().Any(predicate);
                }
                catch (Exception ex)
                {
                    return false;
                }
               
            }
        }
        /// <summary>
        /// Attaches the detached entity in the Added state and saves at once; each call is its own
        /// SaveChanges, so several calls are not grouped together.
        /// </summary>
        public void Add(T entity)
        {
            using (ObroBexModel context = GetContext())
            {
                context.Entry(entity).State = EntityState.Added;
                context.SaveChanges();
            }
        }
        /// <summary>
        /// Marking the entity Modified makes the save write all of its mapped columns, matched by
        /// key, without first reading the row.
        /// </summary>
        public void Update(T entity)
        {
            using (ObroBexModel context = GetContext())
            {
                context.Entry(entity).State = EntityState.Modified;
                context.SaveChanges();
            }
        }
        /// <summary>
        /// The Deleted state issues a delete matched by the entity's key when saved.
        /// </summary>
        public void Delete(T entity)
        {
            using (ObroBexModel context = GetContext())
            {
                context.Entry(entity).State = EntityState.Deleted;
                context.SaveChanges();
            }
        }
        /// <summary>
        /// Takes the CLR class name as the table name and reads a LOGICALREF column. ISNULL turns
        /// the MAX of an empty table into 0; with LOGICALREF values 3, 7 and 5 the result is 7.
        /// </summary>
        public int GetMaxId()
        {
            using (ObroBexModel context = GetContext())
            {
                string tableName = typeof(T).Name; // Tablolarınız entity sınıfınızın adını temsil eder
                string query = $"SELECT ISNULL(MAX(LOGICALREF), 0) FROM {tableName}";
                return context.Database.SqlQuery<int>(query).FirstOrDefault();
            }
        }
    }
}
