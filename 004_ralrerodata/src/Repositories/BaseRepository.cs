/*
 * Provides the create, read, update and delete operations, query helpers and stored-procedure
 * calls that each entity repository inherits, for one entity type over a single EF Core context.
 * Every member works through the Set property, which fetches the context's DbSet once and reuses
 * it. Single-entity writes and DeleteRangeAsync save at once, while AddRangeAsync and
 * UpdateRangeAsync can leave changes pending until SaveChangesAsync commits them. GetAllAsync,
 * Any, Count and ExecuteStoredProcedureWithResults read without tracking; the other reads return
 * tracked entities or deferred queries.
 */
using ralrero.data.DataAccess;
using ralrero.data.Repositories.Interfaces;
using Microsoft.Data.SqlClient;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Query;
using System.Data;
using System.Linq.Expressions;

namespace ralrero.data.Repositories
{
    public abstract class BaseRepository<TEntity> : IBaseRepository<TEntity> where TEntity : class
    {
        /// <summary>
        /// SaveChanges on this context commits every change it tracks, not only the one made by the
        /// calling method.
        /// </summary>
        protected readonly ralreroContext _ralreroContext;
		private DbSet<TEntity> _set;
		/// <summary>
		/// Fetched on first use and cached, so all calls on one repository share the same DbSet.
		/// </summary>
		protected DbSet<TEntity> Set
		{
			get
			{
				if (_set == null)
				{
					_set = _ralreroContext.Set<TEntity>();
				}

				return _set;
			}
		}

        public BaseRepository(ralreroContext ralreroContext)
		{
			_ralreroContext = ralreroContext;
		}

		/// <summary>
		/// Saves straight away, so EF fills store-generated keys on the returned instance, which is
		/// the same object that was passed in.
		/// </summary>
		public async Task<TEntity> AddAsync(TEntity entity)
		{
			await Set.AddAsync(entity);
			await _ralreroContext.SaveChangesAsync();
			return entity;
		}

		public TEntity Add(TEntity entity)
		{
			Set.Add(entity);
			_ralreroContext.SaveChanges();
			return entity;
		}

		public async Task DeleteAsync(TEntity entity)
		{
			Set.Remove(entity);
			await _ralreroContext.SaveChangesAsync();
		}

		public void Delete(TEntity entity)
		{
			Set.Remove(entity);
			_ralreroContext.SaveChanges();
		}

		/// <summary>
		/// Results are untracked, so editing them changes nothing until they are passed to Update.
		/// </summary>
		public async Task<List<TEntity>> GetAllAsync()
		{
			return await Set.AsNoTracking().ToListAsync();
		}

		/// <summary>
		/// FindAsync looks among tracked entities before querying and returns null when no row
		/// matches the key.
		/// </summary>
		public async Task<TEntity> GetByIdAsync(int id)
		{
			return await Set.FindAsync(id);
		}

		/// <summary>
		/// Update marks every property as modified, so all columns are written, not only the
		/// changed ones.
		/// </summary>
		public async Task<TEntity> UpdateAsync(TEntity entity)
		{
			Set.Update(entity);
			await _ralreroContext.SaveChangesAsync();
			return entity;
		}

		public TEntity Update(TEntity entity)
		{
			Set.Update(entity);
			_ralreroContext.SaveChanges();
			return entity;
		}

		public async Task<bool> AnyAsync(Expression<Func<TEntity, bool>> expression)
		{
			return await Set.AsNoTracking().AnyAsync(expression);
		}

		public bool Any(Expression<Func<TEntity, bool>> expression)
		{
			return Set.AsNoTracking().Any(expression);
		}

		public async Task<int> CountAsync(Expression<Func<TEntity, bool>> expression)
		{
			return await Set.AsNoTracking().CountAsync(expression);
		}

		public int Count(Expression<Func<TEntity, bool>> expression)
		{
			return Set.AsNoTracking().Count(expression);
		}

		/// <summary>
		/// Unlike Any and Count, this and the Single methods return tracked entities.
		/// </summary>
		public async Task<TEntity> FirstOrDefaultAsync(Expression<Func<TEntity, bool>> expression)
		{
			return await Set.FirstOrDefaultAsync(expression);
		}

		/// <summary>
		/// The query is deferred and runs only when the caller enumerates it.
		/// </summary>
		public IQueryable<TEntity> Where(Expression<Func<TEntity, bool>> expression)
		{
			return Set.Where(expression).AsQueryable();
		}

		/// <summary>
		/// Returns null on no match and throws on more than one; Single and SingleAsync also throw
		/// on no match.
		/// </summary>
		public async Task<TEntity> SingleOrDefaultAsync(Expression<Func<TEntity, bool>> expression)
		{
			return await Set.SingleOrDefaultAsync(expression);
		}

		public TEntity SingleOrDefault(Expression<Func<TEntity, bool>> expression)
		{
			return Set.SingleOrDefault(expression);
		}

		public async Task<TEntity> SingleAsync(Expression<Func<TEntity, bool>> expression)
		{
			return await Set.SingleAsync(expression);
		}

		public TEntity Single(Expression<Func<TEntity, bool>> expression)
		{
			return Set.Single(expression);
		}

		/// <summary>
		/// With saveChanges false the entities stay pending until SaveChangesAsync or another save
		/// call.
		/// </summary>
		public async Task<IEnumerable<TEntity>> AddRangeAsync(IEnumerable<TEntity> entities, bool saveChanges = true)
		{
			await Set.AddRangeAsync(entities);
			if (saveChanges)
            {
				await _ralreroContext.SaveChangesAsync();
			}
			return entities;
		}

		public async Task DeleteRangeAsync(IEnumerable<TEntity> entities)
		{
			Set.RemoveRange(entities);
			await _ralreroContext.SaveChangesAsync();
		}

		public IQueryable<TEntity> ExecuteStoredProcedure(string name, params object[] param)
		{
			// Each argument gets a positional placeholder, so name "P" with (5, "x") gives "exec P
			// {0},{1}", and FromSqlRaw sends both as parameters.
			var stringSpName = "exec " + name + " " + string.Join(",", param.Select((x, i) => "{" + i + "}"));
			return Set.FromSqlRaw(stringSpName, param);
		}

		public async Task UpdateRangeAsync(IEnumerable<TEntity> entities, bool save = true)
		{
			Set.UpdateRange(entities);
			if (save)
			{
				await _ralreroContext.SaveChangesAsync();
			}
		}

		/// <summary>
		/// Returns the count that ExecuteSqlRawAsync reports; no entities are read.
		/// </summary>
		public async Task<int> ExecuteStoredProcedure(string name, IDictionary<string, object> sqlParameters)
		{
			var sqlParams = sqlParameters.Keys.Select(param =>
			{
				return "@" + param + " = @" + param;
			});
			// Dictionary keys become named arguments, so {Id: 5} gives "exec P @Id = @Id". They are
			// listed in dictionary enumeration order.
			var stringSpName = "exec " + name + " " + string.Join(",", sqlParams);
			var parametersCollection = sqlParameters.Select(item => new SqlParameter
			{
				ParameterName = "@" + item.Key,
				Value = item.Value
			});
			return await _ralreroContext.Database.ExecuteSqlRawAsync(stringSpName, parametersCollection);
		}

		public IEnumerable<TEntity> ExecuteStoredProcedureWithResults(string name, IDictionary<string, object> sqlParameters)
		{
			// Parts are joined with ", ", so {Id: 5, Name: "a"} gives "@Id = @Id, @Name = @Name".
			var sqlParams = String.Join(", ", sqlParameters.Select(item => $"@{item.Key} = @{item.Key}"));

			var sqlParametersCollection = sqlParameters.Select(item =>
			{
				var sqlParameter = new SqlParameter
				{
					ParameterName = $"@{item.Key}",
					DbType = item.Value.GetType().ToString() == "System.Int32" ? DbType.Int32 : DbType.String,
					Direction = ParameterDirection.Input,
					SqlValue = item.Value,
					Value = item.Value,
					SqlDbType = item.Value.GetType().ToString() == "System.Int32" ? SqlDbType.Int : SqlDbType.NText
				};
				return sqlParameter;
			}).ToArray();

			string stringSpName2 = "exec " + name + " " + sqlParams;

			// AsEnumerable leaves execution to the caller's first enumeration, and each
			// enumeration runs the procedure again.
			return Set.FromSqlRaw(stringSpName2, sqlParametersCollection).AsNoTracking().AsEnumerable();
		}

		/// <summary>
		/// Runs a procedure without arguments and returns the count reported by ExecuteSqlRawAsync.
		/// </summary>
		public async Task<int> ExecuteStoredProcedure(string name)
		{
			string stringSpName = "exec " + name;
			return await _ralreroContext.Database.ExecuteSqlRawAsync(stringSpName);

		}

		/// <summary>
		/// Returns a tracked, deferred query that can be chained with ThenInclude.
		/// </summary>
		public IIncludableQueryable<TEntity, TProperty> Include<TProperty>(Expression<Func<TEntity, TProperty>> expression) {
			return Set.Include(expression);
		}

		public IQueryable<TEntity> GetAll()
		{
			return Set.AsQueryable();
		}

		/// <summary>
		/// Commits the changes left pending by AddRangeAsync or UpdateRangeAsync with their save
		/// flag false.
		/// </summary>
		public async Task SaveChangesAsync(){
			await _ralreroContext.SaveChangesAsync();
		}
	}
}
