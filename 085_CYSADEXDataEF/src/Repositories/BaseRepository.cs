/*
 * Gives entity repositories a shared base that reads through the CysadexDbContext, turning
 * IWhereCondition objects into LINQ lambdas run on the database. Where and SingleWhere build a
 * typed predicate from a condition tree. GetSpecialFilter looks for an Active or Valid property on
 * the entity and builds a condition for it through GetCondition, which subclasses must supply.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using NLog;
using System;

namespace CYSADEX.Data.EF.Repositories
{
    public abstract class BaseRepository<T> : IRepository<T>, IDataLoaderRepository where T : class
    {
        private static readonly ILogger _log = LogManager.GetLogger(typeof (CYSADEX.Data.DataAccess.Implementations.Repository<T>).FullName);

        /// <summary>
        /// Null means the entity type has not been inspected yet; after the first GetSpecialFilter
        /// call it caches whether a filter exists.
        /// </summary>
        private bool? _hasSpecialFilter;
        private IWhereCondition _specialFilter;

        protected CysadexDbContext dbContext;

        protected BaseRepository(CysadexDbContext dbContext)
        {
            this.dbContext = dbContext;
        }

        public IQueryable<T1> Query<T1>() where T1 : class
        {
            return dbContext.Query<T1>();
        }

        /// <summary>
        /// Where already returns a materialized list, so both Count calls and Single work in memory
        /// without querying again; zero or several matches throw with the condition's query text.
        /// </summary>
        public object SingleWhere(IWhereCondition conditions)
        {
            var result = Where(conditions);

            if (result.Count() == 0)
                throw new InvalidOperationException("No result for '" + conditions.ToQuery() + "'");

            if (result.Count() > 1)
                throw new InvalidOperationException("Too much results for '" + conditions.ToQuery() + "'");

            return result.Single();
        }

        /// <summary>
        /// The base version throws, so GetSpecialFilter fails on entities with Active or Valid
        /// unless a subclass overrides this.
        /// </summary>
        public virtual IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Active takes priority over Valid; Active is matched against 1, Valid against true, and
        /// null is returned when the entity has neither property.
        /// </summary>
        public virtual IWhereCondition GetSpecialFilter()
        {
            if (!_hasSpecialFilter.HasValue)
            {
                var prop = TypeDescriptor.GetProperties(typeof(T));
                if(prop["Active"] != null)
                {
                    _specialFilter = GetCondition("Active", 1);
                    _hasSpecialFilter = true;
                } 
                else if(prop["Valid"] != null)
                {
                    _specialFilter = GetCondition("Valid", true);
                    _hasSpecialFilter = true;
                }
                else
                {
                    _hasSpecialFilter = false;
                }
            }

            return !_hasSpecialFilter.Value ? null : _specialFilter;
        }

        public virtual IEnumerable<T> GetAll()
        {
            // The result stays a deferred query, so each enumeration runs a new database query.
            return dbContext.Query<T>().AsEnumerable();
        }

        public virtual IEnumerable<T> Where(IWhereCondition conditions)
        {
            // The condition must build its expression on this same parameter, or the lambda cannot
            // bind it.
            var parameter = Expression.Parameter(typeof(T));
            var expression = conditions.ToExpression<T>(parameter);
            Expression<Func<T, bool>> whereExpression = Expression.Lambda<Func<T, bool>>(expression, parameter);

            // ToList runs the query at once, so the result no longer depends on the context.
            return dbContext.Query<T>().Where(whereExpression).ToList();
        }
    }
}
