/*
 * Generic base for the entity repositories: reads run as no-tracking queries on the shared
 * context, are turned into lists under a lock on that context, and are cached through its optional
 * CacheManager under keys built from the repository type and the rendered filter. Condition
 * objects take either a raw SQL path or a LINQ expression path, and both add a Valid = true filter
 * when the entity has a Valid property and the condition does not already constrain it. Lambda
 * lookups such as First reuse the cached Where path but add no Valid filter. Write methods only
 * stage changes until SaveChanges.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data;
    using System.Linq;
    using System.Linq.Expressions;
    using System.Reflection;
    using DataAccess.Interfaces;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using DataSourceManager;
    using Microsoft.EntityFrameworkCore;
    using NLog;



    public abstract class BaseRepository<T> : IUpdatableRepository<T>, IRepository<T> where T : class
    {
        /// <summary>
        /// Also the lock object for every read below, so all repositories built on one context
        /// instance serialize their queries and cache access.
        /// </summary>
        protected CysadexCoreDbContext dbContext;

        /// <summary>
        /// Null until GetSpecialFilter first runs, then true or false for the life of this
        /// instance.
        /// </summary>
        private bool? _hasSpecialFilter;

        private IWhereCondition _specialFilter;

        private static readonly ILogger _log = LogManager.GetLogger(typeof(BaseRepository<T>).FullName);

        protected BaseRepository(CysadexCoreDbContext dbContext)
        {
            this.dbContext = dbContext;
        }

        public IQueryable<T> Query()
        {
            // Rows read here are not tracked by the context, so changing them alone does not
            // affect SaveChanges; Update marks an entity for saving.
            return dbContext.Set<T>().AsNoTracking().AsQueryable();
        }
        public IQueryable<T> TrackingQuery()
        {
            // Unlike Query, no AsNoTracking is applied on this path.
            return dbContext.Query<T>().AsQueryable();
        }

        public virtual T Single(Expression<Func<T, bool>> lambda)
        {
            // Single, First and FirstOrDefault pick from the list that the cached Where(lambda)
            // returns: Single throws on zero or several matches, First on zero, and FirstOrDefault
            // returns null on zero.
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

        public virtual IEnumerable<T> FromSql(string sql)
        {
            lock (dbContext)
            {
                try
                {
                    // ToList runs the query while the lock is still held.
                    return dbContext.Repository<T>().FromSqlRaw(sql).AsNoTracking().ToList();
                }
                catch (Exception ex)
                {
                    // Prefixes the SQL text to the message and keeps the original exception as the
                    // inner one.
                    throw new Exception(sql + " " + Environment.NewLine + " " + ex.Message, ex);
                }
            }
        }

        public virtual bool Any(Func<T, bool> lambda)
        {
            lock (dbContext)
            {
                // Because lambda is a Func rather than an Expression, this binds to
                // Enumerable.Any: rows are streamed and tested in memory until one matches, with
                // the lock held throughout.
                return Query().Any(lambda);
            }
        }

        /// <summary>
        /// Converting from sort of LINQ to DataTable
        /// </summary>
        public virtual DataTable ToTable(Expression<Func<T, bool>> lambda)
        {
            var result = Where(lambda);

            return result.ToTable();
        }

        public object SingleWhere(IWhereCondition conditions)
        {
            // All matches are loaded first, so zero rows and more than one row each throw
            // InvalidOperationException with the condition's query text.
            var list = Where(conditions).ToList();

            if (list.Count == 0)
                throw new InvalidOperationException("No result for '" + conditions.ToQuery() + "'");

            if (list.Count > 1)
                throw new InvalidOperationException("Too much results for '" + conditions.ToQuery() + "'");

            return list.Single();
        }

        public virtual IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Repositories whose entity has an Active or Valid property must override this, or
            // GetSpecialFilter throws NotSupportedException.
            throw new NotSupportedException();
        }

        public virtual IWhereCondition GetSpecialFilter()
        {
            // Active takes precedence over Valid, giving Active = 1 or else Valid = true; with
            // neither, null is returned now and on every later call. If GetCondition throws,
            // nothing is stored and the next call tries again.
            if (!this._hasSpecialFilter.HasValue)
            {
                var props = TypeDescriptor.GetProperties(typeof(T));
                if (props["Active"] != null)
                {
                    this._specialFilter = this.GetCondition("Active", 1);
                    this._hasSpecialFilter = true;
                }
                else
                {
                    if (props["Valid"] != null)
                    {
                        this._specialFilter = this.GetCondition("Valid", true);
                        this._hasSpecialFilter = true;
                    }
                    else
                    {
                        this._hasSpecialFilter = false;
                    }
                }
            }

            if (!this._hasSpecialFilter.Value)
                return null;

            return this._specialFilter;
        }

        private IEnumerable<T> GetFromCache(string key, IQueryable<T> query)
        {
            // With no CacheManager this is null and Add is skipped, so the query runs on every
            // call. An empty list is not null and is cached like any other result.
            var list = (IEnumerable<T>)dbContext.CacheManager?.GetData(key);
            if (list != null)
                return list;

            list = query.ToList();

            dbContext.CacheManager?.Add(key, list);

            return list;
        }

        public virtual IEnumerable<T> GetAll()
        {
            lock (dbContext)
            {
                // The key includes the concrete repository type, e.g. "<cache
                // name>.CYSADEX.Data.EFCore.Repositories.DimensionsRepository.GetAll". GetAll applies
                // no Valid filter.
                return this.GetFromCache($"{dbContext.CacheManager?.Name}.{GetType()}.GetAll", Query());
            }
        }

        public virtual IEnumerable<T> Where(IWhereCondition conditions)
        {
            // Both paths return a materialized list.
            if (conditions.UseRawSql())
                return WhereFromSqlStatement(conditions);

            return WhereFromExpression(conditions);
        }

        public virtual IEnumerable<T> Where(System.Linq.Expressions.Expression<Func<T, bool>> lambda)
        {
            string where;
            IEnumerable<T> result;
            lock (dbContext)
            {
                where = WhereBuilder.ToSql(lambda);
                // The rendered SQL text is part of the cache key, so two lambdas that render to
                // the same text share one entry.
                var q = Query().Where(lambda);

                // Filters that render to blank text are not cached and run on every call.
                if (!string.IsNullOrWhiteSpace(where))
                {
                    result = GetFromCache($"{dbContext.CacheManager?.Name}.{GetType()}.Where.{where}", q);
                }
                else
                {
                    result = q.ToList();
                }
            }
            return result;
        }

        public T CreateEntity()
        {
            // T needs a public parameterless constructor; Activator throws MissingMethodException
            // otherwise.
            return Activator.CreateInstance<T>();
        }

        public void AttachEntity(T entity)
        {
            // The write methods neither lock the context nor touch the cache; their effect reaches
            // the database only at SaveChanges.
            dbContext.Repository<T>().Attach(entity);
        }

        public void RemoveRange(IEnumerable<T> range)
        {
            dbContext.Repository<T>().RemoveRange(range);
        }

        public IEnumerable<T> AddRange(IEnumerable<T> range)
        {
            dbContext.Repository<T>().AddRange(range);

            // Returns the same sequence it was given.
            return range;
        }

        public void SaveChanges()
        {
            dbContext.SaveChanges();
        }

        public void Update(T entity)
        {
            this.dbContext.Update(entity);
        }

        private PropertyInfo ValidProperty()
        {
            // A property mapped by [Column("Valid")], compared exactly, wins, e.g. IsValid mapped
            // to Valid; only then does a property named Valid in any case, such as VALID, count.
            var property = typeof(T).GetProperties().Where(
                    x =>
                    {
                        var attribute = x.GetCustomAttribute(typeof(ColumnAttribute));

                        return (attribute != null && !string.IsNullOrWhiteSpace(((ColumnAttribute)attribute).Name) &&
                                ((ColumnAttribute)attribute).Name.Equals("Valid"));
                    })
                .FirstOrDefault();

            if (property == null)
                property = typeof(T).GetProperties().FirstOrDefault(
                        x => x.Name.Equals("Valid",
                        StringComparison.CurrentCultureIgnoreCase));

            return property;
        }

        private Expression ValidCondition(ParameterExpression parameter)
        {
            var property = ValidProperty();

            if (property == null)
                return null;

            // Expression.Equal needs both sides of one type, so the property must be bool.
            return Expression.Equal(
                Expression.Property(parameter, property.Name),
                Expression.Constant(true));
        }

        private IEnumerable<T> WhereFromExpression(IWhereCondition conditions)
        {
            var parameter = Expression.Parameter(typeof(T));
            var body = conditions.ToExpression<T>(parameter);

            // Only conditions that do not constrain validity themselves get the Valid filter, so
            // callers can still ask for invalid rows explicitly.
            if (!conditions.HasValidCondition())
            {
                Expression validExpression = ValidCondition(parameter);
                if (validExpression != null)
                {
                    // Expression.And does not short-circuit, but on bool operands it gives the
                    // same truth value as AndAlso.
                    body = Expression.And(body, validExpression);
                }
            }

            var lambda = Expression.Lambda<Func<T, bool>>(body, parameter);

            return Where(lambda).ToList();
        }

        private IEnumerable<T> WhereFromSqlStatement(IWhereCondition condition)
        {
            var attribute = typeof(T).GetCustomAttribute(typeof(TableAttribute)) as TableAttribute;
            var tableName = attribute?.Name;

            // ToQuery's text follows the table name from [Table], and the Valid clause is appended
            // after it with AND, e.g. "SELECT * FROM <table> <query> AND (Valid=1)".
            var sql = "SELECT * FROM " + tableName + " " + condition.ToQuery();
            var property = ValidProperty();
            if (property != null && !condition.HasValidCondition())
            {
                // As on the expression path, this is appended only when the condition does not
                // already constrain validity. The result is not cached.
                var column = (property.GetCustomAttribute(typeof(ColumnAttribute)) as ColumnAttribute)?.Name;
                // The [Column] name is preferred over the property name.
                sql += " AND (" + (string.IsNullOrWhiteSpace(column) ? property.Name : column) + "=1)";
            }

            lock (dbContext)
            {
                return dbContext.Repository<T>().FromSqlRaw(sql).AsNoTracking().ToList();
            }
        }
    }
}
