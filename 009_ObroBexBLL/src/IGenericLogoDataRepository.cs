/*
 * Declares the read and write operations a repository over the ObroBexLogoModel context must
 * offer. Filters are passed as expression predicates rather than as compiled delegates.
 */
using ObroBex.DAL.Models;
using System;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace ObroBex.BLL
{
    /// <summary>
    /// Same contract as IGenericDataRepository, but bound to the ObroBexLogoModel context.
    /// </summary>
    public interface IGenericLogoDataRepository<T> where T : class
    {
        ObroBexLogoModel GetContext();
        IList<T> GetAll();
        IList<T> GetAll(Expression<Func<T, bool>> predicate);
        T FirstOrDefault(Expression<Func<T, bool>> predicate);
        T LastOrDefault(Expression<Func<T, bool>> predicate);
        T LastOrDefault();
        void Add(T entity);
        void Update(T entity);
        void Delete(T entity);
        /// <summary>
        /// Returns the concrete GenericLogoDataRepository type rather than this interface, so
        /// implementers are tied to that class.
        /// </summary>
        GenericLogoDataRepository<T> AsNoTracking();
        bool Any(Expression<Func<T, bool>> predicate);
    }
}
