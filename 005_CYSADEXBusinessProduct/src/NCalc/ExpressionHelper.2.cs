/*
 * Evaluates NCalc formula strings against a product and its order code, supplying custom functions
 * that read order-code parts, options, signatures, technical properties and accessories, plus
 * numeric helpers and a goal search. The constructor extracts the bracketed parameter names and
 * hooks EvaluateFunction; EvaluateIConvertible then stores the product, its order code and the
 * optional target property in fields that every handler reads while that call runs. Structured
 * results leave the expression as Base64 strings of DataContractSerializer output. A static
 * ValidateFunction returns typed placeholders so formulas can be checked without a product,
 * FormatExpression pretty-prints a formula, and Dispose detaches the handler and clears the
 * references.
 */
using CommonServiceLocator;
using CYSADEX.Business.Product.Calculation;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Business.Units.Constants;
using CYSADEX.Common.Enums;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.Product.Models;
using Microsoft.Practices.Unity;
using NCalc;
using NLog;
using PhysicalMeasure;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text;
using System.Text.RegularExpressions;

namespace CYSADEX.Business.Product.NCalc
{
    /// <summary>
    /// Wraps one parsed NCalc Expression per formula string; an instance can be evaluated
    /// repeatedly with different products and parameter dictionaries because the context fields are
    /// reassigned on each EvaluateIConvertible call.
    /// </summary>
    public class ExpressionHelper : IDisposable
    {
        /// <summary>
        /// Parsed formula whose EvaluateFunction event is routed to this instance; Dispose sets it
        /// to null, after which evaluation can no longer run.
        /// </summary>
        private Expression _Expression;
        /// <summary>
        /// Maps each bracketed name found in the formula to its lookup key, e.g. Length to
        /// Length#Value; read-only so callers cannot alter the extracted set.
        /// </summary>
        private ReadOnlyDictionary<string, string> _ExpressionParameters;

        // Context
        private IProduct _CurrentProduct;
        /// <summary>
        /// The product and its cached Ordercode from the last EvaluateIConvertible call; accessory
        /// functions index the product, while the plain order-code functions read the cached order
        /// code.
        /// </summary>
        private IOrderCode _CurrentOrdercode;
        /// <summary>
        /// Optional property the formula is computed for; null makes GetTargetPropertyUnit return
        /// an empty string and EnforceUpdateValues skip executing a calculator item.
        /// </summary>
        private ITechnicalProperty _CurrentTargetProperty;
        /// <summary>
        /// Used only by Translate and TranslateFormat; Format does not go through it.
        /// </summary>
        private CYSADEX.Core.ITranslatingService _translationService;

        /// <summary>
        /// Shared logger for parse errors, validation errors and GoalSeek trace output; error
        /// writes are guarded by IsErrorEnabled.
        /// </summary>
        private static readonly NLog.ILogger Log = NLog.LogManager.GetLogger(typeof(ExpressionHelper).FullName);
        /// <summary>
        /// Prefix written before the method name in GoalSeek's debug messages.
        /// </summary>
        private static readonly String LogTypeName = "ExpressionHelper";

        // http://regexr.com/
        // also support values within parameter name
        private static readonly Regex PARAMETER_REGEX = new Regex($@"\[[A-Za-z0-9+×½°Ø,_\\\s\p{{IsGreekandCoptic}}]+(#{String.Join("|#", GetValidParameterSources())})?\]", RegexOptions.Compiled | RegexOptions.CultureInvariant);
        /// <summary>
        /// Every method reflection finds on this type, private helpers and inherited object methods
        /// included; ValidateFunction looks up formula function names here to learn their parameter
        /// counts and return types, so renaming a private helper changes which formula names pass
        /// validation.
        /// </summary>
        private static readonly IEnumerable<MethodInfo> METHODS = typeof(ExpressionHelper).GetRuntimeMethods();

        /// <summary>
        /// The parameter map is taken from the raw string before the Expression is built, and a
        /// formula the regex cannot scan yields an empty map instead of an exception. Subscribing
        /// EvaluateFunction here means every custom function call in later evaluations is resolved
        /// by this instance.
        /// </summary>
        public ExpressionHelper(String expressionString, CYSADEX.Core.ITranslatingService translationService)
        {
            _ExpressionParameters = new ReadOnlyDictionary<String, String>(GetExpressionParameters(expressionString));
            _Expression = new Expression(expressionString);
            _Expression.EvaluateFunction += EvaluateFunction;
            _translationService = translationService;
        }

        #region Properties
        /// <summary>
        /// Exposes the name-to-key map built in the constructor; it does not change afterwards.
        /// </summary>
        public ReadOnlyDictionary<String, String> ExpressionParameters
        {
            get { return _ExpressionParameters; }
        }
        #endregion

        #region Static
        /// <summary>
        /// Lists the source suffixes allowed after '#' inside a bracketed name; the static regex is
        /// built from this list when the type initializes, so adding an entry here widens what
        /// GetExpressionParameters accepts.
        /// </summary>
        private static List<String> GetValidParameterSources()
        {
            var result = new List<String>
            {
                TechnicalPropertyTarget.ACCOC.ToString(),
                TechnicalPropertyTarget.ACCOCS.ToString(),
                TechnicalPropertyTarget.AGS.ToString(),
                TechnicalPropertyTarget.OC.ToString(),
                TechnicalPropertyTarget.OCS.ToString(),
                TechnicalPropertyTarget.HC.ToString(),

                TechnicalPropertyTarget.PD.ToString(),
                TechnicalPropertyTarget.PP.ToString(),

                TechnicalPropertyTarget.BL_LS_SUP_SEL.ToString(),
            };
            return result;
        }

        /// <summary>
        /// Scans the formula with PARAMETER_REGEX, which matches square brackets around letters,
        /// digits, Greek letters, whitespace and a few symbols, optionally ending in #SOURCE from
        /// GetValidParameterSources. Each distinct name maps to itself when it already carries a
        /// source and to name#Value otherwise: '[Length] * [Width#OC]' gives Length→Length#Value
        /// and Width#OC→Width#OC. Any exception, such as from a null expression, is logged and
        /// yields an empty dictionary.
        /// </summary>
        public static Dictionary<String, String> GetExpressionParameters(String expression)
        {
            var parameters = new Dictionary<String, String>();
            try
            {
                // OfType<Match> turns the non-generic MatchCollection into a sequence LINQ can
                // enumerate.
                foreach (var match in PARAMETER_REGEX.Matches(expression).OfType<Match>())
                {
                    // Trim strips the leading and trailing bracket characters, leaving the inner
                    // text together with any #SOURCE suffix.
                    var name = match.Value.Trim(new[] { '[', ']' });

                    // A name repeated in the formula is added once, since Dictionary.Add would
                    // throw on the duplicate key.
                    if (!parameters.ContainsKey(name))
                    {
                        var key = name.Contains('#') ? name : $"{name}#Value";
                        parameters.Add(name, key);
                    }
                }
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(ex);
                }
                // Discards any entries collected before the failure so callers never receive a
                // partial map.
                parameters = new Dictionary<String, String>();
            }
            return parameters;
        }
        #endregion


        /// <summary>
        /// Sets the context fields read by the function handlers, installs the parameter values and
        /// evaluates. A null parameters dictionary empties the values left from the previous call,
        /// so an unset parameter is not silently reused. The result is cast to IConvertible, so a
        /// result of another type throws InvalidCastException; a null product fails as soon as its
        /// Ordercode is read.
        /// </summary>
        public IConvertible EvaluateIConvertible(IProduct product, Dictionary<string, object> parameters = null, ITechnicalProperty targetProperty = null)
        {
            _CurrentProduct = product;
            _CurrentOrdercode = product.Ordercode;

            // Overwritten even when null, so a target from an earlier call never carries over.
            _CurrentTargetProperty = targetProperty;

            if (parameters != null)
            {
                _Expression.Parameters = parameters;
            }
            else
            {
                _Expression.Parameters.Clear();
            }
            return (IConvertible)_Expression.Evaluate();
        }


        /// <summary>
        /// Dispatches each custom function call by exact, case-sensitive name. Arguments are
        /// evaluated from args.Parameters on demand; direct casts such as (int) or (double) unbox,
        /// so an argument must already evaluate to that exact type, and a 2.0 passed where (int) is
        /// expected throws InvalidCastException. Accessory group and property ids arrive as strings
        /// and go through Guid.Parse, which throws on malformed text. A name with no case here
        /// leaves args.Result unset.
        /// </summary>
        private void EvaluateFunction(String name, FunctionArgs args)
        {
            switch (name)
            {
                case "GetOCSerieAlias":
                    args.Result = GetOCSerieAlias();
                    break;
                case "GetAccOCSerieAlias":
                    // The Acc variants take the accessory group id as their first argument and
                    // read that accessory's order code instead of the main one; the remaining
                    // arguments shift one place to the right.
                    args.Result = GetAccOCSerieAlias(Guid.Parse((string)(args.Parameters[0].Evaluate())));
                    break;
                case "GetOCSerie":
                    args.Result = GetOCSerie();
                    break;
                case "GetAccOCSerie":
                    args.Result = GetAccOCSerie(Guid.Parse((string)(args.Parameters[0].Evaluate())));
                    break;
                case "GetOCPart":
                    args.Result = GetOCPart((string)(args.Parameters[0].Evaluate()));
                    break;
                case "GetAccOCPart":
                    args.Result = GetAccOCPart(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()));
                    break;
                case "GetOCOption":
                    args.Result = GetOCOption((string)(args.Parameters[0].Evaluate()), (string)(args.Parameters[1].Evaluate()));
                    break;
                case "GetAccOCOption":
                    args.Result = GetAccOCOption(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()), (string)(args.Parameters[2].Evaluate()));
                    break;
                case "GetSignatureAsInt":
                    args.Result = GetSignatureAsInt((string)(args.Parameters[0].Evaluate()), (string)(args.Parameters[1].Evaluate()));
                    break;
                case "GetAccSignatureAsInt":
                    args.Result = GetAccSignatureAsInt(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()), (string)(args.Parameters[2].Evaluate()));
                    break;
                case "GetSignatureAsString":
                    // A null presentation becomes an empty string, so the expression receives a
                    // string rather than null.
                    args.Result = GetSignatureAsString((string)(args.Parameters[0].Evaluate()), (string)(args.Parameters[1].Evaluate())) ?? String.Empty;
                    break;
                case "GetAccSignatureAsString":
                    args.Result = GetAccSignatureAsString(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()), (string)(args.Parameters[2].Evaluate())) ?? String.Empty;
                    break;
                case "GetSignatureAsStringOrEmpty":
                    args.Result = GetSignatureAsStringOrEmpty((string)(args.Parameters[0].Evaluate()), (string)(args.Parameters[1].Evaluate())) ?? String.Empty;
                    break;
                case "GetAccSignatureAsStringOrEmpty":
                    args.Result = GetAccSignatureAsStringOrEmpty(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()), (string)(args.Parameters[2].Evaluate())) ?? String.Empty;
                    break;
                case "GetSignatureValueAsInt":
                    args.Result = GetSignatureValueAsInt((string)(args.Parameters[0].Evaluate()), (string)(args.Parameters[1].Evaluate()));
                    break;
                case "GetAccSignatureValueAsInt":
                    args.Result = GetAccSignatureValueAsInt(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()), (string)(args.Parameters[2].Evaluate()));
                    break;
                case "GetSignatureValueAsDouble":
                    args.Result = GetSignatureValueAsDouble((string)(args.Parameters[0].Evaluate()), (string)(args.Parameters[1].Evaluate()));
                    break;
                case "GetAccSignatureValueAsDouble":
                    args.Result = GetAccSignatureValueAsDouble(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()), (string)(args.Parameters[2].Evaluate()));
                    break;
                case "GetSignatureValueAsString":
                    args.Result = GetSignatureValueAsString((string)(args.Parameters[0].Evaluate()), (string)(args.Parameters[1].Evaluate())) ?? String.Empty;
                    break;
                case "GetAccSignatureValueAsString":
                    args.Result = GetAccSignatureValueAsString(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()), (string)(args.Parameters[2].Evaluate())) ?? String.Empty;
                    break;
                case "GetSignatureKey":
                    args.Result = GetSignatureKey((string)(args.Parameters[0].Evaluate()), (string)(args.Parameters[1].Evaluate())) ?? String.Empty;
                    break;
                case "GetAccSignatureKey":
                    args.Result = GetAccSignatureKey(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()), (string)(args.Parameters[2].Evaluate())) ?? String.Empty;
                    break;
                case "OCContainsSig":
                    args.Result = OCContainsSig((string)(args.Parameters[0].Evaluate()));
                    break;
                case "AccOCContainsSig":
                    args.Result = AccOCContainsSig(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()));
                    break;
                case "OCPartContainsSig":
                    args.Result = OCPartContainsSig((string)(args.Parameters[0].Evaluate()), (string)(args.Parameters[1].Evaluate()));
                    break;
                case "AccOCPartContainsSig":
                    args.Result = AccOCPartContainsSig(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()), (string)(args.Parameters[2].Evaluate()));
                    break;
                case "OCPartContainsString":
                    args.Result = OCPartContainsString((string)(args.Parameters[0].Evaluate()), (string)(args.Parameters[1].Evaluate()));
                    break;
                case "AccOCPartContainsString":
                    args.Result = AccOCPartContainsString(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()), (string)(args.Parameters[2].Evaluate()));
                    break;
                case "SplittedByIndex":
                    // Named arguments map the four formula arguments in order; the last one must
                    // evaluate to an int.
                    args.Result = SplittedByIndex(
                        partKey: (string)(args.Parameters[0].Evaluate()),
                        optionKey: (string)(args.Parameters[1].Evaluate()),
                        separator: (string)(args.Parameters[2].Evaluate()),
                        index: (int)(args.Parameters[3].Evaluate()));
                    break;
                case "AccSplittedByIndex":
                    args.Result = AccSplittedByIndex(
                        accessoryGroupId: Guid.Parse((string)(args.Parameters[0].Evaluate())),
                        partKey: (string)(args.Parameters[1].Evaluate()),
                        optionKey: (string)(args.Parameters[2].Evaluate()),
                        separator: (string)(args.Parameters[3].Evaluate()),
                        index: (int)(args.Parameters[4].Evaluate()));
                    break;
                case "SplittedValueByIndex":
                    args.Result = SplittedValueByIndex(
                        partKey: (string)(args.Parameters[0].Evaluate()),
                        optionKey: (string)(args.Parameters[1].Evaluate()),
                        separator: (string)(args.Parameters[2].Evaluate()),
                        index: (int)(args.Parameters[3].Evaluate()));
                    break;
                case "AccSplittedValueByIndex":
                    args.Result = AccSplittedValueByIndex(
                        accessoryGroupId: Guid.Parse((string)(args.Parameters[0].Evaluate())),
                        partKey: (string)(args.Parameters[1].Evaluate()),
                        optionKey: (string)(args.Parameters[2].Evaluate()),
                        separator: (string)(args.Parameters[3].Evaluate()),
                        index: (int)(args.Parameters[4].Evaluate()));
                    break;
                case "CurrentLanguage":
                    // Casts the language from the settings transporter to Support and returns its
                    // Presentation; the null-conditional yields null when the cast gives null.
                    args.Result = ((CYSADEX.Core.CYSADEXGlobalization.Support)(CYSADEX.Core.CrossPlatform.Transporters.SettingsTransporter.GetLanguage()))?.Presentation;
                    break;
                case "GoalSeek":
                    var targetId = Guid.Parse((string)(args.Parameters[0].Evaluate()));
                    var targetGoal = (int)(args.Parameters[1].Evaluate());
                    var variableId = Guid.Parse((string)(args.Parameters[2].Evaluate()));
                    var variableMin = Convert.ToDouble(args.Parameters[3].Evaluate());
                    var variableMax = Convert.ToDouble(args.Parameters[4].Evaluate());
                    var precision = (double)(args.Parameters[5].Evaluate());
                    var iterMax = (int)(args.Parameters[6].Evaluate());
                    args.Result = GoalSeek(targetId, targetGoal, variableId, variableMin, variableMax, precision, iterMax);
                    break;
                case "DewPointTemperature":
                    // Argument order is dry temperature, phi, pressure; the pressure must evaluate
                    // to an int.
                    args.Result = DewPointTemperature(
                        Trockentemp: (double)(args.Parameters[0].Evaluate()),
                        phi: (double)(args.Parameters[1].Evaluate()),
                        Luftdruck: (int)(args.Parameters[2].Evaluate()));
                    break;
                case "RhoW":
                    args.Result = RhoW(t: (double)(args.Parameters[0].Evaluate()));
                    break;
                case "EtaW":
                    args.Result = EtaW(t: (double)(args.Parameters[0].Evaluate()));
                    break;
                case "CW":
                    args.Result = CW(t: (double)(args.Parameters[0].Evaluate()));
                    break;
                case "NueW":
                    args.Result = NueW(t: (double)(args.Parameters[0].Evaluate()));
                    break;
                case "LambW":
                    args.Result = LambW(t: (double)(args.Parameters[0].Evaluate()));
                    break;
                case "Translate":
                    args.Result = Translate((string)(args.Parameters[0].Evaluate()));
                    break;
                case "TranslateFormat":
                    var format = (string)(args.Parameters[0].Evaluate());
                    // Every argument after the format string is evaluated and passed on as a
                    // format argument, so TranslateFormat('{0} of {1}', 2, 5) supplies two values.
                    var argsTranslateFormat = args.Parameters.Skip(1).Select(p => p.Evaluate()).ToArray();
                    args.Result = TranslateFormat(format, argsTranslateFormat);
                    break;
                case "Format":
                    // Same argument handling as TranslateFormat, but formats without translating:
                    // Format('{0} mm', 5) returns '5 mm'.
                    var fmt = (string)(args.Parameters[0].Evaluate());
                    var argsFormat = args.Parameters.Skip(1).Select(p => p.Evaluate()).ToArray();
                    args.Result = Format(fmt, argsFormat);
                    break;
                case "GetStrategyId":
                    args.Result = GetStrategyId();
                    break;
                case "GetAccStrategyId":
                    args.Result = GetAccStrategyId(Guid.Parse((string)(args.Parameters[0].Evaluate())));
                    break;
                case "HasAccessory":
                    args.Result = HasAccessory(Guid.Parse((string)(args.Parameters[0].Evaluate())));
                    break;
                case "GetAccQuantity":
                    args.Result = GetAccQuantity(Guid.Parse((string)(args.Parameters[0].Evaluate())));
                    break;
                case "HasProperty":
                    args.Result = HasProperty(Guid.Parse((string)(args.Parameters[0].Evaluate())));
                    break;
                case "HasAccProperty":
                    args.Result = HasAccProperty(Guid.Parse((string)(args.Parameters[0].Evaluate())), Guid.Parse((string)(args.Parameters[1].Evaluate())));
                    break;
                case "GetPropertyValue":
                    args.Result = GetPropertyValue(Guid.Parse((string)(args.Parameters[0].Evaluate())));
                    break;
                case "GetAccPropertyValue":
                    args.Result = GetAccPropertyValue(Guid.Parse((string)(args.Parameters[0].Evaluate())), Guid.Parse((string)(args.Parameters[1].Evaluate())));
                    break;
                case "GetPropertyValueSI":
                    args.Result = GetPropertyValueSI(Guid.Parse((string)(args.Parameters[0].Evaluate())));
                    break;
                case "GetAccPropertyValueSI":
                    args.Result = GetAccPropertyValueSI(Guid.Parse((string)(args.Parameters[0].Evaluate())), Guid.Parse((string)(args.Parameters[1].Evaluate())));
                    break;
                case "GetPropertyUnitBySymbol":
                    args.Result = GetPropertyUnitBySymbol((string)(args.Parameters[0].Evaluate()));
                    break;
                case "GetAccPropertyUnitBySymbol":
                    args.Result = GetAccPropertyUnitBySymbol(Guid.Parse((string)(args.Parameters[0].Evaluate())), (string)(args.Parameters[1].Evaluate()));
                    break;
                case "GetPropertyUnitById":
                    args.Result = GetPropertyUnitById(Guid.Parse((string)(args.Parameters[0].Evaluate())));
                    break;
                case "GetAccPropertyUnitById":
                    args.Result = GetAccPropertyUnitById(Guid.Parse((string)(args.Parameters[0].Evaluate())), Guid.Parse((string)(args.Parameters[1].Evaluate())));
                    break;
                case "GetTargetPropertyUnit":
                    args.Result = GetTargetPropertyUnit();
                    break;
                case "GetNaN":
                    args.Result = GetNaN();
                    break;
                case "GetPositiveInfinity":
                    args.Result = GetPositiveInfinity();
                    break;
                case "GetNegativeInfinity":
                    args.Result = GetNegativeInfinity();
                    break;
                case "Validated":
                    ValidationResult result;
                    // Two arguments select Validated(type, message) and three select
                    // Validated(type, validity, message); any other count throws
                    // NotSupportedException.
                    if (args.Parameters.Count() == 2)
                    {
                        result = Validated((int)(args.Parameters[0].Evaluate()), (String)(args.Parameters[1].Evaluate()));
                    }
                    else if (args.Parameters.Count() == 3)
                    {
                        result = Validated((int)(args.Parameters[0].Evaluate()), (int)(args.Parameters[1].Evaluate()), (String)(args.Parameters[2].Evaluate()));
                    }
                    else
                    {
                        throw new NotSupportedException();
                    }
                    // The ValidationResult leaves the expression as a Base64 string of its
                    // DataContractSerializer XML, which a DataContractSerializer for the same type
                    // can read back.
                    using (var ms = new MemoryStream())
                    {
                        new DataContractSerializer(typeof(ValidationResult)).WriteObject(ms, result);
                        args.Result = Convert.ToBase64String(ms.ToArray());
                    }
                    break;
                case "CreateArray":
                    // Each argument goes through Convert.ToString, so numbers become text in the
                    // current culture before the string array is serialized to Base64.
                    var array = args.Parameters.Select(p => Convert.ToString(p.Evaluate())).ToArray();
                    using (var ms = new MemoryStream())
                    {
                        new DataContractSerializer(typeof(string[])).WriteObject(ms, array);
                        args.Result = Convert.ToBase64String(ms.ToArray());
                    }
                    break;
                case "CreateKVP":
                    // The first formula argument becomes the Value and the second the Key:
                    // CreateKVP('low', 1.5) yields Key 1.5 and Value 'low'. The key must evaluate
                    // to a double.
                    var kvp = new KeyValuePair<double, string>((double)(args.Parameters[1].Evaluate()), (string)(args.Parameters[0].Evaluate()));
                    using (var ms = new MemoryStream())
                    {
                        new DataContractSerializer(typeof(KeyValuePair<double, string>)).WriteObject(ms, kvp);
                        args.Result = Convert.ToBase64String(ms.ToArray());
                    }
                    break;
                case "CreateDict":
                    // Each argument must be a Base64 string produced by CreateKVP; it is decoded
                    // and added to a double-keyed dictionary, and the whole dictionary is then
                    // serialized back to Base64. Two pairs with the same key make Dictionary.Add
                    // throw ArgumentException.
                    var dict = new Dictionary<double, string>();
                    // One serializer instance is reused to read every pair.
                    var dcsKeyValuePair = new DataContractSerializer(typeof(KeyValuePair<double, string>));
                    foreach (var parameter in args.Parameters)
                    {
                        using (var memoryStream = new MemoryStream(Convert.FromBase64String((string)(parameter.Evaluate()))))
                        {

                            var keyValuePAir = (KeyValuePair<double, string>)dcsKeyValuePair.ReadObject(memoryStream);
                            dict.Add(keyValuePAir.Key, keyValuePAir.Value);
                        }
                    }
                    using (var ms = new MemoryStream())
                    {
                        new DataContractSerializer(dict.GetType()).WriteObject(ms, dict);
                        args.Result = Convert.ToBase64String(ms.ToArray());
                    }
                    break;
                case "EnforceUpdateValues":
                    // The overload is chosen by the runtime type of the argument: an int 3 goes to
                    // the int overload and comes back as 3.0, a double goes to the double
                    // overload, and any other type, such as a string, throws ArgumentException.
                    var selectedKey = args.Parameters[0].Evaluate();
                    if (selectedKey is int)
                    {
                        args.Result = EnforceUpdateValues((int)selectedKey);
                    }
                    else if (selectedKey is double)
                    {
                        args.Result = EnforceUpdateValues((double)selectedKey);
                    }
                    else
                    {
                        throw new ArgumentException();
                    }
                    break;
            }
        }

        #region Validation
        /// <summary>
        /// Static counterpart of EvaluateFunction with the same handler signature: it checks a
        /// function's argument count and returns a placeholder of the right type, so a formula can
        /// be evaluated without any product. Functions with Base64, variable-length or overloaded
        /// results get explicit cases; all others are matched by reflection over METHODS. Every
        /// exception is logged and rethrown unchanged so the caller sees the original error.
        /// </summary>
        public static void ValidateFunction(String name, FunctionArgs args)
        {
            try
            {
                switch (name)
                {
                    // Unlike real evaluation, the placeholder is an empty string array rather than
                    // a Base64 string.
                    case "CreateArray":
                        // No constraints
                        args.Result = new String[0];
                        break;
                    case "CreateKVP":
                        // Requires exactly two arguments and, unlike the other explicit cases,
                        // evaluates them, so a key that is not a double fails validation with
                        // InvalidCastException just as it would during evaluation.
                        if (args.Parameters.Count() != 2)
                        {
                            throw new ArgumentException("Two parameters defined!");
                        }
                        // No constraints
                        args.Result = new KeyValuePair<double, string>((double)(args.Parameters[1].Evaluate()), (string)(args.Parameters[0].Evaluate()));
                        break;
                    case "CreateDict":
                        // No constraints
                        args.Result = new Dictionary<double, string>();
                        break;
                    case "EnforceUpdateValues":
                        // Needs its own case because the two one-parameter overloads would make
                        // the reflection lookup below find two matches.
                        if (args.Parameters.Count() != 1)
                        {
                            throw new ArgumentException("One parameter defined!");
                        }
                        // No constraints
                        args.Result = 1;
                        break;
                    case "Translate":
                        if (args.Parameters.Count() != 1)
                        {
                            throw new ArgumentException("One parameter defined!");
                        }
                        // No constraints
                        args.Result = "Translated text.";
                        break;
                    case "TranslateFormat":
                        if (args.Parameters.Count() < 2)
                        {
                            throw new ArgumentException("Minimum of two parameter defined!");
                        }
                        // No constraints
                        args.Result = "Translated formatted text.";
                        break;
                    case "Format":
                        if (args.Parameters.Count() < 2)
                        {
                            throw new ArgumentException("Minimum of two parameter defined!");
                        }
                        // No constraints
                        args.Result = "Formatted text.";
                        break;
                    case "GoalSeek":
                        // Only the count is checked; the seven arguments are not evaluated here,
                        // so type errors in them surface only during real evaluation.
                        if (args.Parameters.Count() != 7)
                        {
                            throw new ArgumentException("Seven parameters defined!");
                        }
                        // No constraints
                        args.Result = 777.777;
                        break;
                    default:
                        // Matches by exact method name across METHODS; a name with no method here,
                        // such as one of NCalc's own functions, returns without setting a result.
                        var methods = METHODS.Where(m => m.Name == name);

                        // No methods for given name!
                        if (methods.Count() == 0)
                        {
                            return;
                        }
                        // No method with corresponding parameter count!
                        else if (!methods.Any(m => m.GetParameters().Count() == args.Parameters.Count()))
                        {
                            // A method exists but no overload takes the given count; the message
                            // lists the accepted counts, e.g. 'Expected 2,3.' for Validated called
                            // with one argument.
                            var counts = methods.Select(m => m.GetParameters().Count());
                            throw new ArgumentException($"Wrong parameter count. Expected {String.Join(",", counts)}.");
                        }
                        // Evaluate every expression. This may lead to an exception.
                        args.Parameters.ToList().ForEach(p => p.Evaluate());

                        // Single succeeds when exactly one overload has this argument count; two
                        // such overloads, as EnforceUpdateValues has, would throw
                        // InvalidOperationException, which is why that name is handled above.
                        var method = methods.Single(m => m.GetParameters().Count() == args.Parameters.Count());
                        // The placeholder follows the declared return type: 777 for int, 777.777
                        // for double, true for bool, a fixed string for string, and a warning
                        // ValidationResult for Validated; a void or any other return type throws.
                        if (method.ReturnType.FullName == "System.Int32")
                        {
                            args.Result = 777;
                        }
                        else if (method.ReturnType.FullName == "System.Double")
                        {
                            args.Result = 777.777;
                        }
                        else if (method.ReturnType.FullName == "System.Boolean")
                        {
                            args.Result = true;
                        }
                        else if (method.ReturnType.FullName == "System.String")
                        {
                            args.Result = "Siebensiebensieben";
                        }
                        else if (method.ReturnType.FullName == typeof(ValidationResult).FullName)
                        {
                            args.Result = new ValidationResult(ValidationResultType.Warning, "This is a dire warning!", "Validation", new Object());
                        }
                        else
                        {
                            throw new InvalidOperationException($"ReturnType {method.ReturnType.Name} not supported in validation!");
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(ex);
                }
                throw;
            }
        }

        /// <summary>
        /// Pretty-prints a formula by dropping every space character, including spaces inside
        /// quoted strings, putting each parenthesis on its own line and indenting three spaces per
        /// nesting level; a comma ends its line. 'f(a, b)' becomes f, then (, then '   a,' and '
        /// b', then ), each on its own line with a trailing line break. Null or blank input returns
        /// an empty string.
        /// </summary>
        public static string FormatExpression(String expression)
        {
            if (String.IsNullOrWhiteSpace(expression))
            {
                return String.Empty;
            }

            var sb = new StringBuilder();
            var indent = 0;
            foreach (var c in expression)
            {
                // Only the space character is skipped; tabs and line breaks are copied through
                // unchanged.
                if (c == ' ') continue;

                if (c == '(')
                {
                    sb.AppendLine();
                    sb.AppendFormat("{0}(", " ".Repeat(indent)).AppendLine();
                    indent += 3;
                    sb.AppendFormat("{0}", " ".Repeat(indent));
                    continue;
                }
                else if (c == ')')
                {
                    sb.AppendLine();
                    // The indent drops before writing, so the closing parenthesis lines up with
                    // its opening one.
                    indent -= 3;
                    sb.AppendFormat("{0})", " ".Repeat(indent)).AppendLine();
                    sb.AppendFormat("{0}", " ".Repeat(indent));
                    continue;
                }
                else if (c == ',')
                {
                    sb.Append(c).AppendLine();
                    sb.AppendFormat("{0}", " ".Repeat(indent));
                    continue;
                }
                sb.Append(c);
            }
            return sb.ToString();
        }
        #endregion
        #region GetOC Methods
        /// <summary>
        /// Reads the cached order code, so it reflects the product passed to the latest
        /// EvaluateIConvertible call.
        /// </summary>
        private String GetOCSerie()
        {
            return _CurrentOrdercode.Serie;
        }

        private String GetAccOCSerie(Guid accessoryGroupId)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.Serie;
        }

        private String GetOCSerieAlias()
        {
            return _CurrentOrdercode.SerieAlias;
        }

        /// <summary>
        /// Unlike GetAccOCSerie, a group missing from Accessories returns an empty string instead
        /// of being indexed.
        /// </summary>
        private String GetAccOCSerieAlias(Guid accessoryGroupId)
        {
            if (!_CurrentProduct.Accessories.ContainsKey(accessoryGroupId))
            {
                return String.Empty;
            }
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.SerieAlias;
        }

        /// <summary>
        /// Returns the presentation of the whole part, whereas GetOCOption narrows to one option
        /// inside that part.
        /// </summary>
        private String GetOCPart(String partKey)
        {
            return _CurrentOrdercode.GetPart(partKey).CurrentPresentation;
        }

        /// <summary>
        /// The accessory variants index _CurrentProduct.Accessories directly with the group id, so
        /// they expect the group to be present.
        /// </summary>
        private String GetAccOCPart(Guid accessoryGroupId, String partKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).CurrentPresentation;
        }

        private String GetOCOption(String partKey, String optionKey)
        {
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentPresentation;
        }

        private String GetAccOCOption(Guid accessoryGroupId, String partKey, String optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentPresentation;
        }
        #endregion

        #region GetOC+Signature Methods
        /// <summary>
        /// Int32.Parse on the presentation text throws FormatException for text such as 'A1' and
        /// OverflowException outside the Int32 range; GetSignatureValueAsInt reads the typed value
        /// instead of parsing text.
        /// </summary>
        private int GetSignatureAsInt(String partKey, String optionKey)
        {
            return Int32.Parse(_CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.Presentation);
        }

        private int GetAccSignatureAsInt(Guid accessoryGroupId, String partKey, String optionKey)
        {
            return Int32.Parse(_CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.Presentation);
        }

        /// <summary>
        /// Returns the raw presentation, which may be null; the dispatcher turns null into an empty
        /// string.
        /// </summary>
        private String GetSignatureAsString(String partKey, String optionKey)
        {
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.Presentation;
        }

        private String GetAccSignatureAsString(Guid accessoryGroupId, String partKey, String optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.Presentation;
        }

        private String GetSignatureAsStringOrEmpty(String partKey, String optionKey)
        {
            return GetOrdercodeSignatureAsStringOrEmpty(_CurrentOrdercode, partKey, optionKey);
        }

        private String GetAccSignatureAsStringOrEmpty(Guid accessoryGroupId, String partKey, String optionKey)
        {
            return GetOrdercodeSignatureAsStringOrEmpty(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, partKey, optionKey);
        }

        /// <summary>
        /// Checks the part and the option for null before reading the signature, so an unknown part
        /// or option key yields an empty string, unlike GetSignatureAsString, which reads straight
        /// through.
        /// </summary>
        private String GetOrdercodeSignatureAsStringOrEmpty(IOrderCode ordercode, String partKey, String optionKey)
        {
            var part = ordercode.GetPart(partKey);
            if (part != null)
            {
                var option = part.GetOption(optionKey);
                if (option != null)
                {
                    return option.CurrentSignature.Presentation;
                }
            }
            return String.Empty;
        }

        /// <summary>
        /// GetValue&lt;int&gt; reads the signature's typed value rather than parsing the
        /// presentation text as GetSignatureAsInt does.
        /// </summary>
        private int GetSignatureValueAsInt(String partKey, String optionKey)
        {
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<int>();
        }

        private int GetAccSignatureValueAsInt(Guid accessoryGroupId, String partKey, String optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<int>();
        }

        private double GetSignatureValueAsDouble(String partKey, String optionKey)
        {
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<double>();
        }

        private double GetAccSignatureValueAsDouble(Guid accessoryGroupId, String partKey, String optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<double>();
        }

        private String GetSignatureValueAsString(String partKey, String optionKey)
        {
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<String>();
        }

        private String GetAccSignatureValueAsString(Guid accessoryGroupId, String partKey, String optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<String>();
        }

        /// <summary>
        /// Returns the signature's SignaturKey rather than its presentation.
        /// </summary>
        private String GetSignatureKey(String partKey, String optionKey)
        {
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.SignaturKey;
        }

        private String GetAccSignatureKey(Guid accessoryGroupId, String partKey, String optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.SignaturKey;
        }

        private bool OCContainsSig(String signaturePresentation)
        {
            return OrdercodeContainsSig(_CurrentOrdercode, signaturePresentation);
        }

        private bool AccOCContainsSig(Guid accessoryGroupId, String signaturePresentation)
        {
            return OrdercodeContainsSig(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, signaturePresentation);
        }

        /// <summary>
        /// Searches every part and option whose access state is Change or Read; the rest are
        /// ignored even when they match. An option counts when its signature presentation is not
        /// blank and the option's CurrentPresentation equals the searched text ignoring case under
        /// the invariant culture, so 'ab' matches 'AB'. Returns on the first hit, and false for an
        /// order code without parts.
        /// </summary>
        private bool OrdercodeContainsSig(IOrderCode ordercode, String signaturePresentation)
        {
            foreach (var part in ordercode.GetParts())
            {
                if (part.AccessState == AccessState.Change || part.AccessState == AccessState.Read)
                {
                    foreach (var option in part.GetOptions())
                    {
                        if (option.AccessState == AccessState.Change || option.AccessState == AccessState.Read)
                        {
                            if (!string.IsNullOrWhiteSpace(option.CurrentSignature.Presentation) &&
                                string.Compare(option.CurrentPresentation, signaturePresentation, StringComparison.InvariantCultureIgnoreCase) == 0)
                            {
                                return true;
                            }
                        }
                    }
                }
            }
            return false;
        }

        private bool OCPartContainsSig(String signaturePresentation, String partKey)
        {
            return OrdercodePartContainsSig(_CurrentOrdercode, signaturePresentation, partKey);
        }

        private bool AccOCPartContainsSig(Guid accessoryGroupId, String signaturePresentation, String partKey)
        {
            return OrdercodePartContainsSig(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, signaturePresentation, partKey);
        }

        /// <summary>
        /// Same test as OrdercodeContainsSig limited to one part; only the options' access states
        /// are checked, not the part's. The argument order differs from OCPartContainsString:
        /// signature text first, part key second.
        /// </summary>
        private bool OrdercodePartContainsSig(IOrderCode ordercode, String signaturePresentation, String partKey)
        {
            foreach (var option in ordercode.GetPart(partKey).GetOptions())
            {
                if (option.AccessState == AccessState.Change || option.AccessState == AccessState.Read)
                {
                    if (!string.IsNullOrWhiteSpace(option.CurrentSignature.Presentation) &&
                        string.Compare(option.CurrentPresentation, signaturePresentation, StringComparison.InvariantCultureIgnoreCase) == 0)
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        private bool OCPartContainsString(String partKey, String searchString)
        {
            return OrdercodePartContainsString(_CurrentOrdercode, partKey, searchString);
        }

        private bool AccOCPartContainsString(Guid accessoryGroupId, String partKey, String searchString)
        {
            return OrdercodePartContainsString(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, partKey, searchString);
        }

        /// <summary>
        /// String.Contains compares ordinally and case-sensitively, so 'mm' does not match 'MM',
        /// and an empty searchString always gives true.
        /// </summary>
        private bool OrdercodePartContainsString(IOrderCode ordercode, String partKey, String searchString)
        {
            return ordercode.GetPart(partKey).CurrentPresentation.Contains(searchString);
        }

        private String SplittedByIndex(String partKey, String optionKey, String separator, int index)
        {
            return OrdercodeSplittedByIndex(_CurrentOrdercode, partKey, optionKey, separator, index);
        }

        private String AccSplittedByIndex(Guid accessoryGroupId, String partKey, String optionKey, String separator, int index)
        {
            return OrdercodeSplittedByIndex(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, partKey, optionKey, separator, index);
        }

        /// <summary>
        /// Splits the signature presentation on the whole separator string and keeps empty entries:
        /// '10x20x30' with 'x' and index 1 gives '20', while 'a||b' with '|' gives 'a', '' and 'b'.
        /// An index outside the pieces throws IndexOutOfRangeException.
        /// </summary>
        private String OrdercodeSplittedByIndex(IOrderCode ordercode, String partKey, String optionKey, String separator, int index)
        {
            return ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.Presentation.Split(new[] { separator }, StringSplitOptions.None)[index];
        }

        private String SplittedValueByIndex(String partKey, String optionKey, String separator, int index)
        {
            return OrderCodeSplittedValueByIndex(_CurrentOrdercode, partKey, optionKey, separator, index);
        }

        private String AccSplittedValueByIndex(Guid accessoryGroupId, String partKey, String optionKey, String separator, int index)
        {
            return OrderCodeSplittedValueByIndex(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, partKey, optionKey, separator, index);
        }

        /// <summary>
        /// Same split as OrdercodeSplittedByIndex, applied to the signature's typed string value
        /// instead of its presentation.
        /// </summary>
        private String OrderCodeSplittedValueByIndex(IOrderCode ordercode, String partKey, String optionKey, String separator, int index)
        {
            return ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<String>().Split(new[] { separator }, StringSplitOptions.None)[index];
        }
        #endregion

        /// <summary>
        /// Searches for a value of the variable property between variableMin and variableMax
        /// for which the target property becomes zero, by narrowing the search interval step by step.
        /// </summary>
        /// <param name="targetId">id of the property whose value is driven towards zero</param>
        /// <param name="variableId">id of the property that is varied</param>
        /// <param name="precision">smallest variableSection, determines the search end</param>
        /// <param name="iterMax">maximum number of iteration steps (backstop)</param>
        /// https://stackoverflow.com/questions/1523890/bisection-method-in-c

        private double GoalSeek(Guid targetId, int targetGoal, Guid variableId, double variableMin, double variableMax, double precision, int iterMax)
        {
            // Timing and tracing start here; each probe below is logged with its variable and
            // target value.
            string logMethodName = System.Reflection.MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, logMethodName);
            System.Diagnostics.Stopwatch elapsed = System.Diagnostics.Stopwatch.StartNew();

            // Works on a clone, so setting the variable and recalculating leave the product being
            // evaluated untouched; the clone's calculation state is set before any probe, and the
            // clone is disposed on both exits.
            Objects.Product product = ProductFactory.GetClonedProduct(_CurrentProduct) as Objects.Product;

            product.SetCalculationState(CalculationState.ActivatedWithoutSolvers);

            ITechnicalProperty target = product.TechnicalPropertiesByIdDict[targetId];
            ITechnicalProperty variable = product.TechnicalPropertiesByIdDict[variableId];

            // The targetGoal argument is replaced by zero, so the exit test and the deviations
            // below always compare against zero.
            targetGoal = 0;

            double variableMinimum = variableMin;
            double variableMaximum = variableMax;
            double variableValue, variableSection, targetValueA, targetValueB, targetValueC, indicatorA, indicatorB;

            int iterationsCount = 0;

            // Calculating variables and targets...
            variableSection = (variableMaximum - variableMinimum) / 2.0;
            // The first probe is the midpoint: a minimum of 0 and a maximum of 8 give a section of
            // 4 and a start value of 4.
            variableValue = variableMinimum + variableSection;

            // Setting the test variable, calculate the values and returns the target value
            variable.Value = variableValue;
            product.Calculate();
            targetValueC = target.Value;
            Log.Debug("{0}.{1}: iteration={2}, variable={3} [c = (b - a) / 2], target={4} [f(c)]", LogTypeName, logMethodName, iterationsCount, variableValue, targetValueC);

            // Each pass halves the section and probes one step below and one step above the
            // current value, moving to whichever gives the smaller absolute target; signs are not
            // compared. Continuing 0..8: section 2 probes 2 and 6; if 6 wins, section 1 probes 5
            // and 7. The body always runs once, even when iterMax is 0 or less.
            do
            {
                // Escape conditions
                if (targetValueC == targetGoal || ((variableMaximum - variableMinimum) / 2.0f) < precision)
                {
                    product.Dispose();
                    Log.Debug("{0}.{1}: EXIT with result {2} : {3}", LogTypeName, logMethodName, variableValue, elapsed.Elapsed);
                    return variableValue;
                }

                variableSection /= 2;

                // Calculating A
                variableMinimum = variableValue - variableSection;
                variable.Value = variableMinimum;
                product.Calculate();
                targetValueA = target.Value;
                Log.Debug("{0}.{1}: iteration={2}, variable={3} [a = c - d], target={4} [f(a)]", LogTypeName, logMethodName, iterationsCount + 1, variableMinimum, targetValueA);

                // Calculating B
                variableMaximum = variableValue + variableSection;
                variable.Value = variableMaximum;
                product.Calculate();
                targetValueB = target.Value;
                Log.Debug("{0}.{1}: iteration={2}, variable={3} [b = c + d], target={4} [f(b)]", LogTypeName, logMethodName, iterationsCount + 1, variableMaximum, targetValueB);

                // Determine deviation
                indicatorA = Math.Abs(targetGoal - targetValueA);
                indicatorB = Math.Abs(targetGoal - targetValueB);

                // Ties go to the upper probe b.
                if (indicatorA < indicatorB)
                {
                    variableValue = variableMinimum;
                    targetValueC = targetValueA;
                    Log.Debug("{0}.{1}: iteration={2}, indicatorA={3} < indicatorB={4}, so set c=a", LogTypeName, logMethodName, iterationsCount + 1, indicatorA, indicatorB);
                }
                else
                {
                    variableValue = variableMaximum;
                    targetValueC = targetValueB;
                    Log.Debug("{0}.{1}: iteration={2}, indicatorB={3} < indicatorA={4}, so set c=b", LogTypeName, logMethodName, iterationsCount + 1, indicatorB, indicatorA);
                }

                ++iterationsCount;

            }
            while (iterationsCount < iterMax);

            // Reached only when iterMax passes finish without meeting either exit test; NaN then
            // tells the formula that no value was found.
            product.Dispose();

            Log.Debug("{0}.{1}: EXIT with result {2} : {3}", LogTypeName, logMethodName, Double.NaN, elapsed.Elapsed);
            return Double.NaN;
        }

        #region Temp Methods
        ////////////////////////////////////////////////////////
        // Taupunkttemperatur Td
        // Trockentemp [°C], phi [%], Luftdruck [hPa]
        ////////////////////////////////////////////////////////

        private double DewPointTemperature(double Trockentemp, double phi, int Luftdruck)
        {
            // Bisects for the temperature between the result of Feuchttemp and TTaupunktsi (-40)
            // at which the Psaettigung value minus WassergehaltX changes sign, stopping once the
            // two ends are within 0.01. The arrays are sized 4 and used from index 1: slots 1 and
            // 2 hold the ends and slot 3 the midpoint.
            double TSi, PhiSi, psigk, TTaupunktsi, WassergehaltX, psi, TS;
            double[] psib = new double[4];
            double[] x = new double[4];

            TSi = 647.25;
            PhiSi = 0.4615;
            psigk = 0.2872;
            psi = double.NaN;
            TTaupunktsi = -40;

            // Combines the ratio from Wassergehalt_X with psigk, PhiSi and Luftdruck into the
            // quantity subtracted from each Psaettigung result below.
            WassergehaltX = Luftdruck / (psigk / PhiSi / Wassergehalt_X(Trockentemp, phi, Luftdruck) + 1);

            // A phi of exactly 100 returns the dry temperature; the comparison is exact, so 99.999
            // still runs the search.
            if (phi / 100.0 == 1)
            {
                return Trockentemp;
            }

            // Also returns the dry temperature when Feuchttemp lands within 0.01 of it, skipping
            // the search.
            if (Math.Abs(Trockentemp - Feuchttemp(Trockentemp, phi, Luftdruck)) < 0.01)
            {
                return Trockentemp;
            }

            x[1] = Feuchttemp(Trockentemp, phi, Luftdruck);
            x[2] = TTaupunktsi;

            while (Math.Abs(x[1] - x[2]) > 0.01)
            {
                x[3] = (x[1] + x[2]) / 2;

                for (int i = 1; i <= 3; i++)
                {
                    // Converts each point from °C to the scaled form Psaettigung expects by
                    // dividing the absolute temperature by TSi.
                    TS = (x[i] + 273.15) / TSi;

                    Psaettigung(TS, ref psi);

                    psib[i] = psi - WassergehaltX;
                }

                // Each end whose residual has the same sign as the midpoint's is replaced by the
                // midpoint, which keeps the sign change between the two ends; with ends 20 and -40
                // and midpoint -10, if -10 and 20 share a sign the first end moves to -10.
                if (psib[3] < 0 && psib[1] < 0)
                {
                    x[1] = x[3];
                }

                if (psib[3] > 0 && psib[1] > 0)
                {
                    x[1] = x[3];
                }

                if (psib[3] < 0 && psib[2] < 0)
                {
                    x[2] = x[3];
                }

                if (psib[3] > 0 && psib[2] > 0)
                {
                    x[2] = x[3];
                }
            }
            // Returns the last midpoint, which lies within 0.01 of both ends.
            return x[3];
        }

        /// <summary>
        /// Takes psiwatt from Saettigungsdruck at the dry temperature, uses phi percent of it as
        /// psidampf, subtracts that from Luftdruck, and returns psikalt / PhiSi times phi / 100
        /// times psiwatt over the remainder; a phi of 0 gives 0.
        /// </summary>
        private double Wassergehalt_X(double Trockentemp, double phi, double Luftdruck)
        {
            double psikalt, PhiSi, psiwatt, psidampf, psiluft;
            double X;

            psikalt = 0.2872;
            PhiSi = 0.4615;
            psiwatt = Saettigungsdruck(Trockentemp);
            psidampf = phi / 100.0 * psiwatt;
            psiluft = Luftdruck - psidampf;
            X = psikalt / PhiSi * phi / 100.0 * psiwatt / psiluft;

            return X;
        }

        /// <summary>
        /// Bisects between the dry temperature and psibb (-40) for the x where rhoBed, computed
        /// from the dry temperature, WassergehaltX and x, equals DeltaPhi derived from Psaettigung
        /// at x; it stops when the ends are within 0.01 and returns the last midpoint.
        /// </summary>
        private double Feuchttemp(double Trockentemp, double phi, double Luftdruck)
        {
            double TSi, PhiSi, psigk, cpw, rhoDw, rhoBeo, rhoBew, psibb, rhoBed, DeltaPhi, psi, TS;
            double[] x = new double[4];
            double[] psib = new double[4];

            TSi = 647.25;
            PhiSi = 0.4615;
            psigk = 0.2872;
            cpw = 2500;
            rhoDw = 4.19;
            rhoBeo = 1.0043;
            rhoBew = 1.86;
            psi = double.NaN;

            psibb = -40;

            // Exactly 100 percent returns the dry temperature without searching.
            if (phi / 100.0 == 1)
            {
                return Trockentemp;
            }

            x[1] = Trockentemp;
            x[2] = psibb;
            while (Math.Abs(x[1] - x[2]) > 0.01)
            {
                x[3] = (x[1] + x[2]) / 2.0;

                for (int i = 1; i <= 3; i++)
                {
                    // Depends only on the method's arguments, so the value is the same for every
                    // point and every pass.
                    double WassergehaltX = Wassergehalt_X(Trockentemp, phi, Luftdruck);
                    rhoBed = rhoBeo * Trockentemp + WassergehaltX * (cpw + rhoBew * Trockentemp) + x[i] * (-rhoBeo - rhoDw * WassergehaltX);
                    rhoBed = rhoBed / (cpw + x[i] * (rhoBew - rhoDw));
                    TS = (x[i] + 273.15) / TSi;

                    Psaettigung(TS, ref psi);

                    // The factors of 100 cancel, so DeltaPhi equals psigk / PhiSi * psi /
                    // (Luftdruck - psi).
                    DeltaPhi = psigk / PhiSi * (psi * 100.0) / (((Luftdruck) * 100.0) - ((psi * 100.0)));
                    psib[i] = rhoBed - DeltaPhi;
                }

                // Same endpoint update as in DewPointTemperature.
                if (psib[3] < 0 && psib[1] < 0)
                {
                    x[1] = x[3];
                }

                if (psib[3] > 0 && psib[1] > 0)
                {
                    x[1] = x[3];
                }

                if (psib[3] < 0 && psib[2] < 0)
                {
                    x[2] = x[3];
                }

                if (psib[3] > 0 && psib[2] > 0)
                {
                    x[2] = x[3];
                }
            }
            return x[3];
        }

        /// <summary>
        /// Sums x[i] * (1 - TV)^(i/2 + 1) for i from 0 to 7, so the exponents run 1, 1.5, 2 up to
        /// 4.5, and stores Psi * exp(sum / TV) / 100 in Psatt. TV must already be the scaled
        /// temperature; Saettigungsdruck performs the same calculation starting from °C.
        /// </summary>
        private void Psaettigung(double TV, ref double Psatt)
        {
            double[] x = new double[8];
            double Psi, xsi;

            x[0] = -7.8889166;
            x[1] = 2.5514255;
            x[2] = -6.716169;
            x[3] = 33.239459;
            x[4] = -105.38479;
            x[5] = 174.35319;
            x[6] = -148.39348;
            x[7] = 48.631602;
            Psi = 22090000;
            xsi = 0;

            for (int i = 0; i <= 7; i++)
            {
                // i / 2.0 forces floating division; integer i / 2 would repeat exponents and drop
                // the half steps.
                xsi = xsi + x[i] * Math.Pow((1 - TV), i / 2.0 + 1);
            }
            Psatt = Psi * Math.Exp(xsi / TV) / 100.0;
        }

        /// <summary>
        /// Same series and coefficients as Psaettigung, but it takes °C, scales by (T + 273.15) /
        /// TC itself and returns the value instead of using a ref parameter. At TS = 1 every term
        /// is zero and the result is PC / 100.
        /// </summary>
        private double Saettigungsdruck(double Trockentemp)
        {
            double[] x = new double[8];
            double TC, PC, TS, xs, xst, xc;

            x[0] = -7.8889166;
            x[1] = 2.5514255;
            x[2] = -6.716169;
            x[3] = 33.239459;
            x[4] = -105.38479;
            x[5] = 174.35319;
            x[6] = -148.39348;
            x[7] = 48.631602;
            TC = 647.25;
            PC = 22090000;
            TS = (Trockentemp + 273.15) / TC;
            xs = 0;

            for (int i = 0; i <= 7; i++)
            {
                xst = x[i] * Math.Pow((1 - TS), i / 2.0 + 1);
                xs = xs + xst;
            }

            xc = PC * Math.Exp(xs / TS) / 100;

            return xc;
        }

        /// <summary>
        /// Fourth-degree polynomial in t; at t = 0 it returns 999.845.
        /// </summary>
        private double RhoW(double t)
        {
            return 999.845 + 4.905657 * Math.Pow(10.0, -2.0) * t - 7.4228 * Math.Pow(10.0, -3.0) * Math.Pow(t, 2.0) + 4.04304 * Math.Pow(10.0, -5.0) * Math.Pow(t, 3.0) - 1.26151 * Math.Pow(10.0, -7.0) * Math.Pow(t, 4.0);
        }

        /// <summary>
        /// Fifth-degree polynomial in t divided by 10000; at t = 0 it returns 0.001786225.
        /// </summary>
        private double EtaW(double t)
        {
            return (17.86225 - 0.61018 * t + 1.4451 * Math.Pow(10.0, -2.0) * Math.Pow(t, 2.0) - 2.1935 * Math.Pow(10.0, -4.0) * Math.Pow(t, 3.0) + 1.80699 * Math.Pow(10.0, -6.0) * Math.Pow(t, 4.0) - 6.0071 * Math.Pow(10.0, -9.0) * Math.Pow(t, 5.0)) / 10000.0;
        }

        /// <summary>
        /// Fourth-degree polynomial in t; at t = 0 it returns 4.2168.
        /// </summary>
        private double CW(double t)
        {
            return 4.2168 - 2.7299 * Math.Pow(10.0, -3.0) * t + 6.7084 * Math.Pow(10.0, -5.0) * Math.Pow(t, 2.0) - 6.80497 * Math.Pow(10.0, -7.0) * Math.Pow(t, 3.0) + 2.8497 * Math.Pow(10.0, -9.0) * Math.Pow(t, 4.0);
        }

        /// <summary>
        /// Ratio of EtaW to RhoW at the same t; at t = 0 that is 0.001786225 / 999.845, about
        /// 1.787e-6.
        /// </summary>
        private double NueW(double t)
        {
            return EtaW(t) / RhoW(t);
        }

        /// <summary>
        /// Cubic polynomial in t; at t = 0 it returns 0.5506.
        /// </summary>
        private double LambW(double t)
        {
            return 0.5506 + 2.76877 * Math.Pow(10.0, -3.0) * t - 2.3929 * Math.Pow(10.0, -5.0) * Math.Pow(t, 2.0) + 9.5774 * Math.Pow(10.0, -8.0) * Math.Pow(t, 3.0);
        }

        #endregion
        #region Has and GetValue

        /// <summary>
        /// Returns the product's StrategyId as text via ToString, so a formula compares it as a
        /// string.
        /// </summary>
        private String GetStrategyId()
        {
            return _CurrentProduct.StrategyId.ToString();
        }

        private String GetAccStrategyId(Guid accessoryGroupId)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].StrategyId.ToString();
        }

        /// <summary>
        /// Checks only the Accessories collection; AccessorySelection, which GetAccQuantity reads,
        /// is a separate lookup.
        /// </summary>
        private bool HasAccessory(Guid accessoryGroupId)
        {
            return _CurrentProduct.Accessories.ContainsKey(accessoryGroupId);
        }

        /// <summary>
        /// A group without a selection entry counts as quantity 0 instead of failing.
        /// </summary>
        private int GetAccQuantity(Guid accessoryGroupId)
        {
            if (!_CurrentProduct.AccessorySelection.TryGetValue(accessoryGroupId, out AccessorySelectionData accessorySelectionData))
            {
                return 0;
            }
            return accessorySelectionData.QuantityFactor;
        }

        private bool HasProperty(Guid propertyId)
        {
            return _CurrentProduct.TechnicalPropertiesByIdDict.ContainsKey(propertyId);
        }

        private bool HasAccProperty(Guid accessoryGroupId, Guid propertyId)
        {
            // The && short-circuit keeps a missing group from being indexed, so the result is
            // simply false.
            return _CurrentProduct.Accessories.ContainsKey(accessoryGroupId) && _CurrentProduct.Accessories[accessoryGroupId].TechnicalPropertiesByIdDict.ContainsKey(propertyId);
        }

        /// <summary>
        /// Returns Value in the property's own unit; GetPropertyValueSI converts it.
        /// </summary>
        private double GetPropertyValue(Guid propertyId)
        {
            return _CurrentProduct.TechnicalPropertiesByIdDict[propertyId].Value;
        }

        private double GetAccPropertyValue(Guid accessoryGroupId, Guid propertyId)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].TechnicalPropertiesByIdDict[propertyId].Value;
        }

        /// <summary>
        /// Parses the property's Unit string, asks UnitsHelper for the matching SI unit and
        /// converts the value between the two unit names.
        /// </summary>
        private double GetPropertyValueSI(Guid propertyId)
        {
            var property = _CurrentProduct.TechnicalPropertiesByIdDict[propertyId] as TechnicalProperty;
            var currentUnit = UnitsHelper.CreateUnitFromString(property.Unit);
            var siUnit = UnitsHelper.GetTargetUnit(CYSADEXSystemOfUnits.SI, currentUnit);
            return UnitsHelper.Convert(property.Value, currentUnit.ToString(), siUnit.ToString());
        }

        private double GetAccPropertyValueSI(Guid accessoryGroupId, Guid propertyId)
        {
            var property = _CurrentProduct.Accessories[accessoryGroupId].TechnicalPropertiesByIdDict[propertyId] as TechnicalProperty;
            var currentUnit = UnitsHelper.CreateUnitFromString(property.Unit);
            var siUnit = UnitsHelper.GetTargetUnit(CYSADEXSystemOfUnits.SI, currentUnit);
            return UnitsHelper.Convert(property.Value, currentUnit.ToString(), siUnit.ToString());
        }

        /// <summary>
        /// Single throws InvalidOperationException when no property, or more than one, has the
        /// symbol; the comparison is exact and case-sensitive. Returns DisplayUnit, not Unit.
        /// </summary>
        private string GetPropertyUnitBySymbol(string propertySymbol)
        {
            return _CurrentProduct.AllTechnicalProperties.Single(p => p.Symbol == propertySymbol).DisplayUnit;
        }

        private string GetAccPropertyUnitBySymbol(Guid accessoryGroupId, string propertySymbol)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].AllTechnicalProperties.Single(p => p.Symbol == propertySymbol).DisplayUnit;
        }

        private string GetPropertyUnitById(Guid propertyId)
        {
            return _CurrentProduct.TechnicalPropertiesByIdDict[propertyId].DisplayUnit;
        }

        private string GetAccPropertyUnitById(Guid accessoryGroupId, Guid propertyId)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].TechnicalPropertiesByIdDict[propertyId].DisplayUnit;
        }

        /// <summary>
        /// Returns the stored Unit of the target property, not its DisplayUnit, and an empty string
        /// when EvaluateIConvertible received no target.
        /// </summary>
        private string GetTargetPropertyUnit()
        {
            if (_CurrentTargetProperty != null)
            {
                return ((TechnicalProperty)_CurrentTargetProperty).Unit;
            }
            return string.Empty;
        }

        /// <summary>
        /// Lets a formula obtain NaN, and below the two infinities, through a function call.
        /// </summary>
        private double GetNaN()
        {
            return Double.NaN;
        }

        private double GetPositiveInfinity()
        {
            return Double.PositiveInfinity;
        }

        private double GetNegativeInfinity()
        {
            return Double.NegativeInfinity;
        }

        #region Enforce update values
        /// <summary>
        /// When a target property is set, runs the first calculator item keyed to that property
        /// with target OC_ACCESSORY, then returns the argument as a double, so the formula's value
        /// passes through unchanged. Without a target or a matching item only the conversion
        /// happens.
        /// </summary>
        private double EnforceUpdateValues(int selectedKey)
        {
            if (_CurrentTargetProperty != null)
            {
                var ci = _CurrentProduct.AllCalculatorItems.FirstOrDefault(c => c.Key.TechnicalPropertyId == _CurrentTargetProperty.Id && c.Key.Target == TechnicalPropertyTarget.OC_ACCESSORY);
                if (ci != null)
                {
                    ci.Execute();
                }
            }
            return Convert.ToDouble(selectedKey);
        }

        /// <summary>
        /// Double overload with the same side effect; the key is returned as it is.
        /// </summary>
        private double EnforceUpdateValues(double selectedKey)
        {
            if (_CurrentTargetProperty != null)
            {
                var ci = _CurrentProduct.AllCalculatorItems.FirstOrDefault(c => c.Key.TechnicalPropertyId == _CurrentTargetProperty.Id && c.Key.Target == TechnicalPropertyTarget.OC_ACCESSORY);
                if (ci != null)
                {
                    ci.Execute();
                }
            }
            return selectedKey;
        }

        #endregion 

        #endregion

        #region Validation
        /// <summary>
        /// Enum.Parse of the number's text maps the int onto ValidationResultType by value, and a
        /// number with no named member still parses. The result is built with 'Formula' and this
        /// helper alongside the type and message.
        /// </summary>
        private ValidationResult Validated(int type, string message)
        {
            return new ValidationResult(
                (ValidationResultType)Enum.Parse(typeof(ValidationResultType), type.ToString()),
                message,
                "Formula",
                this);
        }

        /// <summary>
        /// Same as above, with the second number mapped onto TechnicalPropertyValidity in the same
        /// way.
        /// </summary>
        private ValidationResult Validated(int type, int validity, string message)
        {
            var resultType = (ValidationResultType)Enum.Parse(typeof(ValidationResultType), type.ToString());
            var technicalPropertyValidityValidity = (TechnicalPropertyValidity)Enum.Parse(typeof(TechnicalPropertyValidity), validity.ToString());
            return new ValidationResult(resultType, technicalPropertyValidityValidity, message, "Formula", this);
        }

        #endregion
        #region Translate

        private string Translate(string text)
        {
            return _translationService.Translate(text);
        }

        /// <summary>
        /// Passes true as the second argument to the translation service, followed by the evaluated
        /// arguments.
        /// </summary>
        private string TranslateFormat(string format, params object[] args)
        {
            return _translationService.TranslateFormat(format, true, args);
        }

        /// <summary>
        /// Formats with the current culture, so Format('{0}', 1.5) gives '1,5' under a culture that
        /// uses a decimal comma.
        /// </summary>
        private string Format(string format, params object[] args)
        {
            return string.Format(format, args);
        }
        #endregion
        #region Dispose

        /// <summary>
        /// Makes a second Dispose call do nothing.
        /// </summary>
        private bool _Disposed = false;

        /// <summary>
        /// Detaches EvaluateFunction before dropping the Expression and clears every context
        /// reference; afterwards EvaluateIConvertible cannot run because _Expression is null. The
        /// disposing=false path only sets the flag.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!_Disposed)
            {
                if (disposing)
                {
                    _Expression.EvaluateFunction -= EvaluateFunction;
                    _Expression = null;
                    _ExpressionParameters = null;

                    _CurrentProduct = null;
                    _CurrentOrdercode = null;

                    _CurrentTargetProperty = null;

                    _translationService = null;
                }
                _Disposed = true;
            }
        }

        public void Dispose()
        {
            Dispose(true);
        }
        #endregion
    }
}
