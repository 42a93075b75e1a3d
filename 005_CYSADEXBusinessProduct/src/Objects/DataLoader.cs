/*
 * Feeds technical property values from a repository record chosen by filter expressions. The
 * constructor resolves the repository type by name through the service locator, builds one
 * DataLoaderFilter per filter definition, and turns their expression parameters into calculator
 * dependencies. The first SetValue after construction or Reset runs LoadData, which evaluates the
 * filters against current dependency values, ANDs the resulting conditions and queries the
 * repository; later calls reuse that result until Reset. Mapped fields are read by reflection,
 * converted to double and to the target unit, and any failure yields NaN.
 */
using CYSADEX.Business.Product.Calculation;
using CYSADEX.Common.Enums;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Product.Models;
using CYSADEX.Data.DataAccess.DataSource;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace CYSADEX.Business.Product.Objects
{
  internal class DataLoader : BusinessObjectBase<DataLoaderDefinitionData>, IDataLoader, ITechnicalPropertyDataSource
  {
    private static readonly Logger Log = LogManager.GetLogger(typeof(DataLoader).FullName);

    #region Fields

    private readonly bool _Initial;
    private IDataLoaderRepository _Repository;
    private Dictionary<string, CalculatorItemKey> _Dependencies;
    private string _exceptionMessage = string.Empty;
    /// <summary>
    /// Repository interfaces are looked up by name under the Interfaces namespace of the assembly
    /// that defines DataSourceFactory, ignoring case; a name that matches nothing returns null
    /// rather than throwing.
    /// </summary>
    private static Assembly DATA_ASSEMBLY = typeof(DataSourceFactory).Assembly;

    #region IDataLoader

    private List<IDataLoaderFilter> _Filters;

    #endregion IDataLoader

    #endregion Fields

    #region Constructors

    internal DataLoader(DataLoaderDefinitionData definition, IProduct root)
      : base(definition, root)
    {
      // init Repository
      Type repositoryType = DATA_ASSEMBLY.GetType("CYSADEX.Data.DataAccess.Interfaces." + this.Definition.RepositoryTypeName, false, true);
      _Repository = CommonServiceLocator.ServiceLocator.Current.GetInstance(repositoryType) as IDataLoaderRepository;
      // Construction fails when the located instance does not implement IDataLoaderRepository.
      if (_Repository == null)
        throw new System.InvalidOperationException();

      _Initial = this.Definition.Initial;

      // init filters
      _Filters = new List<IDataLoaderFilter>(this.Definition.Filters.Select(f => new DataLoaderFilter(f, this.Root)));

      _DependsOnOrdercode = true;

      // init dependencies
      _Dependencies = new Dictionary<string, CalculatorItemKey>();
      // Parameter values have the form Symbol#Target, e.g. 'L#ValueMax' gives symbol 'L' and
      // target ValueMax; the first filter to use a parameter name wins, and a value without '#'
      // makes Substring throw.
      foreach (var kvp in _Filters.SelectMany(f => f.ExpressionParameters))
      {
        if (_Dependencies.ContainsKey(kvp.Key))
          continue;

        int dot = kvp.Value.IndexOf("#");
        string parameterPropertySymbol = kvp.Value.Substring(0, dot);
        var parameterTarget = (TechnicalPropertyTarget)(Enum.Parse(typeof(TechnicalPropertyTarget), kvp.Value.Substring(dot + 1)));
        // Single requires exactly one technical property with that symbol; zero or several matches
        // throw and abort construction.
        var property = this.Root.AllTechnicalProperties.Single(tp => tp.Symbol == parameterPropertySymbol);

        _Dependencies.Add(kvp.Key, new CalculatorItemKey(property.Id, parameterTarget));
      }
    }

    #endregion Constructors

    #region Methods

    /// <summary>
    /// Leaves _Loaded true on success or omission and false on any exception, so SetValue can tell
    /// a finished attempt from no attempt at all (null).
    /// </summary>
    private void LoadData()
    {
      _LoadingOmitted = false;
      try
      {
        // Current values of every dependency, keyed by the parameter name the filter expressions
        // use.
        var parameters = _Dependencies.ToDictionary(d => d.Key, d => (object)this.Root.TechnicalPropertiesByIdDict[d.Value.TechnicalPropertyId].GetValue(d.Value.Target));
        var whereConditions = new List<IWhereCondition>();
        foreach (var filter in _Filters)
        {
          var v = filter.GetSearchValue(parameters);
          // 'OMITFULL' abandons the whole load and 'OMIT' drops just this filter; any other
          // string, including other OMIT prefixes, is used as a search value.
          if (v is string str && str.StartsWith("OMIT"))
          {
            if (str == "OMITFULL")
            {
              // omit loading
              _LoadingOmitted = true;
              break;
            }
            if (str == "OMIT")
              // no filter
              continue;
          }

          var cond = _Repository.GetCondition(filter.FieldName, v);
          if (cond == null)
          {
            _exceptionMessage = "Type '" + _Repository.GetType().FullName + "' does not fully implement GetCondition().";
            throw new InvalidOperationException(_exceptionMessage);
          }
          whereConditions.Add(cond);
        }

        if (_LoadingOmitted)
        {
          _BuildedQueryString = string.Empty;
          _LoadedQueryString = string.Empty;
          _LoadedData = null;
          _Loaded = true;
          _exceptionMessage = string.Empty;
          return;
        }

        var special = _Repository.GetSpecialFilter();
        if (special != null)
          whereConditions.Add(special);

        IWhereCondition where = new AndCondition(whereConditions);
        _BuildedQueryString = where.ToQuery();
        // The repository is queried only when the query text differs from the last one loaded, so
        // an unchanged filter set reuses _LoadedData; Reset clears the stored text to force a new
        // query.
        if (_LoadedQueryString != _BuildedQueryString)
        {
          _LoadedData = _Repository.SingleWhere(where);
          _LoadedQueryString = _BuildedQueryString;
          _exceptionMessage = string.Empty;
        }
        _Loaded = true;
      }
      catch (Exception e)
      {
        _Loaded = false;
        _LoadedData = null;
        _exceptionMessage = e.ToString();
        if(Log.IsErrorEnabled)
          Log.Error(e);
      }
    }

    #endregion Methods

    /// <summary>
    /// Returns the loader to the not-yet-loaded state: the null _Loaded makes the next SetValue
    /// call LoadData again, and the cleared query string guarantees a fresh repository query.
    /// </summary>
    internal void Reset()
    {
      _BuildedQueryString = string.Empty;
      _LoadedQueryString = string.Empty;
      _LoadedData = null;
      _Loaded = null;
      _LoadingOmitted = false;
      _exceptionMessage = string.Empty;
    }

    #region IDataLoader

    public int ExpectedResultsCount
    {
      get { return Definition.ExpectedResultsCount; }
    }

    public bool Initial
    {
      get { return _Initial; }
    }

    #endregion IDataLoader

    #region ITechnicalPropertyDataSource

    private string _BuildedQueryString;
    private string _LoadedQueryString;
    private object _LoadedData;
    private bool? _Loaded;
    private bool _LoadingOmitted;
    private bool _DependsOnOrdercode;

    IEnumerable<CalculatorItemKey> ITechnicalPropertyDataSource.GetCalculatorDependencies()
    {
      return _Dependencies.Values;
    }

    bool ITechnicalPropertyDataSource.DependsOnOrdercode
    {
      get { return _DependsOnOrdercode; }
    }

    bool ITechnicalPropertyDataSource.HasNaNParameter
    {
      get { return false; }
    }

    bool ITechnicalPropertyDataSource.IsSolver
    {
      get { return false; }
    }

    void ITechnicalPropertyDataSource.SetValue(TechnicalProperty target, TechnicalPropertyTarget targetProperty)
    {
      // Loading happens once per Reset; after a failed load _Loaded stays false and every call
      // yields NaN without retrying.
      if (!_Loaded.HasValue)
        LoadData();

      try
      {
        if (_Loaded.Value && !_LoadingOmitted)
        {
          // Exactly one mapping must exist for the target property; the field is read by
          // reflection, so a missing field or a null record from SingleWhere throws and ends in
          // the NaN path below.
          var mapping = this.Definition.Mappings.Single(m => m.TechnicalPropertyId == target.Id);
          var value = Convert.ToDouble(_LoadedData.GetType().GetProperty(mapping.FieldName).GetValue(_LoadedData, null));

          double inUnit;
          if (target.Unit != mapping.Unit)
            // we have to convert
            inUnit = UnitsHelper.Convert(value, mapping.Unit, target.Unit);
          else
            inUnit = value;

          target.SetValue(targetProperty, inUnit);
        }
        else
        {
          target.SetValue(targetProperty, double.NaN);
        }
      }
      catch (Exception e)
      {
        if(Log.IsErrorEnabled)
          Log.Error(e);
        target.SetValue(targetProperty, double.NaN);
        _exceptionMessage = e.ToString();
      }
    }

    string ITechnicalPropertyDataSource.GetDebugInfos()
    {
      return "BuildedQueryString: " + _BuildedQueryString + "\n\n" +
             "LoadedQueryString: " + _LoadedQueryString + "\n\n" +
             "Exception: " + _exceptionMessage ?? string.Empty;
    }

    #endregion ITechnicalPropertyDataSource

    #region IDisposable

    private bool _Disposed = false;

    protected override void Dispose(bool disposing)
    {
      if (_Disposed)
        return;

      if (disposing)
      {
        _Repository = null;

        if (_Filters != null)
        {
          _Filters.ForEach(f => f.Dispose());
          _Filters.Clear();
        }

        _Dependencies.Clear();
        _Dependencies = null;

        _LoadedData = null;
      }
      _Disposed = true;
      base.Dispose(disposing);
    }

    #endregion IDisposable
  }
}
