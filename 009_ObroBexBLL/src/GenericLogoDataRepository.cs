/*
 * Gives generic read, add, update and delete access to one entity type through an ObroBexLogoModel
 * context whose connection details and firm and period numbers come from a settings row. Each
 * public method opens and disposes its own context, so results are detached, and AsNoTracking sets
 * an instance flag that the next read consumes. The filtered GetAll retries timed-out queries with
 * a growing pause, the add methods catch TimeoutException, and AddReturn hands back the saved
 * invoice.
 */
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoModel;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Data.SqlClient;
using System.Linq;
using System.Linq.Expressions;
using System.Threading;

namespace ObroBex.BLL
{
    public class GenericLogoDataRepository<T> : IGenericLogoDataRepository<T> where T : class
    {

      

        /// <summary>
        /// Each call reads the settings through AyarlarRepository first, so every operation costs
        /// an extra settings query before its own. The first settings row supplies server,
        /// database, credentials and the firm and period numbers passed as strings to the context
        /// constructor, so that row must exist.
        /// </summary>
        public virtual ObroBexLogoModel GetContext()
        {

            AyarlarRepository ayar = new AyarlarRepository();
            DP_AYARLAR cayar = ayar.GetAll().FirstOrDefault();
            var ip = cayar.ERP_SQL_ADRESS;
            var pass = cayar.ERP_SQL_PASSWORD;
            var username = cayar.ERP_SQL_USER;
            var database = cayar.ERP_DBNAME;

            // DbContext oluşturulurken connection string ayarlarını ve command timeout değerini ekleyin
            ObroBexLogoModel context = new ObroBexLogoModel(cayar.ERP_FIRMA_NO.ToString(),cayar.ERP_FIRMA_DONEM_NO.ToString());

            // Connection Timeout=30 limits opening the connection, while the CommandTimeout below
            // limits each command that runs on it.
            string connectionString = $"data source={ip};initial catalog={database};user id={username};password={pass};TrustServerCertificate=True;Connection Timeout=30;Pooling=true;Min Pool Size=1;Max Pool Size=100;";
            context.Database.Connection.ConnectionString = connectionString;

            // Command timeout ayarını 30 saniye olarak belirleyin
            context.Database.CommandTimeout = 30;

            return context;
        }
        /// <summary>
        /// Sets the flag read by the next GetAll, LastOrDefault or FirstOrDefault call and returns
        /// this instance for chaining.
        /// </summary>
        public GenericLogoDataRepository<T> AsNoTracking()
        {
            _tracking = true;
            return this;
        }
        public IList<T> GetAll()
        {
            using (ObroBexLogoModel context = GetContext())
            {
                if (_tracking)
                {
                    _tracking = false;
                    return context.Set<T>().AsNoTracking<T>().ToList<T>();
                }
                return context.Set<T>().ToList<T>();
            }
        }
        /// <summary>
        /// True means the next read runs without change tracking; reads clear it before querying,
        /// and Any ignores it.
        /// </summary>
        private bool _tracking = false;
       
        /// <summary>
        /// Retries only when the exception message contains "timeout" or "Timeout"; any other error
        /// propagates at once. The pause grows linearly, 1000 ms after the first timeout and 2000
        /// ms after the second, and on the third attempt the filter is false, so a third timeout
        /// reaches the caller.
        /// </summary>
        public IList<T> GetAll(Expression<Func<T, bool>> predicate)
        {
            const int maxRetryCount = 3;
            const int baseDelayMilliseconds = 1000;

            for (int retryCount = 1; retryCount <= maxRetryCount; retryCount++)
            {
                try
                {
                    using (ObroBexLogoModel context = GetContext())
                    {
                        context.Database.CommandTimeout = 30;
                        if (_tracking)
                        {
                            _tracking = false;
                            return context.Set<T>().AsNoTracking().Where(predicate).ToList();
                        }
                        return context.Set<T>().Where(predicate).ToList();
                    }
                }
                catch (Exception ex) when (retryCount < maxRetryCount && (ex.Message.Contains("timeout") || ex.Message.Contains("Timeout")))
                {
                    // Zaman aşımı hatasına özel beklemek için retry stratejisi
                    Thread.Sleep(baseDelayMilliseconds * retryCount);
                }
            }

            // Son deneme
            using (ObroBexLogoModel context = GetContext())
            {
                context.Database.CommandTimeout = 30;
                if (_tracking)
                {
                    _tracking = false;
                    return context.Set<T>().AsNoTracking().Where(predicate).ToList();
                }
                return context.Set<T>().Where(predicate).ToList();
            }
        }

        /// <summary>
        /// LastOrDefault runs over the rows read from the database rather than in the query, so every
        /// matching row is loaded before the last one is picked.
        /// </summary>
        public T LastOrDefault()
        {
            using (ObroBexLogoModel context = GetContext())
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
        /// The predicate is applied in SQL and only the last match is picked in memory; with no
        /// ordering it is the last row the database returned.
        /// </summary>
        public T LastOrDefault(Expression<Func<T, bool>> predicate)
        {
            using (ObroBexLogoModel context = GetContext())
            {
                if (_tracking)
                {
                    _tracking = false;
                    return context.Set<T>().AsNoTracking<T>().Where(predicate).AsEnumerable().LastOrDefault();
                }
                return context.Set<T>().Where(predicate).AsEnumerable().LastOrDefault();
            }
        }
        /// <summary>
        /// Any exception, including a failure to read the settings inside GetContext, is caught and
        /// gives null.
        /// </summary>
        public T FirstOrDefault(Expression<Func<T, bool>> predicate)
        {
            try
            {
                using (ObroBexLogoModel context = GetContext())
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
        /// Ignores the tracking flag. A query failure gives false, but a failure in GetContext
        /// happens before the try and propagates.
        /// </summary>
        public bool Any(Expression<Func<T, bool>> predicate)
        {
            using (ObroBexLogoModel context = GetContext())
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
        /// Only System.TimeoutException is caught; it is written to the console and not rethrown,
        /// so the caller sees a normal return, while any other exception propagates.
        /// </summary>
        public void Add(T entity)
        {
            using (ObroBexLogoModel context = GetContext())
            {
                try
                {
                    // Command timeout değeri 30 sn
                    context.Database.CommandTimeout = 30;

                    context.Entry(entity).State = EntityState.Added;
                    context.SaveChanges();
                }
                catch (System.TimeoutException te)
                {
                    Console.WriteLine("Zaman aşımı hatası: " + te.Message);
                }
            }
        }

        /// <summary>
        /// Works on LOGO_INVOICE whatever T is, and returns the same instance after saving so
        /// values set during SaveChanges, such as store-generated keys, can be read from it. A
        /// TimeoutException gives null, and other exceptions propagate.
        /// </summary>
        public LOGO_INVOICE AddReturn(LOGO_INVOICE entity)
        {
            using (ObroBexLogoModel context = GetContext())
            {
                try
                {
                    // Command timeout değeri 30 sn
                    context.Database.CommandTimeout = 30;

                    context.Entry(entity).State = EntityState.Added;
                    context.SaveChanges();
                    return entity;

                }
                catch (TimeoutException te)
                {
                    return null;
                }
            }
        }


        /// <summary>
        /// Marks the detached entity Modified so that all its mapped columns are written by key,
        /// using the 30-second command timeout set in GetContext; exceptions propagate.
        /// </summary>
        public void Update(T entity)
        {
            using (ObroBexLogoModel context = GetContext())
            {
                context.Entry(entity).State = EntityState.Modified;
                context.SaveChanges();
            }
        }
        /// <summary>
        /// Deletes by the entity's key in its own context and save, and exceptions propagate to the
        /// caller.
        /// </summary>
        public void Delete(T entity)
        {
            using (ObroBexLogoModel context = GetContext())
            {
                context.Entry(entity).State = EntityState.Deleted;
                context.SaveChanges();
            }
        }
    }
}
