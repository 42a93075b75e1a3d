/*
 * Computes technical property attributes from an expression over other technical properties.
 * SetValue dispatches on the requested target: numeric targets get a double converted into the
 * target's unit, Precision an integer, and ExtValMessage a message. Values and ExternalValidation
 * get a Base64 DataContract payload that is deserialized. Every path goes through Execute, which
 * first collects parameter values in their declared units via GetParameters, and each calculation
 * catches its own exceptions and writes a fallback instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
using CYSADEX.Business.Product.Calculation;
using CYSADEX.Business.Product.NCalc;
using CYSADEX.Data.Product.Models;
using NLog;
using CYSADEX.Common.Enums;

namespace CYSADEX.Business.Product.Objects
{
  internal class Formula : BusinessObjectBase<FormulaDefinitionData>, IFormula, ITechnicalPropertyDataSource
  {
    private static readonly Logger Log = LogManager.GetLogger(typeof(Formula).FullName);

    #region Fields

    private ExpressionHelper _ExpressionHelper;
    private bool _DependsOnOrdercode;
    private bool _IsSolver;

    #endregion Fields

    #region Constructors

    internal Formula(FormulaDefinitionData definition, IProduct root)
      : base(definition, root)
    {
      // Every parameter must refer to a technical property already in the root, so GetParameters
      // and GetDebugInfos can index the dictionary without a missing-key error.
      if (!this.Definition.Parameters.TrueForAll(p => this.Root.TechnicalPropertiesByIdDict.ContainsKey(p.TechnicalPropertyId)))
        throw new InvalidOperationException("Couldn't find all parameter technical properties!");

      _ExpressionHelper = new ExpressionHelper(this.Definition.Expression, this.Root.TranslationService);

      _DependsOnOrdercode = true;
      // An expression mentioning GOAL in any letter case marks this formula as a solver.
      _IsSolver = this.Definition.Expression.ToUpperInvariant().Contains("GOAL");
    }

    #endregion Constructors

    #region Methods

    private void CalculateValue(ref TechnicalProperty targetProperty, TechnicalPropertyTarget targetPropertyTarget)
    {
      try
      {
        var calculated = Execute(targetProperty);
        double value = (calculated as string == "OMIT") ? Double.NaN : Convert.ToDouble(calculated);

        // convert value to selected unit
        double inUnit;
        // The expression yields the definition's unit; it is converted only when the target uses a
        // different unit.
        if (targetProperty.Unit != this.Definition.Unit)
          inUnit = UnitsHelper.Convert(value, this.Definition.Unit, targetProperty.Unit);
        else
          inUnit = value;

        targetProperty.SetValue(targetPropertyTarget, inUnit);
      }
      catch (Exception e)
      {
        if(Log.IsErrorEnabled)
          Log.Error(e);
        targetProperty.SetValue(targetPropertyTarget, Double.NaN);
      }
    }

    private void CalculatePrecision(ref TechnicalProperty targetProperty)
    {
      try
      {
        // A double result is rounded to the nearest integer with halves to even, so 2.5 gives 2
        // and 3.5 gives 4; any failure sets precision 0.
        int value = Convert.ToInt32(Execute(targetProperty));
        targetProperty.Precision = value;
      }
      catch (Exception e)
      {
        if(Log.IsErrorEnabled)
          Log.Error(e);
        targetProperty.Precision = 0;
      }
    }

    private void CalculateExtValMessage(ref TechnicalProperty targetProperty)
    {
      try
      {
        string message = Convert.ToString(Execute(targetProperty));
        // A blank or whitespace message clears the validation (None); any text becomes a Warning.
        var type = string.IsNullOrWhiteSpace(message) ? ValidationResultType.None : ValidationResultType.Warning;
        targetProperty.ExternalValidation = new ValidationResult(type, message, "Formula", this);
      }
      catch (Exception e)
      {
        if(Log.IsErrorEnabled)
          Log.Error(e);
        targetProperty.ExternalValidation = new ValidationResult(ValidationResultType.Warning, "Validation failed!", "Formula", this);
      }
    }

    private void CalculateExternalValidation(ref TechnicalProperty targetProperty)
    {
      try
      {
        ValidationResult res;
        // The expression result must be Base64 text of a DataContract-serialized ValidationResult;
        // bad Base64 or bad XML lands in the Warning fallback.
        using (var ms = new MemoryStream(Convert.FromBase64String(Convert.ToString(Execute(targetProperty)))))
        {
          var serializer = new DataContractSerializer(typeof(ValidationResult));
          res = (ValidationResult)serializer.ReadObject(ms);
        }
        // Rebuilt so this formula becomes the validation's source object while the deserialized
        // type, validity, message and source name are kept.
        targetProperty.ExternalValidation = new ValidationResult(res.Type, res.Validity, res.Message, res.SourceName, this);
      }
      catch (Exception e)
      {
        if(Log.IsErrorEnabled)
          Log.Error(e);
        targetProperty.ExternalValidation = new ValidationResult(ValidationResultType.Warning, "Validation failed!", "Formula", this);
      }
    }

    private void CalculateValues(ref TechnicalProperty targetProperty)
    {
      try
      {
        Dictionary<double, string> values;
        // Same Base64 DataContract encoding as external validation, here for a Dictionary<double,
        // string> of selectable values; failure leaves Values null.
        using (var ms = new MemoryStream(Convert.FromBase64String(Convert.ToString(Execute(targetProperty)))))
        {
          var serializer = new DataContractSerializer(typeof(Dictionary<double, string>));
          values = (Dictionary<double, string>)serializer.ReadObject(ms);
        }
        targetProperty.Values = values;

        if (Log.IsDebugEnabled)
        {
          var builder = new StringBuilder("Values: ");
          foreach (var kvp in values)
          {
            builder.Append($"{kvp.Key}={kvp.Value}; ");
          }
          // Trimming removes the trailing "; " so two entries log as 'Values: 1=A; 2=B'.
          Log.Debug(builder.ToString().Trim().Trim(';'));
        }
      }
      catch (Exception e)
      {
        if(Log.IsErrorEnabled)
          Log.Error(e);
        targetProperty.Values = null;
      }
    }

    private IConvertible Execute(ITechnicalProperty targetProperty)
    {
      var parameters = GetParameters();
      return _ExpressionHelper.EvaluateIConvertible(this.Root, parameters, targetProperty);
    }

    /// <summary>
    /// Each value is read from the parameter's source attribute and converted from the property's
    /// unit to the unit the expression expects. A Value source is passed under the bare symbol when
    /// the expression uses it, otherwise under Symbol#Target, e.g. 'L#ValueMax'. Parameters the
    /// expression uses under neither name are left out, and two parameters giving the same key make
    /// Add throw.
    /// </summary>
    private Dictionary<string, object> GetParameters()
    {
      Dictionary<string, object> parameters = new Dictionary<string, object>();
      foreach (FormulaParameterDefinitionData parameter in this.Definition.Parameters)
      {
        var tp = this.Root.TechnicalPropertiesByIdDict[parameter.TechnicalPropertyId] as TechnicalProperty;
        TechnicalPropertyTarget target = (TechnicalPropertyTarget)parameter.Source;

        // convert to expected unit
        var inSelectedUnit = tp.GetValue(target);

        double inUnit;
        if (tp.Unit != parameter.Unit)
          inUnit = UnitsHelper.Convert(inSelectedUnit, tp.Unit, parameter.Unit);
        else
          inUnit = inSelectedUnit;

        if (target == TechnicalPropertyTarget.Value && _ExpressionHelper.ExpressionParameters.ContainsKey(tp.Symbol))
          parameters.Add(tp.Symbol, inUnit);
        else if (_ExpressionHelper.ExpressionParameters.ContainsKey($"{tp.Symbol}#{target}"))
          parameters.Add($"{tp.Symbol}#{target}", inUnit);
      }
      return parameters;
    }

    #endregion Methods

    #region ITechnicalPropertyDataSource

    IEnumerable<CalculatorItemKey> ITechnicalPropertyDataSource.GetCalculatorDependencies()
    {
      // Every declared parameter counts as a dependency, whether or not GetParameters passes it to
      // the expression.
      return this.Definition.Parameters.Select(p => new CalculatorItemKey(p.TechnicalPropertyId, (TechnicalPropertyTarget)p.Source));
    }

    bool ITechnicalPropertyDataSource.DependsOnOrdercode
    {
      get { return _DependsOnOrdercode; }
    }

    bool ITechnicalPropertyDataSource.HasNaNParameter
    {
      // Only parameters the expression actually uses are checked, since GetParameters omits the
      // rest.
      get { return GetParameters().Values.Cast<double>().Any(v => Double.IsNaN(v)); }
    }

    bool ITechnicalPropertyDataSource.IsSolver
    {
      get { return _IsSolver; }
    }

    void ITechnicalPropertyDataSource.SetValue(TechnicalProperty target, TechnicalPropertyTarget targetProperty)
    {
      // For an Internal property, a Value that is already a number is kept and not recalculated;
      // other targets and NaN values are computed as usual.
      if (target.Mode == TechnicalPropertyMode.Internal || target.Mode == TechnicalPropertyMode.Internal)
      {
        if (targetProperty == TechnicalPropertyTarget.Value && !Double.IsNaN(target.Value))
          return;
      }

      switch (targetProperty)
      {
        case TechnicalPropertyTarget.Value:
        case TechnicalPropertyTarget.ValueMin:
        case TechnicalPropertyTarget.ValueMax:
        case TechnicalPropertyTarget.ValueMinWarn:
        case TechnicalPropertyTarget.ValueThresholdLower:
        case TechnicalPropertyTarget.ValueThresholdUpper:
        case TechnicalPropertyTarget.ValueMaxWarn:
        case TechnicalPropertyTarget.ValueDefault:
          CalculateValue(ref target, targetProperty);
          break;
        case TechnicalPropertyTarget.ExtValMessage:
          CalculateExtValMessage(ref target);
          break;
        case TechnicalPropertyTarget.Precision:
          CalculatePrecision(ref target);
          break;
        case TechnicalPropertyTarget.Values:
          CalculateValues(ref target);
          break;
        case TechnicalPropertyTarget.ExternalValidation:
          CalculateExternalValidation(ref target);
          break;
        default:
          string name = Enum.GetName(typeof(TechnicalPropertyTarget), targetProperty);
          int val = (int)targetProperty;
          // Any target not listed above is rejected, with its name and numeric value in the
          // message.
          throw new NotSupportedException(string.Format($"TechnicalPropertyTarget.{name} with value {val} is not supported."));
      }
    }

    /// <summary>
    /// Lists the expression, a blank line, then one line per parameter with the symbol padded to 15
    /// characters, the source target, the raw value with the property's display unit, and the value
    /// converted to the parameter's unit.
    /// </summary>
    string ITechnicalPropertyDataSource.GetDebugInfos()
    {
      StringBuilder builder = new StringBuilder();
      builder.AppendLine(this.Definition.Expression);
      builder.AppendLine();
      foreach (FormulaParameterDefinitionData parameter in this.Definition.Parameters)
      {
        var tp = this.Root.TechnicalPropertiesByIdDict[parameter.TechnicalPropertyId] as TechnicalProperty;
        TechnicalPropertyTarget target = (TechnicalPropertyTarget)parameter.Source;

        // convert to expected unit
        var inSelectedUnit = tp.GetValue(target);

        double inUnit;
        if (tp.Unit != parameter.Unit)
          inUnit = UnitsHelper.Convert(inSelectedUnit, tp.Unit, parameter.Unit);
        else
          inUnit = inSelectedUnit;

        builder.AppendFormat("{0}.{1}: {2} {3} -> {4} {5}", tp.Symbol.PadRight(15), target, inSelectedUnit, tp.DisplayUnit, inUnit, parameter.Unit).AppendLine();
      }
      return builder.ToString();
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
        _ExpressionHelper.Dispose();
        _ExpressionHelper = null;
      }
      _Disposed = true;
      base.Dispose(disposing);
    }

    #endregion IDisposable
  }
}
