using ObroBex.DAL.Models;
using System;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace ObroBex.BLL
{
    /// <summary>
    /// Repository contract over the ObroBexModel context; predicates are expression trees so they
    /// can be passed on as queries.
    /// </summary>
    public interface IGenericDataRepository<T> where T : class
    {
        ObroBexModel GetContext();
        IList<T> GetAll();
        IList<T> GetAll(Expression<Func<T, bool>> predicate);
        T FirstOrDefault(Expression<Func<T, bool>> predicate);
        T LastOrDefault(Expression<Func<T, bool>> predicate);
        T LastOrDefault();
        void Add(T entity);
        void Update(T entity);
        void Delete(T entity);
        /// <summary>
        /// Returns the concrete GenericDataRepository type, so this contract is tied to that class.
        /// </summary>
        GenericDataRepository<T> AsNoTracking();
        bool Any(Expression<Func<T, bool>> predicate);
    }
}
