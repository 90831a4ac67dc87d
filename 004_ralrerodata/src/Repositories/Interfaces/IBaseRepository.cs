using Microsoft.EntityFrameworkCore.Query;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    /// <summary>
    /// The base data repository definition. 
    /// It allows to implement commonly used methods for each repository. 
    /// It may be wise to expand functionality.
    /// </summary>
    /// <typeparam name="TEntity">Data table</typeparam>
    public interface IBaseRepository<TEntity> where TEntity : class
    {
        /// <summary>
        /// GetAll returns IQueryable, so callers can add Where or Select before it is enumerated.
        /// GetAllAsync returns a loaded List instead.
        /// </summary>
        IQueryable<TEntity> GetAll();
        Task<List<TEntity>> GetAllAsync();
        Task<TEntity> GetByIdAsync(int id);
        Task<TEntity> AddAsync(TEntity entity);
        /// <summary>
        /// Add entity into data context
        /// </summary>
        /// <param name="entity"></param>
        /// <returns></returns>
        TEntity Add(TEntity entity);
        /// <summary>
        /// saveChanges (AddRangeAsync) and save (UpdateRangeAsync) default to true. DeleteRangeAsync takes no
        /// such flag.
        /// </summary>
        Task<IEnumerable<TEntity>> AddRangeAsync(IEnumerable<TEntity> entities, bool saveChanges = true);
        Task<TEntity> UpdateAsync(TEntity entity);
        TEntity Update(TEntity entity);
        Task UpdateRangeAsync(IEnumerable<TEntity> entities, bool save = true);
        Task SaveChangesAsync();
        Task DeleteAsync(TEntity entity);
        void Delete(TEntity entity);
        Task DeleteRangeAsync(IEnumerable<TEntity> entities);
        Task<bool> AnyAsync(Expression<Func<TEntity, bool>> expression);
        /// <summary>
        /// Returns the EF Core includable query, so callers can chain ThenInclude on it.
        /// </summary>
        IIncludableQueryable<TEntity, TProperty> Include<TProperty>(Expression<Func<TEntity, TProperty>> expression);
        bool Any(Expression<Func<TEntity, bool>> expression);
        Task<int> CountAsync(Expression<Func<TEntity, bool>> expression);
        int Count(Expression<Func<TEntity, bool>> expression);

        /// <summary>
        /// The ? marks results that may be null when no row matches. SingleAsync and Single are
        /// declared non-nullable.
        /// </summary>
        Task<TEntity?> FirstOrDefaultAsync(Expression<Func<TEntity, bool>> expression);
        Task<TEntity?> SingleOrDefaultAsync(Expression<Func<TEntity, bool>> expression);
        Task<TEntity> SingleAsync(Expression<Func<TEntity, bool>> expression);
        TEntity Single(Expression<Func<TEntity, bool>> expression);
        TEntity? SingleOrDefault(Expression<Func<TEntity, bool>> expression);
        IQueryable<TEntity> Where(Expression<Func<TEntity, bool>> expression);
        /// <summary>
        /// A call with only a name, or with one IDictionary, binds to the Task&lt;int&gt;
        /// overloads, because normal form beats params expansion. Only positional values reach this
        /// IQueryable overload.
        /// </summary>
        IQueryable<TEntity> ExecuteStoredProcedure(string name, params object[] param);
        /// <summary>
        /// Executes a stored procedure
        /// </summary>
        /// <param name="name">Name of procedure</param>
        /// <param name="sqlParameters">Dictionary of name and value parameter</param>
        Task<int> ExecuteStoredProcedure(string name, IDictionary<string, object> sqlParameters);
        /// <summary>
        /// Executes a stored procedure
        /// </summary>
        /// <param name="name">Name of procedure</param>
        Task<int> ExecuteStoredProcedure(string name);
        /// <summary>
        /// Executes a stored procedure with results
        /// </summary>
        /// <param name="name">Name of procedure</param>
        /// <param name="sqlParameters">Dictionary of name and value parameter</param>
        /// <returns></returns>
        IEnumerable<TEntity> ExecuteStoredProcedureWithResults(string name, IDictionary<string, object> sqlParameters);
    }
}
