/*
 * Generic repository over one EF Core entity set, used as the base of the typed repositories.
 * Reads run under a lock on the context object. Lambda queries go through Where(lambda), which can
 * cache the materialized list in the context's CacheManager under a key built from the cache name,
 * the repository type and the lambda's SQL text. IWhereCondition queries become either an
 * expression or a raw SQL statement, and unless the condition already tests Valid they get an
 * extra Valid = true filter when T has a Valid property. Write helpers pass entities to the
 * context without taking the lock.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using CYSADEX.Core.Extensions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using NLog;

namespace CYSADEX.Data.EFCore.Repositories
{
    public abstract class BaseRepository<T> : IUpdatableRepository<T> where T : class
    {
        /// <summary>
        /// Stays null until GetSpecialFilter first runs; it then records whether T has an Active or
        /// Valid property, so the reflection lookup happens once per repository instance.
        /// </summary>
        private bool? _hasSpecialFilter;
        private IWhereCondition _specialFilter;
        /// <summary>
        /// Every lock below uses this context object, so repositories holding the same context
        /// serialize their reads against each other.
        /// </summary>
        protected CysadexCoreDbContext dbContext;

        protected BaseRepository(CysadexCoreDbContext dbContext)
        {
            this.dbContext = dbContext;
        }

        /// <summary>
        /// Entities come back without change tracking. Every read path starts here, so the rows it
        /// returns are not tracked by the context.
        /// </summary>
        public IQueryable<T> Query()
        {
            return dbContext.Set<T>().AsNoTracking().AsQueryable();
        }

        /// <summary>
        /// Unlike Query, no AsNoTracking is applied here, and no lock is taken.
        /// </summary>
        public IQueryable<T> TrackingQuery()
        {
            return dbContext.Query<T>().AsQueryable();
        }

        /// <summary>
        /// Single throws when the filtered list has zero rows or several; the filtering itself may
        /// be served from the cache by Where(lambda).
        /// </summary>
        public virtual T Single(Expression<Func<T, bool>> lambda)
        {
            return Where(lambda).Single();
        }

        public virtual T First(Expression<Func<T, bool>> lambda)
        {
            return Where(lambda).First();
        }

        public virtual T FirstOrDefault(Expression<Func<T, bool>> lambda)
        {
            return Where(lambda).FirstOrDefault();
        }

        /// <summary>
        /// Raw SQL runs without caching. On failure the SQL text is put in front of the message and
        /// the original exception is kept as the inner exception.
        /// </summary>
        public virtual IEnumerable<T> FromSql(string sql)
        {
            lock (dbContext)
            {
                try
                {
                    return Query().FromSql(sql).ToList();
                }
                catch (Exception ex)
                {
                    throw new Exception(sql + " " + Environment.NewLine + " " + ex.Message, ex);
                }
            }
        }

        /// <summary>
        /// The argument is a Func rather than an Expression, so this binds to Enumerable.Any: rows
        /// are read from the database and tested in memory while the lock is held.
        /// </summary>
        public virtual bool Any(Func<T, bool> lambda)
        {
            lock (dbContext)
            {
                return Query().Any(lambda);
            }
        }

        /// <summary>
        /// Converts the filtered rows to a DataTable with the ToTable extension.
        /// </summary>
        public virtual DataTable ToTable(Expression<Func<T, bool>> lambda)
        {
            return Where(lambda).ToTable();
        }

        /// <summary>
        /// Materializes every match before counting, so both error messages can include the
        /// condition's query text. The single row is returned as object.
        /// </summary>
        public object SingleWhere(IWhereCondition conditions)
        {
            var list = Where(conditions).ToList();
            if (list.Count == 0)
            {
                throw new InvalidOperationException($"No result for '{conditions.ToQuery()}'");
            }

            if (list.Count > 1)
            {
                throw new InvalidOperationException($"Too much results for '{conditions.ToQuery()}'");
            }

            return list.Single();
        }

        /// <summary>
        /// The base class has no mapping from field name to condition; subclasses override this,
        /// and GetSpecialFilter depends on it.
        /// </summary>
        public virtual IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Active is checked first, so a type with both properties is filtered on Active = 1 only.
        /// If GetCondition throws, _hasSpecialFilter stays null and the lookup is retried on the
        /// next call. Types with neither property get null.
        /// </summary>
        public virtual IWhereCondition GetSpecialFilter()
        {
            if (!_hasSpecialFilter.HasValue)
            {
                var props = TypeDescriptor.GetProperties(typeof(T));
                if (props["Active"] != null)
                {
                    _specialFilter = GetCondition("Active", 1);
                    _hasSpecialFilter = true;
                }
                else if (props["Valid"] != null)
                {
                    _specialFilter = GetCondition("Valid", true);
                    _hasSpecialFilter = true;
                }
                else
                {
                    _hasSpecialFilter = false;
                }
            }

            return _hasSpecialFilter.Value ? _specialFilter : null;
        }

        /// <summary>
        /// With no CacheManager the query runs on every call and nothing is stored. On a hit the
        /// stored list is returned as is, so every caller with the same key gets the same instance;
        /// the cast fails if an object of another type sits under that key.
        /// </summary>
        private IEnumerable<T> GetFromCache(string key, IQueryable<T> query)
        {
            var d = (IEnumerable<T>)dbContext.CacheManager?.GetData(key);
            if (d != null)
            {
                return d;
            }

            d = query.ToList();

            dbContext.CacheManager?.Add(key, d);

            return d;
        }

        /// <summary>
        /// The key combines the cache name with the runtime repository type, so each subclass gets
        /// its own entry. Query() is only executed on a cache miss.
        /// </summary>
        public virtual IEnumerable<T> GetAll()
        {
            lock (dbContext)
            {
                return GetFromCache($"{dbContext.CacheManager?.Name}.{GetType()}.GetAll", Query());
            }
        }

        /// <summary>
        /// UseRawSql picks the path: expression conditions end up in the cached Where(lambda),
        /// while raw SQL conditions bypass the cache.
        /// </summary>
        public virtual IEnumerable<T> Where(IWhereCondition conditions)
        {
            if (!conditions.UseRawSql())
            {
                return WhereFromExpression(conditions);
            }

            return WhereFromSqlStatement(conditions);
        }

        /// <summary>
        /// ToSql renders the lambda as SQL text that becomes part of the cache key. Lambdas that
        /// render to the same text share one entry, and a blank result skips caching, so the query
        /// runs every time.
        /// </summary>
        public virtual IEnumerable<T> Where(Expression<Func<T, bool>> lambda)
        {
            lock (dbContext)
            {
                var builder = WhereBuilder.ToSql(lambda);
                var q = Query().Where(lambda);
                if (!string.IsNullOrWhiteSpace(builder))
                {
                    return GetFromCache($"{dbContext.CacheManager?.Name}.{GetType()}.Where.{builder}", q);
                }

                return q.ToList();
            }
        }

        /// <summary>
        /// T needs a public parameterless constructor, otherwise Activator throws
        /// MissingMethodException. The new entity is not handed to the context here.
        /// </summary>
        public T CreateEntity()
        {
            return Activator.CreateInstance<T>();
        }

        public void AttachEntity(T entity)
        {
            dbContext.Repository<T>().Attach(entity);
        }

        public void RemoveRange(IEnumerable<T> range)
        {
            dbContext.Repository<T>().RemoveRange(range);
        }

        /// <summary>
        /// Returns the same sequence it was given, not a copy.
        /// </summary>
        public IEnumerable<T> AddRange(IEnumerable<T> range)
        {
            dbContext.Repository<T>().AddRange(range);
            return range;
        }

        /// <summary>
        /// The CacheManager entries filled by GetAll and Where are not touched here.
        /// </summary>
        public void SaveChanges()
        {
            dbContext.SaveChanges();
        }

        public void Update(T entity)
        {
            dbContext.Update(entity);
        }

        private static readonly ILogger _log = LogManager.GetLogger(typeof(BaseRepository<T>).FullName);

        /// <summary>
        /// A property whose [Column] name is exactly "Valid" is preferred, so a differently named
        /// property mapped to that column wins. Otherwise a property named Valid in any casing is
        /// used, and null is returned if neither exists.
        /// </summary>
        private PropertyInfo ValidProperty()
        {
            return (from x in typeof(T).GetProperties() let attr = x.GetCustomAttribute(typeof(ColumnAttribute)) where attr != null && !string.IsNullOrWhiteSpace(((ColumnAttribute)attr).Name) && ((ColumnAttribute)attr).Name.Equals("Valid") select x).FirstOrDefault()
                   ?? typeof(T).GetProperties().FirstOrDefault(x => x.Name.Equals("Valid", StringComparison.CurrentCultureIgnoreCase));
        }

        /// <summary>
        /// Builds parameter.Valid == true, so the property must be of type bool for
        /// Expression.Equal to accept the bool constant. Null means T has no Valid property and no
        /// filter is added.
        /// </summary>
        private Expression ValidCondition(ParameterExpression parameter)
        {
            var validProperty = ValidProperty();
            if (validProperty == null)
            {
                return null;
            }

            return Expression.Equal(Expression.Property(parameter, validProperty.Name),
                Expression.Constant(true));
        }

        private IEnumerable<T> WhereFromExpression(IWhereCondition conditions)
        {
            var parameter = Expression.Parameter(typeof(T));
            Expression condition = conditions.ToExpression<T>(parameter);
            // The automatic Valid filter is added only when the condition does not already test
            // Valid, so callers can ask for invalid rows explicitly.
            if (!conditions.HasValidCondition())
            {
                var validCondition = ValidCondition(parameter);
                if (validCondition != null)
                {
                    condition = Expression.And(condition, validCondition);
                }
            }

            var lambda = Expression.Lambda<Func<T, bool>>(condition, parameter);
            // Going through Where(lambda) lets the result be cached, and ToList then copies that
            // list, so each caller gets its own list.
            return Where(lambda).ToList();
        }

        private IEnumerable<T> WhereFromSqlStatement(IWhereCondition condition)
        {
            // Without a [Table] attribute the table name is null, and the statement reads "SELECT
            // * FROM " followed by the condition.
            var attr = typeof(T).GetCustomAttribute(typeof(TableAttribute)) as TableAttribute;
            var tableName = attr?.Name;
            var sql = $"SELECT * FROM {tableName} " + condition.ToQuery();
            var validProperty = ValidProperty();
            if (validProperty != null && !condition.HasValidCondition())
            {
                // The column name from the attribute is what the SQL needs; the property name is
                // the fallback.
                var validColumn = validProperty.GetCustomAttribute<ColumnAttribute>()?.Name;
                if (string.IsNullOrWhiteSpace(validColumn))
                {
                    validColumn = validProperty.Name;
                }

                // The filter is appended with AND, so the SQL is only valid when ToQuery already
                // produced a WHERE clause; e.g. table DID with condition text WHERE Serie='X'
                // becomes SELECT * FROM DID WHERE Serie='X' AND (Valid=1).
                sql += $" AND ({validColumn}=1)";
            }

            lock (dbContext)
            {
                return Query().FromSql(sql).ToList();
            }
        }
    }
}
