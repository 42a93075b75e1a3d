/*
 * Abstract base for the entity repositories. Subclasses implement GetAll and Where, and this class
 * adds connection creation, a one-row lookup built on Where, and a default filter computed once
 * and built through an overridable GetCondition.
 */
using System;
using System.ComponentModel;
using System.Data.Common;
using System.Linq;

using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;

using NLog;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public abstract class Repository<T> : IRepository<T>
    {
		protected DbConnection CreateConnection()
		{
			return DataSourceFactory.GetDataSource().CreateConnection();
		}
        
        public abstract IEnumerable<T> GetAll();
        
        public abstract IEnumerable<T> Where(IWhereCondition conditions);
        
        private bool? _HasSpecialFilter;
        
        private IWhereCondition _SpecialFilter;
        
        private static readonly ILogger lLog = LogManager.GetLogger(typeof(Repository<T>).FullName);

        /// <summary>
        /// Calls Where once and counts its result. No rows, or more than one row, throws
        /// InvalidOperationException quoting conditions.ToQuery(); exactly one row is returned as
        /// object. Example: two matches give "Too much results for '&lt;query&gt;'".
        /// </summary>
        public object SingleWhere(IWhereCondition conditions)
        {
            IEnumerable<T> result = Where(conditions);
            if (result.Count() == 0)
            {
                throw new InvalidOperationException("No result for '" + conditions.ToQuery() + "'");
            }

            if (result.Count() > 1)
            {
                throw new InvalidOperationException("Too much results for '" + conditions.ToQuery() + "'");
            }

            return result.Single();
        }
        
        public virtual IWhereCondition GetCondition(string fieldName, System.IConvertible value)
        {
            throw new NotImplementedException(string.Format("Type '{0}' does not implement GetCondition().", this.GetType().FullName));
        }
        
        /// <summary>
        /// Finds T through the IRepository`1 interface of the runtime type and reads T's properties
        /// on the first successful call. Active is checked before Valid, giving
        /// GetCondition("Active", 1) or GetCondition("Valid", true); with neither property it
        /// stores false and returns null. The base GetCondition throws, so an entity with either
        /// property needs an override; when it throws, the flag stays null and the check repeats on
        /// the next call.
        /// </summary>
        public virtual IWhereCondition GetSpecialFilter()
        {
            if (!_HasSpecialFilter.HasValue)
            {
                PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(GetType().GetInterface("IRepository`1").GetGenericArguments()[0]);

                if (properties["Active"] != null)
                {
                    _SpecialFilter = GetCondition("Active", 1);
                    _HasSpecialFilter = true;
                }
                else if (properties["Valid"] != null)
                {
                    _SpecialFilter = GetCondition("Valid", true);
                    _HasSpecialFilter = true;
                }
                else
                {
                    _HasSpecialFilter = false;
                }
            }

            if (!_HasSpecialFilter.Value)
            {
                return null;
            }

            return _SpecialFilter;
        }
    }
}
