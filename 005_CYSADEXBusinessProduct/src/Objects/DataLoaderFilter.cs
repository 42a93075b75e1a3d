/*
 * Wraps one filter definition's expression in an ExpressionHelper evaluated against the owning
 * product. DataLoader reads ExpressionParameters to work out which technical property values it
 * must supply. It then calls GetSearchValue with those values to get the value for the repository
 * condition on FieldName.
 */
using CYSADEX.Business.Product.NCalc;
using CYSADEX.Data.Product.Models;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace CYSADEX.Business.Product.Objects
{
  internal class DataLoaderFilter : BusinessObjectBase<DataLoaderFilterDefinitionData>, IDataLoaderFilter
  {
    #region Fields

    private ExpressionHelper _ExpressionHelper;

    #endregion Fields

    #region Constructors

    internal DataLoaderFilter(DataLoaderFilterDefinitionData definition, IProduct root)
      : base(definition, root)
    {
      _ExpressionHelper = new ExpressionHelper(this.Definition.FilterExpression, this.Root.TranslationService);
    }

    #endregion Constructors

    #region Properties

    public string FieldName
    {
      get { return this.Definition.FieldName; }
    }

    public string FieldType
    {
      get { return this.Definition.FieldType; }
    }

    public ReadOnlyDictionary<string, string> ExpressionParameters
    {
      get { return _ExpressionHelper.ExpressionParameters; }
    }

    #endregion Properties

    #region Methods

    /// <summary>
    /// The expression is evaluated with no target property; when the field is declared as
    /// System.String, a non-string result goes through ToString, e.g. the number 42 becomes "42".
    /// </summary>
    public IConvertible GetSearchValue(Dictionary<string, object> parameters)
    {
      var result = _ExpressionHelper.EvaluateIConvertible(this.Root, parameters, null);
      if (this.FieldType == "System.String" && !(result is string))
      {
        return result.ToString();
      }
      return result;
    }

    #endregion Methods

    #region IDisposable

    private bool _Disposed = false;

    protected override void Dispose(bool disposing)
    {
      if (_Disposed)
        return;

      if (disposing)
      {
        _ExpressionHelper.Dispose();
        _ExpressionHelper = null;
      }
      _Disposed = true;
      base.Dispose(disposing);
    }

    #endregion IDisposable
  }
}
