/*
 * Abstract base for the table repositories: subclasses supply GetAll and Where, and inherit
 * connection creation, a strict single-row query and a lazily computed default filter.
 * CreateConnection asks DataSourceFactory for the data source on each call, so each query gets its
 * own connection. GetSpecialFilter builds its condition through GetCondition, which subclasses
 * must override for that path to work.
 */
using System;
using System.ComponentModel;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;


namespace CYSADEX.Data.DataAccess.Implementations
{
  public abstract class Repository<T> : IRepository<T>
  {
    private static readonly NLog.ILogger lLog = NLog.LogManager.GetLogger(typeof(Repository<T>).FullName);
    /// <summary>
    /// Null until GetSpecialFilter has finished once; after that it records whether _SpecialFilter
    /// holds a condition.
    /// </summary>
    private bool? _HasSpecialFilter;
    private IWhereCondition _SpecialFilter;


    public abstract System.Collections.Generic.IEnumerable<T> GetAll();

    public abstract System.Collections.Generic.IEnumerable<T> Where(IWhereCondition conditions);

    protected DbConnection CreateConnection()
    {
      return DataSourceFactory.GetDataSource().CreateConnection();
    }

    /// <summary>
    /// Throws InvalidOperationException with the query text when Where yields no row or more than
    /// one, so callers get exactly one row, typed as object, or an exception.
    /// </summary>
    public object SingleWhere(IWhereCondition conditions)
    {
      System.Collections.Generic.IEnumerable<T>
        list = Where(conditions);

      if (list.Count() == 0)
      {
        throw new InvalidOperationException("No result for '" + conditions.ToQuery() + "'");
      }
      if (list.Count() > 1)
      {
        throw new InvalidOperationException("Too much results for '" + conditions.ToQuery() + "'");
      }

      return list.Single();
    }


    /// <summary>
    /// Um die doppelt vorhandenen Delegate zu vermeiden. Siehe Methode
    /// 'getCondition' in TableRepository
    /// </summary>
    public virtual IWhereCondition GetCondition(string fieldName, IConvertible value)
    {
      throw new NotImplementedException(
        string.Format("Type '{0}' does not implement GetCondition().",
                      GetType().FullName));
    }


    public virtual IWhereCondition GetSpecialFilter()
    {
      if (!_HasSpecialFilter.HasValue)
      {
        PropertyDescriptorCollection attribs =
          TypeDescriptor.GetProperties(GetType().GetInterface("IRepository`1").GetGenericArguments()[0]);

        if (attribs["Active"] != null)
        {
          // Active wins over Valid. Without a GetCondition override this call throws
          // NotImplementedException before _HasSpecialFilter is set, so the next call repeats the
          // reflection.
          _SpecialFilter = GetCondition("Active", 1);
          _HasSpecialFilter = true;
        }
        else if (attribs["Valid"] != null)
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
